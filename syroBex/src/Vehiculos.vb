Option Strict Off
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Conection
Imports Conection.Conexion
''' <summary>
''' Data access for vehicles. Lookups work by plate (Buscar) or by id (BuscarID), BuscarMasivo
''' returns a filtered list, and there are save, delete and combo fillers. Existe reports whether
''' the last lookup found a row.
''' </summary>
Public Class Vehiculos

#Region "Variables Generales"
    ''' <summary>
    ''' Lookups read their key from here, and each lookup writes the found row back into the same
    ''' object, so the caller reads results from DTO after the call.
    ''' </summary>
    Private _DTO As New dtoVehiculos
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""
    ''' <summary>
    ''' Holds either the lines collected by Validar_Datos or a combo-filling failure, depending on
    ''' which method ran last.
    ''' </summary>
    Private _Error As String = Nothing
    ''' <summary>
    ''' Changed only after a query returns. If the query throws, it keeps the value from the
    ''' previous lookup.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Each method overwrites this field with the connection it opens and closes it in its own
    ''' Finally block.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
#End Region

#Region "Propiedades Generales"
    Public Property DTO() As dtoVehiculos
        Get
            Return _DTO
        End Get
        Set(ByVal value As dtoVehiculos)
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
    ''' Buscar, BuscarID and BuscarMasivo each clear this before filling it, so it holds only the
    ''' rows of the latest of those calls.
    ''' </summary>
    Public dsDataSet As New DataSet
#End Region


