' Reads, saves and deletes one vehicle workshop record through OleDb and SQL Server style stored
' procedures, and fills a ComboBox with workshops. The record lives in a dtoTallerVehiculo, and
' the search settings live in the order, form, text and validity fields. Buscar runs the search
' procedure and copies the first row into DTO, setting Existe. Grabar and Eliminar serialize DTO
' to XML and pass it as one quoted text argument. strConexion must be set before any call, and
' each operation rethrows failures as a new Exception that carries the message.
Option Strict Off
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Conection
Imports Conection.Conexion
Public Class TallerVehiculo

#Region "Variables Generales"
    ''' <summary>
    ''' Serves as input and output: TAVE_RUT filters both searches, Buscar overwrites every mapped
    ''' field, and Grabar and Eliminar serialize whatever it holds at call time.
    ''' </summary>
    Private _DTO As New dtoTallerVehiculo
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""
    Private _Error As String = Nothing
    ''' <summary>
    ''' Changed only by Buscar, so it reflects the most recent search.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Shared by Buscar and the combo fill; each opens it and closes it in its own Finally.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
#End Region

#Region "Propiedades Generales"
    Public Property DTO() As dtoTallerVehiculo
        Get
            Return _DTO
        End Get
        Set(ByVal value As dtoTallerVehiculo)
            _DTO = value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
    Public Property BuscarVigencia() As String
        Get
            Return _BVigencia
        End Get
        Set(ByVal Value As String)
            _BVigencia = Value
        End Set
    End Property
    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property
    ''' <summary>
    ''' Clear removes rows but keeps table schemas, so each Buscar refills Tables(0) with only the
    ''' latest result rows.
    ''' </summary>
    Public dsDataSet As New DataSet
#End Region


