''' <summary>
''' Looks up, lists, saves and deletes communes keyed by region, province and commune numbers, and
''' fills web and desktop drop-down lists with them. Callers set strConexion and the key properties,
''' then call a method and read msgError: an empty string means success. Existe tells whether the
''' last search returned rows. Buscar and BuscarMasivo both load the shared public dsDataSet. Buscar
''' also copies the first row into the descriptive fields, and most list fillers call BuscarMasivo
''' and bind to its table. Grabar and Eliminar use stored procedures with typed parameters, and the
''' procedure returns "OK" or an error text.
''' </summary>
Public Class Comunas

    ''' <summary>
    ''' These key and descriptive fields are used in both directions. Buscar reads the keys and
    ''' writes Descripcion, CONARA and Tesoreria; Grabar and Eliminar send them to the database. A
    ''' value of 0 means a key has not been entered.
    ''' </summary>
    Private _IDRegion As Integer = 0
    Private _DescRegion As String = Nothing
    Private _IDProvincia As Integer = 0
    Private _DescProvincia As String = Nothing
    Private _IDComuna As Integer = 0
    Private _Descripcion As String = Nothing
    Private _CONARA As Integer = 0
    Private _Tesoreria As Integer = 0

    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BVigencia As String = ""
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' Set only by Buscar and BuscarMasivo. A search that throws leaves the value from the previous
    ''' search.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Nothing until a method runs. Validation resets it to an empty string and appends one message
    ''' for each problem, so a non-empty value both blocks the database call and reports the
    ''' failure.
    ''' </summary>
    Private _Error As String = Nothing

    Private _strConexion As String = Nothing
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Shared by Buscar, BuscarMasivo, the web fillers, LLenar_ComboBox_V2 and two of the WinForms
    ''' fillers. Each of them clears it before filling, so a caller that reads it after a search
    ''' sees only that search's rows.
    ''' </summary>
    Public dsDataSet As New DataSet()

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property

    ''' <summary>
    ''' Reflects only the row count of the most recent Buscar or BuscarMasivo; Grabar and Eliminar
    ''' do not change it.
    ''' </summary>
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Holds validation messages, the text returned by the stored procedure, or an exception
    ''' message, whichever the last method produced.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Public Property IDRegion() As Integer
        Get
            Return _IDRegion
        End Get
        Set(ByVal Value As Integer)
            _IDRegion = Value
        End Set
    End Property

    Public Property DescRegion() As String
        Get
            Return _DescRegion
        End Get
        Set(ByVal Value As String)
            _DescRegion = Value
        End Set
    End Property

    Public Property IDProvincia() As Integer
        Get
            Return _IDProvincia
        End Get
        Set(ByVal Value As Integer)
            _IDProvincia = Value
        End Set
    End Property

    Public Property DescProvincia() As String
        Get
            Return _DescProvincia
        End Get
        Set(ByVal Value As String)
            _DescProvincia = Value
        End Set
    End Property

    Public Property IDComuna() As Integer
        Get
            Return _IDComuna
        End Get
        Set(ByVal Value As Integer)
            _IDComuna = Value
        End Set
    End Property

    Public Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property

    Public Property CONARA() As Integer
        Get
            Return _CONARA
        End Get
        Set(ByVal Value As Integer)
            _CONARA = Value
        End Set
    End Property

    Public Property Tesoreria() As Integer
        Get
            Return _Tesoreria
        End Get
        Set(ByVal Value As Integer)
            _Tesoreria = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to the procedure as text, and the procedure decides what each value means. The list
    ''' fillers overwrite this with "A".
    ''' </summary>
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

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property


    ''' <summary>
    ''' Requires all three keys to be non-zero. Each missing key appends a message that starts with
    ''' vbNewLine. For example, region 0 with province 1 and commune 5 leaves _Error as a newline
    ''' followed by the region message, and no query runs. When the commune is found, its
    ''' description, CONARA code and treasury code are loaded into the fields.
    ''' </summary>
    Public Sub Buscar()

        Dim cnx As Conection.Conexion
        Dim da As System.Data.OleDb.OleDbDataAdapter

        _Error = ""

        If _IDRegion = 0 Then
            _Error += vbNewLine & "Debe ingresar código de la Región (campo numerico de dos digitos enteros)."
        End If
        If Not IsNumeric(_IDRegion) Then
            _Error += vbNewLine & "El Código de la Región debe ser un campo numerico de dos digitos."
        End If

        If _IDProvincia = 0 Then
            _Error += vbNewLine & "Debe ingresar código de la Provincia (campo numerico de dos digitos enteros)."
        End If
        If Not IsNumeric(_IDProvincia) Then
            _Error += vbNewLine & "El Código de la Provincia debe ser un campo numerico de dos digitos."
        End If

        If _IDComuna = 0 Then
            _Error += vbNewLine & "Debe ingresar código de la Comuna (campo numerico de dos digitos enteros)."
        End If
        If Not IsNumeric(_IDComuna) Then
            _Error += vbNewLine & "El Código de la Comuna debe ser un campo numerico de dos digitos."
        End If

        If _Error = "" Then
            Try
                cnx = New Conection.Conexion
                cnx.Str_Conexion = _strConexion
                _Conn = cnx.AbrirConexion
                ' The keys are Integers, so they are concatenated as plain digits with no quoting.
                ' Region 13, province 1 and commune 5 produce "admi_Buscar_Comunas @IdRegion=13,
                ' @IdProvincia=1, @idComuna=5".
                da = New OleDb.OleDbDataAdapter("admi_Buscar_Comunas @IdRegion=" & _IDRegion & ", @IdProvincia=" & _IDProvincia & ", @idComuna=" & _IDComuna, _Conn)
                dsDataSet.Clear()
                da.Fill(dsDataSet)
                If dsDataSet.Tables(0).Rows.Count > 0 Then
                    ' A DBNull in any of these three columns throws on conversion. The Catch then
                    ' keeps the message, fields assigned before the failing column keep their new
                    ' values, and _Existe keeps its earlier value.
                    _Descripcion = dsDataSet.Tables(0).Rows(0).Item("comu_descripcion")
                    _CONARA = dsDataSet.Tables(0).Rows(0).Item("comu_conara_sii")
                    _Tesoreria = dsDataSet.Tables(0).Rows(0).Item("comu_tesoreria")
                    _Existe = True
                Else
                    ' When no row is found, the descriptive fields are reset so that stale data
                    ' from an earlier search is not shown as this commune's.
                    _Existe = False
                    _Descripcion = ""
                    _CONARA = 0
                    _Tesoreria = 0
                End If
                da.Dispose()
                dsDataSet.Dispose()
            Catch ex As Exception
                _Error = ex.Message
            Finally
                ' cnx is still Nothing if creating Conexion threw, and the guard keeps the Finally
                ' from throwing in that case.
                If cnx IsNot Nothing Then cnx.CerrarConexion(_Conn)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Runs the list search with the current region, province, text, order and form. _Error and
    ''' dsDataSet are reset first. _Existe tells whether any row came back.
    ''' </summary>
    Public Sub BuscarMasivo()
        _Error = ""

        Dim cnx As Conection.Conexion
        Dim da As System.Data.OleDb.OleDbDataAdapter

        Try

            cnx = New Conection.Conexion
            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion
            ' The keys go in as digits and @idComuna is fixed at 0. Each text argument has its
            ' single quotes doubled, so a search text of O'Higgins is sent as
            ' @Buscar='O''Higgins'.
            da = New OleDb.OleDbDataAdapter("admi_Buscar_Comunas @IdRegion=" & _IDRegion & ", @idProvincia=" & _IDProvincia & ", @idComuna=0, @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsDataSet.Clear()
            da.Fill(dsDataSet)

            ' Existe is set only from the row count, and no descriptive field is touched here.
            ' Callers read the rows from dsDataSet.Tables(0).
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            da.Dispose()
            dsDataSet.Dispose()

        Catch ex As Exception
            _Error = ex.Message
        Finally
            If cnx IsNot Nothing Then cnx.CerrarConexion(_Conn)
        End Try

    End Sub

    ''' <summary>
    ''' Used only by Grabar. Unlike Buscar, each message here ends with vbNewLine instead of
    ''' starting with it. The description check also rejects Nothing, because the VB = operator
    ''' treats Nothing as an empty string.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""
        If _IDRegion = 0 Then
            _Error += "- Debe selecionar la Región." & vbNewLine
        End If
        If _IDProvincia = 0 Then
            _Error += "- - Debe selecionar la Provincia." & vbNewLine
        End If
        If _IDComuna = 0 Then
            _Error += "- Debe ingresar el Código de la Comuna (numerico de dos digitos enteros distinto de cero)." & vbNewLine
        End If
        If _Descripcion = "" Then
            _Error += "- Debe ingresar la Descripción de la Provincia" & vbNewLine
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Sub Grabar()

        If Validar_Datos() Then
            Try

                Dim cnx As New Conection.Conexion
                Dim cmd As New OleDb.OleDbCommand

                cnx.Str_Conexion = _strConexion
                cmd.Connection = cnx.AbrirConexion

                ' If the connection fails, the command is never run, and the message from Conexion
                ' is passed on as msgError.
                If cnx.Conexion_Exitosa Then
                    Try
                        ' Creacion de la cadena que llama a la funcion que Actualiza el registro en la Tabla BD
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.CommandText = "admi_Actualiza_Comuna"

                        cmd.Parameters.Add("@id_Region", OleDb.OleDbType.Integer, 4).Value = _IDRegion
                        cmd.Parameters.Add("@id_Provincia", OleDb.OleDbType.Integer, 4).Value = _IDProvincia
                        cmd.Parameters.Add("@id_Comuna", OleDb.OleDbType.Integer, 4).Value = _IDComuna
                        cmd.Parameters.Add("@Descripcion", OleDb.OleDbType.VarChar, 35).Value = _Descripcion
                        cmd.Parameters.Add("@Conara", OleDb.OleDbType.Decimal, 7).Value = _CONARA
                        cmd.Parameters.Add("@Tesoreria", OleDb.OleDbType.Integer, 4).Value = _Tesoreria

                        ' The output parameter is sized at 255 characters, and a longer message
                        ' from the procedure would be cut at that length.
                        cmd.Parameters.Add("@STR_ERROR", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                        cmd.ExecuteNonQuery()

                        If cmd.Parameters("@STR_ERROR").Value <> "OK" Then
                            _Error = cmd.Parameters("@STR_ERROR").Value
                        End If

                    Catch ex As Exception
                        _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbNewLine & ex.Message
                    Finally
                        ' The connection is closed before the command is disposed, and both happen
                        ' whether the procedure succeeds or throws.
                        cnx.CerrarConexion(cmd.Connection)
                        cmd.Dispose()
                    End Try
                Else
                    _Error = cnx.getError
                End If

            Catch ex As Exception
                ' The outer handler catches failures in creating Conexion or the command. Its
                ' message joins with "<BR>", whereas the inner handler joins with vbNewLine.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Deletes the commune through admi_Elimina_Comuna. _Error is reset on entry and then appended
    ''' to for each missing key; the delete runs only when it stays empty.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        If _IDRegion = 0 Then
            _Error += vbNewLine & "Debe ingresar código de la Región (campo numerico de dos digitos enteros)."
        End If
        If Not IsNumeric(_IDRegion) Then
            _Error += vbNewLine & "El Código de la Región debe ser un campo numerico de dos digitos."
        End If

        If _IDProvincia = 0 Then
            _Error += vbNewLine & "Debe ingresar código de la Provincia (campo numerico de dos digitos enteros)."
        End If
        If Not IsNumeric(_IDProvincia) Then
            _Error += vbNewLine & "El Código de la Provincia debe ser un campo numerico de dos digitos."
        End If

        If _IDComuna = 0 Then
            _Error += vbNewLine & "Debe ingresar código de la Comuna (campo numerico de dos digitos enteros)."
        End If
        If Not IsNumeric(_IDComuna) Then
            _Error += vbNewLine & "El Código de la Comuna debe ser un campo numerico de dos digitos."
        End If

        ' Only the three keys are sent to the procedure; the descriptive fields are ignored when
        ' deleting.
        If _Error = "" Then

            Dim cnx As New Conection.Conexion
            Dim cmd As New OleDb.OleDbCommand

            Try
                cnx.Str_Conexion = _strConexion
                cmd.Connection = cnx.AbrirConexion

                If cnx.Conexion_Exitosa Then
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandText = "admi_Elimina_Comuna"

                    cmd.Parameters.Add("@id_Region", OleDb.OleDbType.Integer, 4).Value = _IDRegion
                    cmd.Parameters.Add("@id_Provincia", OleDb.OleDbType.Integer, 4).Value = _IDProvincia
                    cmd.Parameters.Add("@id_Comuna", OleDb.OleDbType.Integer, 4).Value = _IDComuna
                    cmd.Parameters.Add("@STR_ERROR", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output
                    cmd.ExecuteNonQuery()

                    ' As in Grabar, any text other than "OK" from the procedure is treated as the
                    ' failure message.
                    If cmd.Parameters("@STR_ERROR").Value <> "OK" Then
                        _Error = cmd.Parameters("@STR_ERROR").Value
                    End If
                Else
                    _Error = cnx.getError
                End If

            Catch ex As Exception
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbNewLine & ex.Message
            Finally
                ' Runs even when AbrirConexion threw, so CerrarConexion receives whatever
                ' connection the command holds at that moment.
                cnx.CerrarConexion(cmd.Connection)
                cmd.Dispose()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Overwrites IDRegion, IDProvincia and the search settings before it searches, and does not
    ''' restore them, so a later Buscar or Grabar on this instance uses the region and province
    ''' passed here.
    ''' </summary>
    Public Sub Llenar_cboComunas(ByVal cbo As Web.UI.WebControls.DropDownList, _
                                ByVal Region As Integer, ByVal Provincia As Integer)

        Try

            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            _IDRegion = Region
            _IDProvincia = Provincia
            BuscarMasivo()

            ' If BuscarMasivo failed, Tables(0) may not exist. The exception lands in the Catch,
            ' which replaces the message that BuscarMasivo stored.
            cbo.DataSource = dsDataSet.Tables(0)
            cbo.DataTextField = "comu_descripcion"
            cbo.DataValueField = "comu_id_comuna"
            cbo.DataBind()

            ' Permite seleccionar inicialmente el item "vacio" 
            cbo.Items.Insert(0, "-- vacio --")
            ' The placeholder is inserted after DataBind so that binding does not remove it. Its
            ' value becomes the text "0", which matches the "no key" convention used by the key
            ' fields.
            cbo.Items(0).Value = 0

        Catch ex As Exception
            _Error = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' The box items are cleared and BuscarMasivo clears dsDataSet, so repeated calls do not add
    ''' rows again.
    ''' </summary>
    Public Sub Llenar_cboComunaWinForms(ByRef cbo As Windows.Forms.ComboBox, _
                                        ByVal Region As Integer, _
                                        ByVal Provincia As Integer)

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""
            _IDRegion = Region
            _IDProvincia = Provincia
            cbo.Items.Clear()
            BuscarMasivo()
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                For i As Integer = 0 To dsDataSet.Tables(0).Rows.Count - 1
                    ' Each item is the description, 200 spaces, "|" and the id. For example, Arica
                    ' with id 15 becomes "Arica", then the spaces, then "|15". The id is pushed
                    ' out of sight, and a caller can recover it by splitting at the last "|".
                    cbo.Items.Add(dsDataSet.Tables(0).Rows(i).Item("comu_descripcion") & Space(200) & "|" & dsDataSet.Tables(0).Rows(i).Item("comu_id_comuna"))
                Next
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Temporarily switches IDRegion and IDProvincia to the given values for the search and puts
    ''' the earlier values back afterwards, so the instance's own keys survive the call. The list is
    ''' bound to dsDataSet.Tables(0).
    ''' </summary>
    Public Sub Llenar_cboComunaWForms(ByRef cbo As Windows.Forms.ComboBox, _
                                        ByVal IDRegion As Integer, _
                                        ByVal IDProvincia As Integer)
        Dim sRegion, sProvincia As String
        Try
            ' The Integer keys are stored as strings here and converted back with CInt below. The
            ' round trip returns the same number.
            sRegion = _IDRegion : sProvincia = _IDProvincia
            _IDRegion = IDRegion
            _IDProvincia = IDProvincia
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            ' DataSource is cleared first because a WinForms ComboBox rejects changes to Items
            ' while it is bound.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsDataSet.Clear()

            BuscarMasivo()
            _IDRegion = CInt(sRegion)
            _IDProvincia = CInt(sProvincia)
            ' With no rows, the box is left empty and unbound, not bound to an empty table.
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDataSet.Tables(0)
                cbo.DisplayMember = "comu_descripcion"
                cbo.ValueMember = "comu_id_comuna"
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Works like the overload above but fills the caller's DataSet with its own query, leaving
    ''' dsDataSet and Existe untouched. The caller keeps ds as the bound table.
    ''' </summary>
    Public Sub Llenar_cboComunaWForms(ByRef cbo As Windows.Forms.ComboBox, _
                                       ByVal IDRegion As Integer, _
                                       ByVal IDProvincia As Integer, _
                                       ByRef ds As DataSet)

        Dim cnx As Conection.Conexion
        Dim da As System.Data.OleDb.OleDbDataAdapter
        Dim sRegion, sProvincia As String
        Try
            sRegion = _IDRegion : sProvincia = _IDProvincia
            _IDRegion = IDRegion
            _IDProvincia = IDProvincia
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()

            cnx = New Conection.Conexion
            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion
            ' The three text arguments are concatenated without doubling quotes. The defaults set
            ' just above ("A", "A" and empty) contain none.
            da = New OleDb.OleDbDataAdapter("admi_Buscar_Comunas @IdRegion=" & _IDRegion & ", @idProvincia=" & _IDProvincia & ", @idComuna=0, @Buscar='" & _BBuscarTXT & "', @Orden='" & _BOrden & "', @Forma='" & _BForma & "'", _Conn)

            ' The saved keys are restored once the query text is built and before Fill. An
            ' exception thrown between setting the keys above and this point leaves the passed
            ' region and province in place.
            _IDRegion = CInt(sRegion)
            _IDProvincia = CInt(sProvincia)

            ' ds was cleared above, so repeated calls replace the rows instead of adding to them.
            da.Fill(ds)
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "comu_descripcion"
                cbo.ValueMember = "comu_id_comuna"
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
        Finally
            If cnx IsNot Nothing Then cnx.CerrarConexion(_Conn)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Llenar_cboComunas, this does not set IDRegion or IDProvincia, so the search uses
    ''' whatever keys the instance already holds. The value of each item is comu_regprocom, not the
    ''' commune id.
    ''' </summary>
    Public Sub Llenar_cboCONARA(ByVal cbo As Web.UI.WebControls.DropDownList)

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            BuscarMasivo()

            cbo.DataSource = dsDataSet.Tables(0)
            cbo.DataTextField = "comu_descripcion"
            cbo.DataValueField = "comu_regprocom"
            cbo.DataBind()

            ' Permite seleccionar inicialmente el item "vacio" 
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        Catch ex As Exception
            _Error = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Sends only the three text arguments, with no region, province or commune, and fills the
    ''' caller's DataSet. The value of each item is comu_regprocom.
    ''' </summary>
    Public Sub Llenar_cboCONARA(ByRef cbo As Windows.Forms.ComboBox, _
                                               ByRef ds As DataSet, _
                                               Optional ByVal AgregaVacio As Boolean = False)

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()

            Dim cnx As New Conection.Conexion
            Dim da As System.Data.OleDb.OleDbDataAdapter

            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion
            da = New OleDb.OleDbDataAdapter("admi_Buscar_Comunas @Buscar='" & _BBuscarTXT & "', @Orden='" & _BOrden & "', @Forma='" & _BForma & "'", _Conn)

            ' The inner Try closes the connection and disposes the adapter even when Fill throws.
            ' The exception then reaches the outer Catch.
            Try
                da.Fill(ds)
            Finally
                cnx.CerrarConexion(_Conn)
                da.Dispose()
            End Try
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "comu_descripcion"
                cbo.ValueMember = "comu_regprocom"
            End If

            ' With no rows, the box is unbound, so the placeholder is added as a plain item. With
            ' rows, it is added as a new first row of the bound table, which the box then shows.
            ' That row's other columns keep their column defaults, so its value is usually DBNull.
            If AgregaVacio Then
                If cbo.DataSource Is Nothing Then
                    cbo.Items.Insert(0, "-- vacio --")
                Else
                    Dim filaVacia As DataRow = ds.Tables(0).NewRow()
                    filaVacia("comu_descripcion") = "-- vacio --"
                    ds.Tables(0).Rows.InsertAt(filaVacia, 0)
                End If
            End If


        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' The same flow as the ds overload of Llenar_cboCONARA, except that each item's value is the
    ''' COMU_ID column.
    ''' </summary>
    Public Sub Llenar_cboComunaWForms(ByRef cbo As Windows.Forms.ComboBox, _
                                                   ByRef ds As DataSet, _
                                                   Optional ByVal AgregaVacio As Boolean = False)

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ds.Clear()

            Dim cnx As New Conection.Conexion
            Dim da As System.Data.OleDb.OleDbDataAdapter

            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion
            da = New OleDb.OleDbDataAdapter("admi_Buscar_Comunas @Buscar='" & _BBuscarTXT & "', @Orden='" & _BOrden & "', @Forma='" & _BForma & "'", _Conn)

            Try
                da.Fill(ds)
            Finally
                cnx.CerrarConexion(_Conn)
                da.Dispose()
            End Try
            If ds.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "comu_descripcion"
                cbo.ValueMember = "COMU_ID"
            End If

            ' The placeholder follows the same rule as in Llenar_cboCONARA: a plain item when the
            ' box is unbound, otherwise a new first row with only the description set.
            If AgregaVacio Then
                If cbo.DataSource Is Nothing Then
                    cbo.Items.Insert(0, "-- vacio --")
                Else
                    Dim filaVacia As DataRow = ds.Tables(0).NewRow()
                    filaVacia("comu_descripcion") = "-- vacio --"
                    ds.Tables(0).Rows.InsertAt(filaVacia, 0)
                End If
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Fills a RadDropDownList from the unfiltered commune query through dsDataSet. The result does
    ''' not depend on the keys this instance holds.
    ''' </summary>
    Public Sub LLenar_ComboBox_V2(ByRef cbo As Telerik.Web.UI.RadDropDownList, Optional ByVal Vigencia As String = "", Optional ByVal AgregaVacio As Boolean = False)

        Try

            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsDataSet.Clear()

            Dim cnx As New Conection.Conexion
            Dim da As System.Data.OleDb.OleDbDataAdapter

            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion
            da = New OleDb.OleDbDataAdapter("admi_Buscar_Comunas @Buscar='" & _BBuscarTXT & "', @Orden='" & _BOrden & "', @Forma='" & _BForma & "'", _Conn)

            Try
                da.Fill(dsDataSet)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
            ' DataBind runs only when rows came back. With none, the list stays empty apart from
            ' the optional placeholder.
            If dsDataSet.Tables(0).Rows.Count > 0 Then
                cbo.DataSource = dsDataSet.Tables(0)
                cbo.DataTextField = "comu_descripcion"
                cbo.DataValueField = "COMU_ID"
                cbo.DataBind()
            End If
        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbNewLine & ex.Message
        Finally
            ' The placeholder is added in Finally, after any DataBind. It therefore stays at index
            ' 0, and it is added even when loading failed, so the list can hold only "Ninguno".
            If AgregaVacio Then
                cbo.Items.Insert(0, New Telerik.Web.UI.DropDownListItem("Ninguno"))
            End If
        End Try
    End Sub

End Class