#Region "Operaciones Generales"
    ''' <summary>
    ''' Looks up one vehicle by plate through Courier_Buscar_Vehiculos and reports the outcome in
    ''' Existe.
    ''' </summary>
    Public Sub Buscar()
        Dim conexion As New Conection.Conexion
        Dim dbDataAdapter As OleDbDataAdapter
        conexion.Str_Conexion = Me.strConexion

        Try
            ' The connection string is handed to the Conexion helper before opening, so
            ' strConexion must be set before any lookup.
            _Conn = conexion.AbrirConexion()

            Try
                ' The plate is checked after the connection opens. Throwing here still runs the
                ' Finally block, so the connection is closed.
                If _DTO.VEHI_PATENTE = "" Then
                    Throw New Exception("- Debe ingresar la Patente del vehículo." & vbCrLf)
                End If
                dsDataSet.Clear()
                ' Courier_Buscar_Vehiculos is also used by BuscarMasivo and both combo fillers,
                ' each with a different set of named arguments. Here only @Patente is given.
                dbDataAdapter = New OleDb.OleDbDataAdapter("Courier_Buscar_Vehiculos   @Patente=?", _Conn)
                ' The plate goes through TextoParametro, so a Nothing value would be sent as an
                ' empty string.
                dbDataAdapter.SelectCommand.Parameters.AddWithValue("@Patente", TextoParametro(_DTO.VEHI_PATENTE))
                dbDataAdapter.Fill(dsDataSet)
                ' Only the first row for the plate is copied into _DTO.
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    ' Buscar copies VEHI_CHOFER, VEHI_RUT and VEHI_DV, which BuscarID does not. It
                    ' does not copy VEHI_CODIGO or PERS_ID, which BuscarID does.
                    _DTO.VEHI_ID = dsDataSet.Tables(0).Rows(0)("VEHI_ID")
                    _DTO.VETI_ID = dsDataSet.Tables(0).Rows(0)("VETI_ID")

                    _DTO.MARC_ID = dsDataSet.Tables(0).Rows(0)("MARC_ID")
                    _DTO.MODE_ID = dsDataSet.Tables(0).Rows(0)("MODE_ID")

                    _DTO.VEHI_PATENTE = dsDataSet.Tables(0).Rows(0)("VEHI_PATENTE")
                    _DTO.VEHI_ANO = dsDataSet.Tables(0).Rows(0)("VEHI_ANO")
                    _DTO.VEHI_KILOMETRAJE = dsDataSet.Tables(0).Rows(0)("VEHI_KILOMETRAJE")
                    _DTO.VEHI_VIGENCIA = dsDataSet.Tables(0).Rows(0)("VEHI_VIGENCIA")
                    _DTO.VEHI_VIN = dsDataSet.Tables(0).Rows(0)("VEHI_VIN")

                    _DTO.VEHI_CHOFER = dsDataSet.Tables(0).Rows(0)("VEHI_CHOFER")
                    _DTO.VEHI_RUT = dsDataSet.Tables(0).Rows(0)("VEHI_RUT")
                    _DTO.VEHI_DV = dsDataSet.Tables(0).Rows(0)("VEHI_DV")
                    _Existe = True
                Else
                    ' On a miss only VEHI_ID, MARC_ID and VEHI_PATENTE are reset. Other fields
                    ' such as MODE_ID keep whatever the DTO held before the call.
                    _DTO.VEHI_ID = 0
                    _DTO.MARC_ID = 0
                    _DTO.VEHI_PATENTE = ""
                    _Existe = False
                End If
                dbDataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                ' Runs whether the lookup succeeded, failed the plate check or threw in the query,
                ' so the connection is closed on every path.
                conexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            ' Catches failures from AbrirConexion as well as anything rethrown by the inner block,
            ' and passes on only the message text.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up one vehicle by its numeric id through Courier_Buscar_Vehiculos_ID, filling DTO and
    ''' Existe the same way Buscar does.
    ''' </summary>
    Public Sub BuscarID()
        Dim conexion As New Conection.Conexion
        Dim dbDataAdapter As OleDbDataAdapter
        conexion.Str_Conexion = Me.strConexion

        Try
            ' The id check below runs after this open, so a refused id still passes through the
            ' Finally that closes the connection.
            _Conn = conexion.AbrirConexion()

            Try
                ' An id of 0 is refused before the query runs.
                If CDbl(_DTO.VEHI_ID) = 0 Then
                    Throw New Exception("- Debe ingresar el ID del Vehiculos." & vbCrLf)
                End If
                dsDataSet.Clear()
                dbDataAdapter = New OleDb.OleDbDataAdapter("Courier_Buscar_Vehiculos_ID  @ID=?", _Conn)
                ' The id is sent as it is, not through TextoParametro, so the parameter keeps the
                ' type of VEHI_ID.
                dbDataAdapter.SelectCommand.Parameters.AddWithValue("@ID", _DTO.VEHI_ID)
                dbDataAdapter.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    ' Copies VEHI_CODIGO and PERS_ID, which Buscar skips. VEHI_CHOFER, VEHI_RUT
                    ' and VEHI_DV are left as they were.
                    _DTO.VEHI_ID = dsDataSet.Tables(0).Rows(0)("VEHI_ID")
                    _DTO.VEHI_CODIGO = dsDataSet.Tables(0).Rows(0)("VEHI_CODIGO")
                    _DTO.VETI_ID = dsDataSet.Tables(0).Rows(0)("VETI_ID")
                    _DTO.PERS_ID = dsDataSet.Tables(0).Rows(0)("PERS_ID")

                    _DTO.MARC_ID = dsDataSet.Tables(0).Rows(0)("MARC_ID")
                    _DTO.MODE_ID = dsDataSet.Tables(0).Rows(0)("MODE_ID")

                    _DTO.VEHI_PATENTE = dsDataSet.Tables(0).Rows(0)("VEHI_PATENTE")
                    _DTO.VEHI_ANO = dsDataSet.Tables(0).Rows(0)("VEHI_ANO")
                    _DTO.VEHI_KILOMETRAJE = dsDataSet.Tables(0).Rows(0)("VEHI_KILOMETRAJE")
                    _DTO.VEHI_VIGENCIA = dsDataSet.Tables(0).Rows(0)("VEHI_VIGENCIA")
                    _DTO.VEHI_VIN = dsDataSet.Tables(0).Rows(0)("VEHI_VIN")
                    _Existe = True
                Else
                    ' On a miss VEHI_ID, MARC_ID, VEHI_CODIGO and VEHI_PATENTE are reset. Other
                    ' fields keep their earlier values.
                    _DTO.VEHI_ID = 0
                    _DTO.MARC_ID = 0
                    _DTO.VEHI_CODIGO = 0
                    _DTO.VEHI_PATENTE = ""
                    _Existe = False
                    _Existe = False
                End If
                dbDataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                conexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike Buscar, this copies nothing into _DTO. The rows stay in dsDataSet, and Existe is True
    ''' when at least one row came back.
    ''' </summary>
    Public Sub BuscarMasivo()
        ' There is no key check here. The list is shaped only by Orden, Forma, BuscarTXT and
        ' BuscarVigencia as set before the call.
        Dim conexion As New Conection.Conexion
        Dim dbDataAdapter As OleDbDataAdapter
        conexion.Str_Conexion = Me.strConexion

        Try
            _Conn = conexion.AbrirConexion()

            Try
                dsDataSet.Clear()
                ' Four placeholders, filled in this order: Orden, Forma, Buscar, Vigencia.
                dbDataAdapter = New OleDb.OleDbDataAdapter("Courier_Buscar_Vehiculos   @Orden=?, " & _
                                                "@Forma=?, @Buscar=?, " & _
                                                "@Vigencia=?", _Conn)
                With dbDataAdapter.SelectCommand.Parameters
                    .AddWithValue("@Orden", TextoParametro(_BOrden))
                    .AddWithValue("@Forma", TextoParametro(_BForma))
                    .AddWithValue("@Buscar", TextoParametro(_BBuscarTXT))
                    .AddWithValue("@Vigencia", TextoParametro(_BVigencia))
                End With
                dbDataAdapter.Fill(dsDataSet)
                ' Existe here reflects only whether the result set has rows. For example, a search
                ' text matching nothing leaves it False with an empty table in dsDataSet.
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                dbDataAdapter.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                conexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Public Sub Grabar()
        ' The save happens only when every required field is present. Otherwise all the collected
        ' messages are thrown together as one exception.
        If Validar_Datos() Then

            Try
                Dim conexion As New Conection.Conexion

                Dim xmlDto As String = Serializar.SerializeObjeto(Of dtoVehiculos)(_DTO)

                ' The trailing space in the procedure name is part of the string passed to
                ' Execute. The XML is the only argument.
                conexion.Execute("Courier_Actualiza_Vehiculos ", "'" & Replace(xmlDto, "'", "''") & "'", _strConexion)
                ' Execute reports database failures through getError rather than by throwing, so a
                ' non-empty value is turned into an exception here and then gets the prefix below.
                If conexion.getError <> "" Then
                    Throw New Exception(conexion.getError)
                End If
            Catch ex As Exception
                ' Only failures during serialization or Execute carry this prefix. Validation
                ' failures are thrown without it in the Else branch.
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador " & _
                    "del Sistema.<BR>" & ex.Message)
            End Try

        Else
            ' Throws the lines built by Validar_Datos as they are, each ending in vbCrLf.
            Throw New Exception(_Error)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when no check added a message, and leaves the messages in _Error for
    ''' Grabar to throw.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        ' Every check runs, so the user sees all missing fields at once. For example, with no
        ' brand and no plate, _Error holds two lines.
        _Error = ""
        ' CDbl makes this a numeric test, so 0, "0" and 0.0 all count as no brand selected.
        If CDbl(_DTO.MARC_ID) = 0 Then
            _Error += "- Debe seleccionar la Marca del Vehículos." & vbCrLf
        End If
        If _DTO.VEHI_PATENTE = "" Then
            _Error += "- Debe ingresar la Patente del Vehículos" & vbCrLf
        End If
        ' MODE_ID counts as missing only when it is "". MARC_ID is checked numerically against 0.
        If _DTO.MODE_ID = "" Then
            _Error += "- Debe ingresar el modelo del Vehículo." & vbCrLf
        End If
        ' An empty _Error after all three checks is the only path to True.
        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deletes through Courier_Elimina_Vehiculos. The only check before sending is that VEHI_ID is
    ''' not zero.
    ''' </summary>
    Public Sub Eliminar()
        Try
            ' A vehicle with id 0 is refused before anything is serialized or sent.
            If CDbl(_DTO.VEHI_ID) = 0 Then
                Throw New Exception("- Debe ingresar el código del Vehiculos (numerico de dos digitos enteros entr 1 y 999 inclusive)." & vbCrLf)
            End If

            Dim conexion As New Conection.Conexion
            ' The DTO is sent as one XML string, with single quotes doubled to keep it a single
            ' SQL literal.
            Dim xmlDto As String = Serializar.SerializeObjeto(Of dtoVehiculos)(_DTO)

            ' As in Grabar, the whole DTO is the single argument and errors come back through
            ' getError.
            conexion.Execute("Courier_Elimina_Vehiculos", "'" & Replace(xmlDto, "'", "''") & "'", _strConexion)
            If conexion.getError <> "" Then
                Throw New Exception(conexion.getError)
            End If
        Catch ex As Exception
            ' Unlike Grabar, failures here are rethrown with no prefix, carrying only the message
            ' text.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Used for every text placeholder in this class. Nothing becomes "", and other values go
    ''' through CStr, e.g. 7 becomes "7".
    ''' </summary>
    Private Shared Function TextoParametro(ByVal valor As Object) As String
        If valor Is Nothing Then
            Return ""
        End If
        Return CStr(valor)
    End Function
#End Region


#Region "COMBO Vehiculos WForms"
    ''' <summary>
    ''' Lists the vehicles for the brand in _DTO.MARC_ID. A failure is stored in _Error and thrown.
    ''' </summary>
    Public Sub Llenar_cboVehiculosWForms(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        ' Fills cbo with the rows of the brand search and binds it to the first table of ds.
        Dim conexion As New Conection.Conexion
        Dim dbDataAdapter As OleDb.OleDbDataAdapter

        conexion.Str_Conexion = Me.strConexion
        Try
            _Conn = conexion.AbrirConexion()

            Try
                'Borro resultados si existiera alguno
                _BOrden = "A"
                ' Orden, Forma and BuscarTXT go back to their defaults before the query and keep
                ' those values afterwards, which also affects a later BuscarMasivo.
                _BForma = "A"
                _BBuscarTXT = ""
                ' The binding is removed first because Items.Clear is not allowed on a ComboBox
                ' that has a DataSource.
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ' The caller's DataSet is emptied and refilled. Its first table becomes the
                ' combo's DataSource, so the caller and the list share the same rows.
                ds.Clear()
                ' The brand is written into the text as a number, not as a placeholder. Val turns
                ' "12abc" into 12 and "" into 0. Only the four "?" below take parameters.
                dbDataAdapter = New OleDb.OleDbDataAdapter("Courier_Buscar_Vehiculos  @IdMarca=" & Val(_DTO.MARC_ID) & ", " & _
                    "@Orden=?, @Forma=?, @Buscar=?, " & _
                    "@Vigencia=?", _Conn)
                With dbDataAdapter.SelectCommand.Parameters
                    .AddWithValue("@Orden", TextoParametro(_BOrden))
                    .AddWithValue("@Forma", TextoParametro(_BForma))
                    .AddWithValue("@Buscar", TextoParametro(_BBuscarTXT))
                    .AddWithValue("@Vigencia", TextoParametro(_BVigencia))
                End With
                dbDataAdapter.Fill(ds)
                If AgregaVacio Then
                    ' The blank row sets only the display column. VETI_ID is left unset, so
                    ' choosing it yields no id.
                    Dim filaVacia As DataRow = ds.Tables(0).NewRow()
                    filaVacia("VETI_DESCRIPCION") = "-- vacio --"
                    ' InsertAt 0 makes the blank entry the first item, while TallerVehiculo
                    ' appends its blank row after the query rows.
                    ds.Tables(0).Rows.InsertAt(filaVacia, 0)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    ' With AgregaVacio set there is always at least the blank row, so the combo is
                    ' bound even when the search returns nothing.
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "VETI_DESCRIPCION"
                    cbo.ValueMember = "VETI_ID"
                End If

            Catch ex As Exception
                _Error = "Error al llenar ComboBox." & vbCrLf & _
                    ex.Message
                Throw New Exception(_Error)
            Finally
                ' Closes the connection even when the fill or the binding threw.
                conexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as Llenar_cboVehiculosWForms but sends no brand, shows plates and
    ''' uses VEHI_ID as the value.
    ''' </summary>
    Public Sub Llenar_cboVehiculosWForms2(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Dim conexion As New Conection.Conexion
        Dim dbDataAdapter As OleDb.OleDbDataAdapter

        conexion.Str_Conexion = Me.strConexion
        Try
            _Conn = conexion.AbrirConexion()

            Try
                'Borro resultados si existiera alguno
                _BOrden = "A"
                ' Search settings are reset here too and stay reset after the call, while
                ' BuscarVigencia still filters the list.
                _BForma = "A"
                _BBuscarTXT = ""
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                ' @Codigo is always sent as 0 here. The list shows plates, and the selected value
                ' is VEHI_ID.
                dbDataAdapter = New OleDb.OleDbDataAdapter("Courier_Buscar_Vehiculos   @Codigo=0, " & _
                    "@Orden=?, @Forma=?, @Buscar=?, " & _
                    "@Vigencia=?", _Conn)
                With dbDataAdapter.SelectCommand.Parameters
                    .AddWithValue("@Orden", TextoParametro(_BOrden))
                    .AddWithValue("@Forma", TextoParametro(_BForma))
                    .AddWithValue("@Buscar", TextoParametro(_BBuscarTXT))
                    .AddWithValue("@Vigencia", TextoParametro(_BVigencia))
                End With
                dbDataAdapter.Fill(ds)
                If AgregaVacio Then
                    Dim filaVacia As DataRow = ds.Tables(0).NewRow()
                    ' Only VEHI_PATENTE is set on the blank row, so its VEHI_ID stays unset.
                    ' InsertAt 0 places it at the top of the list.
                    filaVacia("VEHI_PATENTE") = "-- vacio --"
                    ds.Tables(0).Rows.InsertAt(filaVacia, 0)
                End If
                ' The list stays unbound only when the search returns no rows and AgregaVacio is
                ' False.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "VEHI_PATENTE"
                    cbo.ValueMember = "VEHI_ID"
                End If

            Catch ex As Exception
                _Error = "Error al llenar ComboBox." & vbCrLf & _
                    ex.Message
                Throw New Exception(_Error)
            Finally
                ' The connection is closed here on both the success path and the failure path.
                conexion.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
#End Region

End Class
