' Looks up electronic-document data through OleDb stored procedures and binds the results to list
' controls. SimcronizarDTE reads the documents pending synchronization and a parameter that
' decides direct synchronization, and can run a caller-built insert script as one SQL Server
' transaction. TipoDocto loads document types and states into its public datasets and binds them
' to WinForms, ASP.NET and RadComboBox lists. Every query method opens its own connection from
' strConexion, so that property must be set first; the connection is kept in the shared _Conn
' field until the method closes it. Option Compare Text makes every `=` string test here
' case-insensitive, so "s" matches "S" and "t" matches "T".
Option Compare Text

Imports System.Net.Mail
Imports System.Windows.Forms

''' <summary>
''' Results stay in the public datasets after each call, and Existe always reports whether the most
''' recent of BuscarMasivo or Buscar_Otros_Parametros returned rows.
''' </summary>
Public Class SimcronizarDTE

    Dim _Existe As Boolean = False
    ''' <summary>
    ''' Only Buscar_Otros_Parametros sets this flag, so it reads False until that method has run.
    ''' </summary>
    Dim _SincronizaDirecta As Boolean = False

    Dim _strConexion As String = Nothing
    Dim _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsDTE As New System.Data.DataSet
    Public dsOtrPar As New System.Data.DataSet

    Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(ByVal vNewValue As String)
            _strConexion = vNewValue
        End Set
    End Property

    ReadOnly Property Sincronizacion_Directa() As Boolean
        Get
            Return _SincronizaDirecta
        End Get
    End Property

    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    Public Sub BuscarMasivo(Optional Sincronizacion_Directa As Boolean = False)
        dsDTE.Clear()
        Try
            'AbrirConexion
            Dim X As New Conection.Conexion
            X.Str_Conexion = _strConexion
            _Conn = X.AbrirConexion()
            'Buscar datos
            Dim OleDbDataAdapter1 As New System.Data.OleDb.OleDbDataAdapter(
                                "Fact_PENDIENTES_SINCRONIZACION @Existe=" & IIf(Sincronizacion_Directa, "1", "0"), _Conn)

            dsDTE.Clear()

            OleDbDataAdapter1.Fill(dsDTE)
            'Verificar si tiene registros
            If dsDTE.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            'Cerrar la conexion
            X.CerrarConexion(_Conn)
            'Cerrar lo usado
            OleDbDataAdapter1.Dispose()
            ' Callers read dsDTE after this call, so they rely on its rows still being there after
            ' Dispose.
            dsDTE.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            ' Only the message text is kept; the original exception type and stack trace are lost.
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one parameter row by id. Only a first-row OPAR_VALOR of "S" or "s" turns on direct
    ''' synchronization; any other value, or no row at all, leaves it False.
    ''' </summary>
    Public Sub Buscar_Otros_Parametros(ByVal idParam As Integer)
        Try
            dsOtrPar.Clear()

            'AbrirConexion
            Dim X As New Conection.Conexion
            X.Str_Conexion = _strConexion
            _Conn = X.AbrirConexion()
            Dim OleDbDataAdapter1 As New System.Data.OleDb.OleDbDataAdapter("Fact_Buscar_Otros_Parametros @Parametro=" & idParam, _Conn)
            OleDbDataAdapter1.Fill(dsOtrPar)
            ' The flag is reset before the test so a value from an earlier call cannot survive a
            ' query that returns no rows.
            _SincronizaDirecta = False
            If dsOtrPar.Tables(0).Rows.Count > 0 Then
                _SincronizaDirecta = IIf(dsOtrPar.Tables(0).Rows(0).Item("OPAR_VALOR") = "S", True, False)
                _Existe = True
            Else
                _Existe = False
            End If
            'Cerrar la conexion
            X.CerrarConexion(_Conn)
            'Cerrar lo usado
            OleDbDataAdapter1.Dispose()
            dsOtrPar.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New System.Exception("Error Busqueda de parametros: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one T-SQL batch from the document insert script and the XML script, then runs it
    ''' against the connection string the caller passes. If either script fails, the CATCH block
    ''' rolls back both, so no document is stored without its XML part.
    ''' </summary>
    Public Sub Directamente(ByVal _ConnDirecta As String, ByVal _Doctos_Electronicos As String, _xmldte As String)
        Try
            Dim X As New Conection.Conexion

            Dim sql As String = ""
            ' The column-less form "INSERT Doctos_Electronicos values" is rewritten to name every
            ' column, so each value tuple must follow exactly this column order. An insert written
            ' in any other form passes through unchanged.
            _Doctos_Electronicos = Replace(_Doctos_Electronicos, "INSERT Doctos_Electronicos values", "INSERT Doctos_Electronicos " &
                                  "([EMPR_Codigo],[DTET_Tipo_Documento],[DTEE_Folio],[DTEE_Fecha_Emision],[DTEE_Indicador_NO_Rebaja]," &
                                  "[DTEE_Tipo_Despacho],[DTEE_Indicador_Traslado],[DTEE_Indicador_Servicio],[DTEE_Indicador_Montos_Bruto]," &
                                  "[DTEE_Forma_Pago],[DTEE_Fecha_Cancelacion],[DTEE_Periodo_Desde],[DTEE_Periodo_Hasta],[DTEE_Medio_Pago]," &
                                  "[DTEE_Termino_Pago],[DTEE_Dias_Termino_Pago],[DTEE_Fecha_Vencimiento],[DTEE_RUT_Emisor],[DTEE_DV_Emisor]," &
                                  "[DTEE_Nombre_Emisor],[DTEE_Giro_Emisor],[DTEE_Nombre_Sucursal],[DTEE_Codigo_Sucursal],[DTEE_Direccion_Origen]," &
                                  "[DTEE_Comuna_Origen],[DTEE_Ciudad_Origen],[DTEE_Codigo_Vendedor],[DTEE_RUT_Mandante],[DTEE_DV_Mandante]," &
                                  "[DTEE_RUT_Receptor],[DTEE_DV_Receptor],[DTEE_Codigo_Receptor],[DTEE_Nombre_Receptor],[DTEE_Giro_Receptor]," &
                                  "[DTEE_Contacto_Receptor],[DTEE_Direccion_Receptor],[DTEE_Comuna_Receptor],[DTEE_Ciudad_Receptor],[DTEE_Direccion_Postal]," &
                                  "[DTEE_Comuna_Postal],[DTEE_Ciudad_Postal],[DTEE_RUT_Solicitante],[DTEE_DV_Solicitante],[DTEE_Patente_Vehiculo]," &
                                  "[DTEE_RUT_Transportista],[DTEE_DV_Transportista],[DTEE_Direccion_Destino],[DTEE_Comuna_Destino],[DTEE_Ciudad_Destino]," &
                                  "[DTEE_Monto_Neto],[DTEE_Monto_Exento],[DTEE_Monto_Base],[DTEE_Tasa_IVA],[DTEE_IVA]," &
                                  "[DTEE_IVA_Propio],[DTEE_IVA_Terceros],[DTEE_IVA_NO_Retenido],[DTEE_Credito_EC],[DTEE_Garantia_Envases]," &
                                  "[DTEE_Monto_Total],[DTEE_Monto_NO_Facturable],[DTEE_Monto_Periodo],[DTEE_Saldo_Anterior],[DTEE_Valor_Pagar]," &
                                  "[DTEE_Fecha_Carga],[DTEE_Fecha_Impresion],[corr_envi],[corr_rafo],[nume_impr]," &
                                  "[corr_envi1],[DTEE_Estado_Docto],[mens_envi],[codi_ceco],[DTEE_Fecha_Firma]," &
                                  "[vers_enca],[feho_ted],[firm_ted],[DTEE_Mensaje_Error],[usua_impr]," &
                                  "[DTEE_Vigencia_Documento],[codi_peri],[esta_docu1],[DTEE_Archivo_TXT],[MONE_ID_MONEDA]," &
                                  "[DTEE_Valor_Cambio],[DTEE_Monto_Neto_OtraMoneda],[DTEE_Monto_Exento_OtraMoneda],[DTEE_Monto_IVA_OtraMoneda],[DTEE_Monto_Total_OtraMoneda]," &
                                  "[BOEL_Tipo_Documento],[BOEL_Folio])" &
                                  " values")

            ' nocount stops row-count messages from coming back ahead of a raised error.
            sql &= "set nocount on" & vbCrLf
            sql &= "declare @Err varchar(500)" & vbCrLf
            sql &= "BEGIN TRY" & vbCrLf
            sql &= "BEGIN TRANSACTION" & vbCrLf
            sql &= _Doctos_Electronicos & vbCrLf
            sql &= _xmldte & vbCrLf
            sql &= "COMMIT" & vbCrLf
            ' T-SQL keywords are case-insensitive, so "End Try" closes the BEGIN TRY above.
            sql &= "End Try" & vbCrLf
            sql &= "BEGIN CATCH" & vbCrLf
            sql &= "ROLLBACK" & vbCrLf
            ' For error 547 with message M, @Err becomes "547-M". The varchar(500) declaration
            ' cuts off longer text.
            sql &= "SET @Err = convert(varchar, ERROR_NUMBER()) + '-' + ERROR_MESSAGE()" & vbCrLf
            ' Severity 16 makes the error reach the client as a failure of the batch instead of
            ' only ending the TRY block.
            sql &= "raiserror(@Err,16,1)" & vbCrLf
            sql &= "END CATCH" & vbCrLf

            X.Execute(sql, "", _ConnDirecta)

        Catch ex As Exception
            ' The prefix marks failures from this path; the SQL error number and text from @Err
            ' follow it.
            Throw New Exception("Actualixzacion Directa: " + ex.Message)
        End Try
    End Sub