#Region "Operaciones Generales"
    Public Sub Buscar()
        Dim conexion As New Conection.Conexion
        Dim dbDataAdapter As OleDbDataAdapter
        conexion.Str_Conexion = Me.strConexion

        Try
            _Conn = conexion.AbrirConexion()


            Try
                dsDataSet.Clear()
                ' OleDb binds ? placeholders by position, not by name, so the AddWithValue calls
                ' below must keep the same order as the placeholders in this text.
                dbDataAdapter = New OleDb.OleDbDataAdapter("Courier_Buscar_Taller_vehiculo  @TAVE_RUT=?, " & _
                                                "@Orden=?, @Forma=?, @Buscar=?, " & _
                                                "@Vigencia=?", _Conn)
                With dbDataAdapter.SelectCommand.Parameters
                    ' TextoParametro sends "" instead of Nothing, so an unset field still supplies
                    ' a value for its placeholder.
                    .AddWithValue("@TAVE_RUT", TextoParametro(_DTO.TAVE_RUT))
                    .AddWithValue("@Orden", TextoParametro(_BOrden))
                    .AddWithValue("@Forma", TextoParametro(_BForma))
                    .AddWithValue("@Buscar", TextoParametro(_BBuscarTXT))
                    .AddWithValue("@Vigencia", TextoParametro(_BVigencia))
                End With
                dbDataAdapter.Fill(dsDataSet)
                ' Only the first row is read; when there are none, DTO is reset to empty strings
                ' and zeros so no values remain from an earlier search.
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    DTO.TAVE_RUT = dsDataSet.Tables(0).Rows(0)("TAVE_RUT")
                    DTO.TAVE_DESCRIPCION = dsDataSet.Tables(0).Rows(0)("TAVE_DESCRIPCION")
                    DTO.TAVE_ID = dsDataSet.Tables(0).Rows(0)("TAVE_ID")
                    DTO.TAVE_DIRECCION = dsDataSet.Tables(0).Rows(0)("TAVE_DIRECCION")

                    DTO.TAVE_MAIL = dsDataSet.Tables(0).Rows(0)("TAVE_MAIL")
                    DTO.TAVE_TELEFONO = dsDataSet.Tables(0).Rows(0)("TAVE_TELEFONO")
                    DTO.TAVE_TIPO_TALLER = dsDataSet.Tables(0).Rows(0)("TAVE_TIPO_TALLER")
                    DTO.COMU_ID = dsDataSet.Tables(0).Rows(0)("COMU_ID")
                    DTO.PROV_ID_PROVINCIA = dsDataSet.Tables(0).Rows(0)("PROV_ID_PROVINCIA")
                    DTO.REGI_ID_REGION = dsDataSet.Tables(0).Rows(0)("REGI_ID_REGION")
                    DTO.IUD_ID = dsDataSet.Tables(0).Rows(0)("CIUD_ID")
                    _Existe = True
                Else
                    DTO.TAVE_RUT = ""
                    DTO.TAVE_DESCRIPCION = ""
                    DTO.TAVE_ID = 0
                    DTO.TAVE_DIRECCION = ""
                    DTO.TAVE_MAIL = ""
                    DTO.TAVE_TELEFONO = ""
                    DTO.TAVE_TIPO_TALLER = ""
                    DTO.COMU_ID = 0
                    DTO.PROV_ID_PROVINCIA = 0
                    DTO.REGI_ID_REGION = 0
                    DTO.IUD_ID = 0
                    _Existe = False
                End If
                dbDataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                ' Runs whether the fill succeeds or throws, so the connection is always handed
                ' back to CerrarConexion.
                conexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            ' Also catches failures from AbrirConexion, which happen outside the inner Try.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Public Sub Grabar()

        Try
            Dim conexion As New Conection.Conexion

            ' The whole DTO is sent, so its fields should be populated (for example by Buscar)
            ' before saving.
            Dim xmlDto As String = Serializar.SerializeObjeto(Of dtoTallerVehiculo)(_DTO)

            ' Wraps the XML in single quotes and doubles any quote inside it, so a value like
            ' O'Brien travels as O''Brien and stays within one text literal.
            conexion.Execute("Courier_Actualiza_TallerVehiculo ", "'" & Replace(xmlDto, "'", "''") & "'", _strConexion)
            ' Execute reports failure through getError rather than by throwing, so the result is
            ' checked explicitly and turned into an exception.
            If conexion.getError <> "" Then
                Throw New Exception(conexion.getError)
            End If
        Catch ex As Exception
            ' Adds a fixed prefix to the original message, which differs from Buscar and Eliminar,
            ' where the message passes through unchanged.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador " & _
                "del Sistema.<BR>" & ex.Message)
        End Try

    End Sub

    Public Sub Eliminar()

        Try
            Dim conexion As New Conection.Conexion
            Dim xmlDto As String = Serializar.SerializeObjeto(Of dtoTallerVehiculo)(_DTO)

            ' Uses the same quoting and error check as Grabar, but calls the delete procedure.
            conexion.Execute("Courier_Elimina_Taller_vehiculo", "'" & Replace(xmlDto, "'", "''") & "'", _strConexion)
            If conexion.getError <> "" Then
                Throw New Exception(conexion.getError)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Converts Nothing to "" and anything else with CStr; for example, 5 becomes "5".
    ''' </summary>
    Private Shared Function TextoParametro(ByVal valor As Object) As String
        If valor Is Nothing Then
            Return ""
        End If
        Return CStr(valor)
    End Function
#End Region


#Region "COMBO TallerVehiculo"
    ''' <summary>
    ''' Fills cbo from the workshop search. A failure here is stored in _Error and thrown.
    ''' </summary>
    Public Sub Llenar_cboTallerVehiculo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Dim conexion As New Conection.Conexion
        Dim dbDataAdapter As OleDb.OleDbDataAdapter
        Dim fila As DataRow
        conexion.Str_Conexion = Me.strConexion
        Try
            _Conn = conexion.AbrirConexion()

            Try
                'Borro resultados si existiera alguno
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""
                ' The DataSource is cleared first because a ComboBox does not allow Items.Clear
                ' while it is data-bound.
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                dbDataAdapter = New OleDb.OleDbDataAdapter("Courier_Buscar_Taller_vehiculo  @TAVE_RUT=?, " & _
                                                "@Orden=?, @Forma=?, @Buscar=?, " & _
                                                "@Vigencia=?", _Conn)
                With dbDataAdapter.SelectCommand.Parameters
                    .AddWithValue("@TAVE_RUT", TextoParametro(_DTO.TAVE_RUT))
                    .AddWithValue("@Orden", TextoParametro(_BOrden))
                    .AddWithValue("@Forma", TextoParametro(_BForma))
                    .AddWithValue("@Buscar", TextoParametro(_BBuscarTXT))
                    .AddWithValue("@Vigencia", TextoParametro(_BVigencia))
                End With
                dbDataAdapter.Fill(ds)

                ' The placeholder row is appended after the fill, so it appears last in the list.
                ' Its value is 0 and every column other than the two set here is left empty.
                If AgregaVacio Then
                    fila = ds.Tables(0).NewRow
                    fila.Item("TAVE_DESCRIPCION") = "-- vacio --"
                    fila.Item("TAVE_ID") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                ' Binds only when rows exist; with none, the combo stays unbound and empty.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "TAVE_DESCRIPCION"
                    cbo.ValueMember = "TAVE_ID"
                End If

            Catch ex As Exception
                ' Keeps the message in _Error before throwing; the outer Catch then rethrows the
                ' same text in a new Exception.
                _Error = "Error al llenar ComboBox." & vbCrLf & _
                    ex.Message
                Throw New Exception(_Error)
            Finally
                conexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


#End Region
End Class
