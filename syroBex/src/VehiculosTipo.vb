' Loads, saves and deletes vehicle-type records through stored procedures over an OleDb
' connection. It keeps the current record in a dtoVehiculosTipo and the last query result in the
' public dsDataSet. Callers set strConexion and the DTO (or the search properties) first, then
' call a lookup or a write. A lookup copies the first returned row into the DTO and sets Existe; a
' write serializes the whole DTO into one quoted string parameter. The search fields are shared
' state read by the list query and the combo fillers, and each query opens its own connection and
' releases it in a Finally block.
Imports System.Data
Imports System.Data.OleDb

Public Class VehiculosTipo
    ''' <summary>
    ''' Current record: filled by Buscar and BuscarID, checked by Validar_Datos, and serialized as a
    ''' whole by Grabar and Eliminar.
    ''' </summary>
    Private _DTO As New dtoVehiculosTipo
    Private _BOrden As String = "A"             'A=Ascendente, D=Descendente --> Conservar para los otros parámetros
    Private _BForma As String = "A"             'A=desde el paso actual, F=desde el primero
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""          'Texto a buscar
    ''' <summary>
    ''' Validar_Datos fills it with one line per failed rule and the combo fillers fill it on
    ''' failure; Grabar throws it when validation fails.
    ''' </summary>
    Private _Error As String = Nothing          'Conserva el texto con el error, si fuera el caso.
    ''' <summary>
    ''' Only Buscar, BuscarID and BuscarMasivo change it, so it stays False until one of them runs.
    ''' </summary>
    Private _Existe As Boolean = False          'Indica si el tipo de vehículo existe
    Private _strConexion As String = Nothing    'Conserva la cadena apra conectarse
    ''' <summary>
    ''' Overwritten by every query method and handed to CerrarConexion in that method's Finally
    ''' block.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing  'Conserva la conexión con la BD
    ''' <summary>
    ''' Cleared before each Fill, so after BuscarMasivo its first table holds exactly the rows of
    ''' that search.
    ''' </summary>
    Public dsDataSet As New DataSet             'Conserva los datos de la última consulta a la base de datos  

    Public Property DTO() As dtoVehiculosTipo
        Get
            Return _DTO
        End Get
        Set(ByVal value As dtoVehiculosTipo)
            _DTO = value
        End Set
    End Property
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    'Parámetros de búsqueda (ordenamiento y filtro)
    Public Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal value As String)
            _BOrden = value
        End Set
    End Property
    Public Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal value As String)
            _BForma = value
        End Set
    End Property

    '*******************
    'Grabar los Parámetros de búsqueda (ordenamiento y filtro)
    Public Property BuscarVigencia() As String
        Get
            Return _BVigencia
        End Get
        Set(ByVal value As String)
            _BVigencia = value
        End Set
    End Property

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal value As String)
            _BBuscarTXT = value
        End Set
    End Property
    '*********************

    Public Sub Buscar()
        ' Looks one type up by VETI_CODIGO, copies the first matching row into the DTO and sets
        ' Existe accordingly.
        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try
                ' A zero code is rejected before any query; the message passes out through both
                ' Catch blocks unchanged.
                If _DTO.VETI_CODIGO = 0 Then
                    Throw New Exception("- Debe ingresar el código del Tipo de vehículo (numerico de dos digitos enteros entr 1 y 999 inclusive)." & vbCrLf)
                End If

                dsDataSet.Clear()
                Dim daDataSet As OleDb.OleDbDataAdapter
                ' The numeric code is concatenated straight into the command text, e.g. code 12
                ' gives "Courier_Buscar_VehiculosTipo  @Codigo=12".
                daDataSet = New OleDb.OleDbDataAdapter("Courier_Buscar_VehiculosTipo  @Codigo=" & _DTO.VETI_CODIGO, _Conn)
                daDataSet.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    ' On a hit MARC_ID keeps whatever value it had, since this branch does not
                    ' read that column.
                    _DTO.VETI_ID = dsDataSet.Tables(0).Rows(0).Item("VETI_ID")
                    _DTO.VETI_CODIGO = dsDataSet.Tables(0).Rows(0).Item("VETI_CODIGO")
                    _DTO.VETI_DESCRIPCION = dsDataSet.Tables(0).Rows(0).Item("VETI_DESCRIPCION")
                    _DTO.VETI_VIGENCIA = dsDataSet.Tables(0).Rows(0).Item("VETI_VIGENCIA")
                    _Existe = True
                Else
                    ' On a miss the DTO is reset to blanks with VETI_VIGENCIA "N", and MARC_ID is
                    ' zeroed as well, so a failed lookup also wipes any ID set before.
                    _DTO.VETI_ID = 0
                    _DTO.MARC_ID = 0
                    _DTO.VETI_CODIGO = 0
                    _DTO.VETI_DESCRIPCION = ""
                    _DTO.VETI_VIGENCIA = "N"
                    _Existe = False
                End If
                daDataSet.Dispose()
                dsDataSet.Dispose()

            Catch ex As Exception
                ' Rewrapping keeps only the message text; the original exception type and stack
                ' trace do not reach the caller.
                Throw New Exception(ex.Message)
            Finally
                ' Runs after the rethrow too, so the connection is handed back even when the code
                ' check fails.
                Cn.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub BuscarID()

        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try
                If _DTO.MARC_ID = 0 Then
                    Throw New Exception("- Debe ingresar el ID del Vehiculos." & vbCrLf)
                End If

                dsDataSet.Clear()
                Dim daDataSet As OleDb.OleDbDataAdapter
                daDataSet = New OleDb.OleDbDataAdapter("Courier_Buscar_VehiculosTipo_ID  @ID=" & _DTO.MARC_ID, _Conn)
                daDataSet.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _DTO.VETI_ID = dsDataSet.Tables(0).Rows(0).Item("VETI_ID")
                    _DTO.MARC_ID = dsDataSet.Tables(0).Rows(0).Item("MARC_ID")
                    _DTO.VETI_CODIGO = dsDataSet.Tables(0).Rows(0).Item("VETI_CODIGO")
                    _DTO.VETI_DESCRIPCION = dsDataSet.Tables(0).Rows(0).Item("VETI_DESCRIPCION")
                    _DTO.VETI_VIGENCIA = dsDataSet.Tables(0).Rows(0).Item("VETI_VIGENCIA")
                    _Existe = True
                Else
                    _DTO.VETI_ID = 0
                    _DTO.MARC_ID = 0
                    _DTO.VETI_CODIGO = 0
                    _DTO.VETI_DESCRIPCION = ""
                    _DTO.VETI_VIGENCIA = "N"
                    _Existe = False
                    _Existe = False
                End If
                daDataSet.Dispose()
                dsDataSet.Dispose()

            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                Cn.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub BuscarMasivo()
        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try

                dsDataSet.Clear()
                Dim daDataSet As OleDb.OleDbDataAdapter
                ' Each text value has single quotes doubled before being wrapped in quotes, so a
                ' BuscarTXT of d'auto is sent as @Buscar='d''auto'.
                daDataSet = New OleDb.OleDbDataAdapter("Courier_Buscar_VehiculosTipo  @Codigo=0" & ", @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(_BVigencia, "'", "''") & "'", _Conn)
                daDataSet.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                daDataSet.Dispose()
                dsDataSet.Dispose()

            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                Cn.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Validates first; when validation fails it throws the accumulated _Error text without
    ''' touching the database.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try    'Recuperando Error generado por MS SQL Server.
                Dim AD As New Conection.Conexion
                ' The whole DTO is serialized into one string, which is quote-escaped, wrapped in
                ' single quotes and passed as the only argument of the update procedure.
                Dim dtoE As String = Conection.Serializar.SerializeObjeto(Of dtoVehiculosTipo)(_DTO)
                AD.Execute("Courier_Actualiza_VehiculosTipo ", "'" & Replace(dtoE, "'", "''") & "'", _strConexion)
                ' A non-empty getError is raised as an exception, so the Catch below adds the
                ' administrator notice and an HTML <BR> break in front of it.
                If AD.getError <> "" Then
                    Throw New Exception(AD.getError)
                End If
            Catch e As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & e.Message)
            End Try
        Else
            Throw New Exception(_Error)
        End If
    End Sub

    ''' <summary>
    ''' Checks every rule instead of stopping at the first one and appends a line per failure, so a
    ''' zero code with an empty description yields both messages. It returns True only when nothing
    ''' was appended.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        If _DTO.VETI_CODIGO = 0 Then
            _Error &= "- Debe ingresar el código del Vehiculos (numerico de dos dgitos enteros distinto de cero)." & vbCrLf
        End If

        ' In Visual Basic a Nothing string also compares equal to "", so a description that was
        ' never set fails this check as well.
        If _DTO.VETI_DESCRIPCION = "" Then
            _Error &= "- Debe ingresar la descripción del Vehiculos" & vbCrLf
        End If


        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Unlike Grabar, no validation runs here: the DTO is serialized as it stands and sent to the
    ''' delete procedure, whose errors come back through getError.
    ''' </summary>
    Public Sub Eliminar()
        Try
            Dim AD As New Conection.Conexion
            Dim dtoE As String = Conection.Serializar.SerializeObjeto(Of dtoVehiculosTipo)(_DTO)
            AD.Execute("Courier_Elimina_VehiculosTipo", "'" & Replace(dtoE, "'", "''") & "'", _strConexion)
            If AD.getError <> "" Then
                Throw New Exception(AD.getError)
            End If
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Sub

    ''Llena el ComboBox indicado, para los Forms Windows
    Public Sub Llenar_cboVehiculosTipoWForms(ByRef cbo As System.Windows.Forms.ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        ' Binds the given combo to all types matching the current vigencia filter, showing
        ' VETI_DESCRIPCION and returning VETI_ID, with an optional blank first entry.
        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try
                'Valores por omisión de los parámetros de ordenamiento y filtro
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""

                ' Unbinding comes before Items.Clear because a ComboBox bound through DataSource
                ' does not allow its Items collection to be changed directly.
                cbo.DataSource = Nothing
                cbo.Items.Clear()

                ' The caller's DataSet is cleared and reused, and its first table becomes the
                ' combo's data source, so the caller must keep it alive while the combo shows it.
                ds.Clear()
                Dim daDataSet As OleDb.OleDbDataAdapter
                ' This variant sends no @Codigo and leaves that parameter to the procedure's
                ' default, while the second variant passes @Codigo=0.
                daDataSet = New OleDb.OleDbDataAdapter("Courier_Buscar_VehiculosTipo   @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(_BVigencia, "'", "''") & "'", _Conn)
                daDataSet.Fill(ds)
                ' When no rows come back the combo stays unbound, and that decides which kind of
                ' blank entry is added below.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "VETI_DESCRIPCION"
                    cbo.ValueMember = "VETI_ID"
                End If

                If AgregaVacio = True Then
                    ' An unbound combo gets the blank entry as a plain item. A bound combo gets a
                    ' new row at index 0 that carries only the description, so it is listed first.
                    If cbo.DataSource Is Nothing Then
                        cbo.Items.Insert(0, "-- vacio --")
                    Else
                        Dim drVacio As DataRow = ds.Tables(0).NewRow()
                        drVacio("VETI_DESCRIPCION") = "-- vacio --"
                        ds.Tables(0).Rows.InsertAt(drVacio, 0)
                    End If
                End If

            Catch ex As Exception
                ' Failures here are stored in _Error and thrown to the caller.
                _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
                Throw New Exception(_Error)
            Finally
                Cn.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''Llena el ComboBox para los Forms Windows
    Public Sub Llenar_cboVehiculosTipoWForms2(ByRef cbo As System.Windows.Forms.ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        ' Same as Llenar_cboVehiculosTipoWForms except that @Codigo=0 is passed explicitly, which
        ' is the same parameter set BuscarMasivo sends.
        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try
                'Valores por omisión de los parámetros de ordenamiento y filtro
                _BOrden = "A"
                _BForma = "A"
                _BBuscarTXT = ""

                cbo.DataSource = Nothing
                cbo.Items.Clear()

                ds.Clear()
                Dim daDataSet As OleDb.OleDbDataAdapter
                daDataSet = New OleDb.OleDbDataAdapter("Courier_Buscar_VehiculosTipo   @Codigo=0, @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "', @Vigencia='" & Replace(_BVigencia, "'", "''") & "'", _Conn)
                daDataSet.Fill(ds)
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "VETI_DESCRIPCION"
                    cbo.ValueMember = "VETI_ID"
                End If

                If AgregaVacio = True Then
                    If cbo.DataSource Is Nothing Then
                        cbo.Items.Insert(0, "-- vacio --")
                    Else
                        Dim drVacio As DataRow = ds.Tables(0).NewRow()
                        drVacio("VETI_DESCRIPCION") = "-- vacio --"
                        ds.Tables(0).Rows.InsertAt(drVacio, 0)
                    End If
                End If

            Catch ex As Exception
                _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
                Throw New Exception(_Error)
            Finally
                Cn.CerrarConexion(_Conn)
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