End Class

''' <summary>
''' Unlike SimcronizarDTE, BuscarMasivo and BuscarEstados store errors in _Error instead of throwing
''' them. The fill methods then still bind whatever is left in the datasets.
''' </summary>
Public Class TipoDocto

    ''' <summary>
    ''' Every Llenar method resets _BOrden and _BForma to "A" and _BBuscarTXT to "" before
    ''' searching, so values set through the properties apply only when BuscarMasivo or
    ''' BuscarEstados is called directly.
    ''' </summary>
    Dim _BOrden As String = "A"
    Dim _BForma As String = "A"
    Dim _BBuscarTXT As String = ""
    Dim _Elect As String = "1"

    Dim _Existe As Boolean = False
    ''' <summary>
    ''' BuscarMasivo, BuscarEstados and BuscarCUDP reset this to "" when they start; the catch
    ''' blocks put the last failure message here.
    ''' </summary>
    Dim _Error As String = Nothing

    Dim _strConexion As String = Nothing
    Dim _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsTipoDocto As New System.Data.DataSet
    Public dsEstados As New System.Data.DataSet

    Property strConexion As String
        Get
            Return _strConexion
        End Get
        Set(ByVal vNewValue As String)
            _strConexion = vNewValue
        End Set
    End Property

    Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal vNewValue As String)
            _BOrden = vNewValue
        End Set
    End Property

    Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal vNewValue As String)
            _BForma = vNewValue
        End Set
    End Property

    Property Elect As String
        Get
            Return _Elect
        End Get
        Set(ByVal vNewValue As String)
            _Elect = vNewValue
        End Set
    End Property

    Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal vNewValue As String)
            _BBuscarTXT = vNewValue
        End Set
    End Property

    '*****************  FILTROS IN ******************************************************
    Dim FiltroIn As String 'Parametro para filtrar IN html Exple: "4,5,6,8"

    ''' <summary>
    ''' OleDb binds the ? markers by position, in the order the parameters are added; the names
    ''' given to AddWithValue do not affect the binding. Any null field is sent as "".
    ''' </summary>
    Public Sub BuscarMasivo()
        dsTipoDocto.Clear()
        _Error = ""
        Try
            'AbrirConexion
            Dim X As New Conection.Conexion
            X.Str_Conexion = _strConexion

            _Conn = X.AbrirConexion()
            'Buscar datos
            Dim OleDbDataAdapter1 As New System.Data.OleDb.OleDbDataAdapter(
                                "Fact_Buscar_TipoDocto @Elect=?, @Buscar=?, @Orden=?, @Forma=?, @FiltroIn=?", _Conn)
            With OleDbDataAdapter1.SelectCommand.Parameters
                .AddWithValue("@Elect", If(_Elect, ""))
                ' Single quotes are doubled before the value is sent, so a search text of a'b
                ' arrives as a''b.
                .AddWithValue("@Buscar", Replace(If(_BBuscarTXT, ""), "'", "''"))
                .AddWithValue("@Orden", If(_BOrden, ""))
                .AddWithValue("@Forma", If(_BForma, ""))
                .AddWithValue("@FiltroIn", If(FiltroIn, ""))
            End With
            dsTipoDocto.Clear()

            OleDbDataAdapter1.Fill(dsTipoDocto)
            'Verificar si tiene registros
            If dsTipoDocto.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            'Cerrar la conexion
            X.CerrarConexion(_Conn)
            'Cerrar lo usado
            OleDbDataAdapter1.Dispose()
            ' The Llenar methods read dsTipoDocto.Tables(0) after this Dispose.
            dsTipoDocto.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Reloads document types with default order and no search text, then binds description and
    ''' code.
    ''' </summary>
    Public Sub Llenar_Combo_WinForms(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional AgregaBlanco As Boolean = False)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            ' DataSource is cleared first because a ComboBox does not allow Items.Clear while it
            ' is data-bound.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsTipoDocto.Clear()
            ' If this search fails, or has never filled a table, Tables(0) below throws; the catch
            ' stores the message and the combo stays empty.
            BuscarMasivo()
            If AgregaBlanco Then
                ' Rows.Add() adds an empty row at the end of the list, not at the top.
                dsTipoDocto.Tables(0).Rows.Add()
            End If
            cbo.DataSource = dsTipoDocto.Tables(0)
            cbo.DisplayMember = "DTET_Descripcion2"
            cbo.ValueMember = "DTET_Tipo_Documento"

        Catch ex As Exception
            _Error = ex.Message
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Llenar_Combo_WinForms, but for states; the rows go into dsEstados, which is
    ''' then bound.
    ''' </summary>
    Public Sub Llenar_ComboEstadosDTE_WinForms(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional AgregaBlanco As Boolean = False)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsEstados.Clear()
            BuscarEstados(ds)
            If AgregaBlanco Then
                dsEstados.Tables(0).Rows.Add()
            End If
            cbo.DataSource = dsEstados.Tables(0)
            cbo.DisplayMember = "EST_DESCRIPCION"
            cbo.ValueMember = "EST_ID_ESTADO"

        Catch ex As Exception
            _Error = ex.Message
        Finally
        End Try
    End Sub

    Public Sub Llenar_cboTipoDoctoWeb(ByRef cbo As System.Web.UI.WebControls.DropDownList, Optional ByVal Todos As String = "", Optional ByVal Filtro As String = "")
        dsTipoDocto.Clear()
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            FiltroIn = Filtro
            _Elect = Todos
            BuscarMasivo()
            cbo.DataSource = dsTipoDocto.Tables(0)
            cbo.DataTextField = "DTET_Descripcion"
            cbo.DataValueField = "DTET_Tipo_Documento"
            cbo.DataBind()
        Catch
        Finally
            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                cbo.Items(0).Value = "0"
            Else
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = "0"
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Works like Llenar_cboTipoDoctoWeb for a RadComboBox. The integer 0 is turned into the item's
    ''' string Value "0" by implicit conversion.
    ''' </summary>
    Public Sub Llenar_cboTipoDoctoRadWeb(ByRef cbo As Telerik.Web.UI.RadComboBox, Optional ByVal Todos As String = "", Optional ByVal Filtro As String = "")
        dsTipoDocto.Clear()
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            FiltroIn = Filtro
            _Elect = Todos
            BuscarMasivo()
            cbo.DataSource = dsTipoDocto.Tables(0)
            cbo.DataTextField = "DTET_Descripcion"
            cbo.DataValueField = "DTET_Tipo_Documento"
            cbo.DataBind()
        Catch
        Finally
            Dim rcog As New Telerik.Web.UI.RadComboBoxItem
            rcog.Text = ""

            If Todos = "T" Then
                rcog.Text = "Todos"
                cbo.Items.Insert(0, rcog)
                cbo.Items(0).Value = 0
            Else
                rcog.Text = "-- vacio --"
                cbo.Items.Insert(0, rcog)
                cbo.Items(0).Value = 0
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Unlike the type lists, this placeholder gets the value "", so a caller must treat "" as "no
    ''' state selected" here and "0" in the type lists.
    ''' </summary>
    Public Sub Llenar_cboEstadoWeb(ByRef cbo As System.Web.UI.WebControls.DropDownList, ByRef ds As DataSet, Optional ByVal Todos As String = "")
        dsEstados.Clear()
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarEstados(ds)
            cbo.DataSource = dsEstados.Tables(0)
            cbo.DataTextField = "EST_DESCRIPCION"
            cbo.DataValueField = "EST_ID_ESTADO"
            cbo.DataBind()
        Catch
        Finally
            If Todos = "T" Then
                cbo.Items.Insert(0, "Todos")
                cbo.Items(0).Value = ""
            Else
                cbo.Items.Insert(0, "-- vacio --")
                cbo.Items(0).Value = ""
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The RadComboBox state placeholder gets the value "0", not the "" used by
    ''' Llenar_cboEstadoWeb.
    ''' </summary>
    Public Sub Llenar_cboEstadoRadWeb(ByRef cbo As Telerik.Web.UI.RadComboBox, ByRef ds As DataSet, Optional ByVal Todos As String = "")
        dsEstados.Clear()
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            BuscarEstados(ds)
            cbo.DataSource = dsEstados.Tables(0)
            cbo.DataTextField = "EST_DESCRIPCION"
            cbo.DataValueField = "EST_ID_ESTADO"
            cbo.DataBind()
        Catch
        Finally
            Dim rcog As New Telerik.Web.UI.RadComboBoxItem
            rcog.Text = ""

            If Todos = "T" Then
                rcog.Text = "Todos"
                cbo.Items.Insert(0, rcog)
                cbo.Items(0).Value = 0
            Else
                rcog.Text = "-- vacio --"
                cbo.Items.Insert(0, rcog)
                cbo.Items(0).Value = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills dsEstados from Fact_Buscar_Estados, using the current _BOrden and _BForma as
    ''' positional parameters. Existe is set from the row count, and any failure is stored in _Error
    ''' instead of being thrown.
    ''' </summary>
    Public Sub BuscarEstados(ByRef ds As DataSet)
        dsEstados.Clear()
        _Error = ""
        Try
            'AbrirConexion
            Dim X As New Conection.Conexion
            X.Str_Conexion = _strConexion

            _Conn = X.AbrirConexion()
            'Buscar datos
            Dim OleDbDataAdapter1 As New System.Data.OleDb.OleDbDataAdapter(
                                "Fact_Buscar_Estados @Orden=?, @Forma=?", _Conn)
            OleDbDataAdapter1.SelectCommand.Parameters.AddWithValue("@Orden", If(_BOrden, ""))
            OleDbDataAdapter1.SelectCommand.Parameters.AddWithValue("@Forma", If(_BForma, ""))
            dsEstados.Clear()

            OleDbDataAdapter1.Fill(dsEstados)
            'Verificar si tiene registros
            If dsEstados.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If
            'Cerrar la conexion
            X.CerrarConexion(_Conn)
            'Cerrar lo usado
            OleDbDataAdapter1.Dispose()
            dsEstados.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            _Error = ex.Message
        End Try
    End Sub

    Public Function BuscarCUDP(ByVal _DUP_Codigo As Integer) As String
        Dim ds As New DataSet
        Dim _CUDP_Descripcion As String = ""
        _Error = ""
        Try
            'AbrirConexion
            Dim X As New Conection.Conexion
            X.Str_Conexion = _strConexion
            _Conn = X.AbrirConexion()
            'Buscar datos
            Dim OleDbDataAdapter1 As New System.Data.OleDb.OleDbDataAdapter("Fact_Buscar_CUP @Codigo=" & _DUP_Codigo, _Conn)
            OleDbDataAdapter1.Fill(ds)
            'Verificar si tiene registros
            If ds.Tables(0).Rows.Count > 0 Then
                _CUDP_Descripcion = ds.Tables(0).Rows(0).Item("CUDP_DESCRIPCION")
            Else
                _CUDP_Descripcion = ""
                ' No matching row is treated as an error; the catch rethrows it with the same
                ' message after closing the connection.
                Throw New System.Exception("Codigo Unidad de Pago no Existe.")
            End If
            X.CerrarConexion(_Conn)
            'Cerrar lo usado
            OleDbDataAdapter1.Dispose()
            ds.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New System.Exception(ex.Message)
        End Try
        Return _CUDP_Descripcion
    End Function

End Class
