' Lets the user choose which reference tables to pull from a synchronization web service, and
' applies each downloaded table to the local database. frmSincronizar_Load must run before any
' download: it gives the download helper the company's SQL connection and points the web service
' proxy at the configured URL. cmdRecibir_Click goes through the checked boxes in a fixed order.
' For each table it calls DescargarInformación with the company RUT and a table name, then passes
' the returned XML to the matching Actualiza_ method when Estatus is 0. Buscar_Datos instead saves
' a single table's XML to a file, and obtenerArchivosDirectorio lists the files that match a path
' pattern.
Imports System.IO
Imports System.Xml
Imports System.Text

Public Class frmSincronizar

    ''' <summary>
    ''' Shared by every download: each call replaces it, so its Estatus, XMLTabla and MsgEstatus are
    ''' always read right after the call that filled them.
    ''' </summary>
    Private _Datos As New wsSincronizar.SincronizaTablas
    ''' <summary>
    ''' Its Url is assigned in frmSincronizar_Load, so downloads reach the company's configured
    ''' endpoint only once the form has loaded.
    ''' </summary>
    Private wsTablas As New wsSincronizar.Sincronizar

    Private _Envio As New wsSincronizar.SincronizadorDTE
    Private wsEnvio As New wsSincronizar.Sincronizar

    Dim dsRead As New DataSet
    ''' <summary>
    ''' Receives each table's XML and writes it to the database through strConexion, which is set in
    ''' frmSincronizar_Load.
    ''' </summary>
    Private _clsDescarga As New syroBex.DescargarTablas

    ''' <summary>
    ''' Checks seven of the boxes; chkReferencias, chkCombustible, chkUTM and chkCobranza keep their
    ''' current state, so those tables still have to be chosen by hand.
    ''' </summary>
    Private Sub BtnSeleccionar_Click(sender As Object, e As System.EventArgs) Handles BtnSeleccionar.Click
        chkBancos.Checked = True
        chkCiudades.Checked = True
        chkClientes.Checked = True
        chkComunas.Checked = True
        chkListasPrecio.Checked = True
        chkProductos.Checked = True
        chkVendedores.Checked = True
    End Sub

    Private Sub cmdCancelar_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Downloads one named table and writes its XML to DirectorioDatos plus the table name and
    ''' ".XML"; for example, "Banco" gives a file ending in \Banco.XML.
    ''' </summary>
    Public Sub Buscar_Datos(ByVal _Tabla As String)
        _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, _Tabla)

        If _Datos.Estatus = 0 Then

            Dim _rutaXML As String = _dtoEmpresa.DirectorioDatos & "\" & _Tabla & ".XML"

            ' False overwrites any earlier file rather than appending to it, and ISO-8859-1 stores
            ' accented characters as single bytes. WriteLine adds a line break after the XML.
            Using _StreamWriter As New StreamWriter(_rutaXML, False, System.Text.Encoding.GetEncoding("ISO-8859-1"))
                _StreamWriter.WriteLine(_Datos.XMLTabla)
            End Using
        Else
            ' On a nonzero status only the service's message is shown and no file is written, so
            ' any file from an earlier download stays as it was.
            MsgBox(_Datos.MsgEstatus)
            Exit Sub
        End If
    End Sub

    Private Sub frmSincronizar_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Both settings come from the shared company object and must be in place before
        ' cmdRecibir_Click downloads anything.
        _clsDescarga.strConexion = _dtoEmpresa.ConexionSQL
        wsTablas.Url = _dtoEmpresa.wsSincronizado
    End Sub

    Private Sub cmdRecibir_Click(sender As System.Object, e As System.EventArgs) Handles cmdRecibir.Click


        ' The web calls and database updates run on the UI thread, so the wait cursor and the
        ' indicator are the only feedback until they finish.
        Cursor.Current = Cursors.WaitCursor
        Try
            'Mostrar aviso de SINCRONIZACION
            picCargando.Visible = True
            ' Forces the indicator to paint now, because the form cannot repaint while the
            ' blocking calls below are running.
            picCargando.Refresh()
            Me.Refresh()

            For _x As Integer = 1 To 10000
            Next


            'BANCOS
            If chkBancos.Checked = True Then
                ' Each table is handled on its own: a nonzero status only shows the service's
                ' message, and the loop moves on to the next table.
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Banco")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Bancos(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If

            If chkReferencias.Checked = True Then
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Referencias")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Referencias(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If

            If chkCombustible.Checked = True Then

                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Factor_Combustible")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Combustibles(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If

            If chkUTM.Checked = True Then

                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Valor_UTM")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_UTM(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If

            'LISTA DE PRECIO
            If chkListasPrecio.Checked = True Then
                ' Two tables for one checkbox: C_Lista_Precio is applied before D_Lista_Precio.
                ' The second is still downloaded even if the first returned an error status.
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "C_Lista_Precio")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_ListaPreciosC(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If

                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "D_Lista_Precio")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_ListaPreciosD(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If

            'CIUDADES
            If chkCiudades.Checked = True Then

                ' Ciudad and Pais are both tied to chkCiudades, and Ciudad is applied first.
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Ciudad")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Ciudad(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If

                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Pais")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Pais(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If
            'CLIENTES
            If chkClientes.Checked = True Then
                ' Clientes and Direccion_Despachos are handled in that order, and a failure on the
                ' first does not skip the second.
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Clientes")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Clientes(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Direccion_Despachos")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Direccion_Despacho(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If

            'COBRANZA
            If chkCobranza.Checked = True Then
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Cobranza")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Cobranza(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If
            'COMUNAS
            If chkComunas.Checked = True Then
                ' Region, Provincia and Comuna are applied in that order, each one regardless of
                ' the previous table's status.
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Region")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Region(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Provincia")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Provincia(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Comuna")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Comuna(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If

            End If
            'PRODUCTOS
            If chkProductos.Checked = True Then
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Productos")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Productos(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If

                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Impto_Productos")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Imto_Productos(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If

                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Unidad_Medida")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Unidad_Medida(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If
            'VENDEDORES
            If chkVendedores.Checked = True Then
                _Datos = wsTablas.DescargarInformación(_dtoEmpresa.RUT, "Vendedores")
                If _Datos.Estatus = 0 Then
                    _clsDescarga.Actualiza_Vendedores(_Datos.XMLTabla)
                Else
                    MsgBox(_Datos.MsgEstatus)
                End If
            End If

            ' Reached only when every selected table was processed without an exception.
            picCargando.Visible = False
            picCargando.Refresh()
            Me.Refresh()

        Catch ex As Exception
            ' An exception from the service or from an Actualiza_ call stops the remaining tables.
            ' Tables already applied stay applied, and the indicator is hidden before the message
            ' is shown.
            picCargando.Visible = False
            picCargando.Refresh()
            MsgBox(ex.Message)
        End Try


        ' Runs after the Try block on both the success path and the exception path, restoring the
        ' cursor.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' rutaArchivo is a Dir pattern such as a folder followed by *.XML. The function returns the
    ''' full path of each match, or an empty list when nothing matches; the argument is not changed.
    ''' </summary>
    Function obtenerArchivosDirectorio(ByRef rutaArchivo As String) As List(Of String)
        Dim ArchivosDirectorio As New List(Of String)

        Dim valor As String
        valor = rutaArchivo
        'El parametro vbNormal indica que queremos obtener archivos sin atributos especiales
        'puede ser vbHidden, vbSystem, vbVolume, vbDirectory
        Dim FileName As String = Dir(valor, vbNormal)
        ' Dir with a pattern starts the search, and Dir with no arguments continues it until it
        ' returns an empty string. The search state is global, so any other Dir call made inside
        ' this loop would break the enumeration.
        Do Until FileName = ""

            'Obtener nombre archivo
            ArchivosDirectorio.Add(System.IO.Path.GetDirectoryName(rutaArchivo) & "\" & FileName)

            ' Obtener el siguiente Item
            FileName = Dir()
        Loop
        ' Each entry is the pattern's folder (taken with GetDirectoryName) joined to a matched
        ' file name; for example, a pattern in C:\Datos that matches Banco.XML yields
        ' C:\Datos\Banco.XML.
        Return ArchivosDirectorio
    End Function


End Class
