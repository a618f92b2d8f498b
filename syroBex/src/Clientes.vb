' Looks up and saves customer records, and fills Windows Forms combo boxes, by calling stored
' procedures over OLE DB. Clientes calls the Fact_ and admi_ procedures, ClientesEvretix the
' EVRETIX_ ones, and Club runs one CLUB_ query. Callers set strConexion first, then set RUT or
' BuscarTXT and call a search; afterwards Existe and the public DataSet hold the result. Each
' search and fill method opens a connection through Conexion, keeps it in the _Conn field and
' closes it in a Finally block. Failures reach callers as plain Exception objects that carry only
' the original message.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Conection

''' <summary>
''' Holds the search inputs, the connection string and the result of the last search; each search
''' that completes replaces the rows of dsClientes and resets Existe.
''' </summary>
Public Class Clientes

    ''' <summary>
    ''' Text matched by BuscarMasivo; its single quotes are doubled before it goes into the command
    ''' text.
    ''' </summary>
    Private _BBuscarTXT As String = ""
    Private _Rut As Long
    ''' <summary>
    ''' Set only after a fill completes, so a search that throws leaves the value from the previous
    ''' call.
    ''' </summary>
    Private _Existe As Boolean = False
    ''' <summary>
    ''' Must be set before any data method runs; it is handed to Conexion on each call rather than
    ''' kept as an open connection.
    ''' </summary>
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Overwritten by every search and fill method and closed in that method's Finally block, so it
    ''' refers to a live connection only during a call.
    ''' </summary>
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Public so callers can read Tables(0) after Buscar or BuscarMasivo; both clear it before
    ''' filling, so rows do not accumulate across searches.
    ''' </summary>
    Public dsClientes As New DataSet

    ''' <summary>
    ''' Buscar treats zero as not entered and rejects it.
    ''' </summary>
    Public Property RUT() As Long
        Get
            Return _Rut
        End Get
        Set(value As Long)
            _Rut = value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    Public Property BuscarTXT() As String
        Get
            Return (_BBuscarTXT)
        End Get
        Set(ByVal Value As String)

            _BBuscarTXT = Value

        End Set
    End Property

    ''' <summary>
    ''' Looks up one customer by RUT through Fact_Buscar_Cliente and sets Existe according to
    ''' whether any row came back. The connection opens before the RUT check, so a RUT of 0 still
    ''' opens and closes a connection. It also throws before dsClientes is cleared, which leaves the
    ''' previous search's rows and Existe in place.
    ''' </summary>
    Public Sub Buscar()
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion
            Try
                If _Rut = 0 Then
                    Throw New Exception("- Ingresar el R.U.T. de la Cliente." & vbCrLf)
                End If
                ' The RUT is appended as a number: 12345678 gives the command text
                ' Fact_Buscar_Cliente  @RutCLiente=12345678, which is run as the select command.
                Dim Adapter As New OleDbDataAdapter("Fact_Buscar_Cliente  @RutCLiente=" & _Rut, _Conn)
                dsClientes.Clear()
                Adapter.Fill(dsClientes)
                ' Tables(0) is read straight after Fill, so the procedure must return a result
                ' set; one or more rows make Existe True.
                If dsClientes.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                Adapter.Dispose()
                dsClientes.Dispose()
            Catch ex As Exception
                ' Rewrapping keeps only the message, and the outer handler wraps it again, so
                ' callers get a plain Exception whose text is unchanged.
                Throw New Exception(ex.Message)
            Finally
                ' Runs whether the fill succeeds or throws, so the connection opened above is
                ' closed on every path.
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves a customer by serializing the dto to text and passing it, as one quoted argument, to
    ''' Fact_Actualiza_ClientesPOS through Conexion.Execute, which receives the connection string
    ''' rather than an opened connection.
    ''' </summary>
    Public Sub Grabar(ByVal dto As dtoClientes)
        Try
            Try
                Dim cnx As New Conexion
                Dim ssql As String = Serializar.SerializeObjeto(dto)
                ' Single quotes inside the serialized text are doubled before the text is wrapped
                ' in quotes, so O'Neil becomes O''Neil and the literal stays a single argument.
                cnx.Execute("Fact_Actualiza_ClientesPOS ", "'" & Replace(ssql, "'", "''") & "'", _strConexion)
                ' Execute reports failure through getError instead of throwing, so a non-empty
                ' message is turned into an exception here.
                If cnx.getError <> "" Then
                    Throw New Exception(cnx.getError)
                End If
            Catch ex As Exception
                ' Every failure, including the getError case, gets this fixed prefix with an HTML
                ' line break before the original message.
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub BuscarMasivo()
        dsClientes.Clear()
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion()
            Try
                ' Quotes are doubled so the text stays inside the literal: a search for D'Ang
                ' sends @RazSocial='D''Ang', and an empty BuscarTXT sends @RazSocial=''.
                Dim AdpClientes As New OleDbDataAdapter("Fact_Buscar_Cliente @RazSocial='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
                dsClientes.Clear()
                AdpClientes.Fill(dsClientes)
                If dsClientes.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                AdpClientes.Dispose()
                dsClientes.Dispose()
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Loads admi_Buscar_Ciudades into the caller's DataSet and binds its first table to a grid
    ''' combo column, showing CIUD_DESCRIPCION and storing CIUD_ID_CIUDAD. The column is bound to
    ''' the caller's table itself, so later changes to that table show in the column.
    ''' </summary>
    Public Sub Llenar_cboCiudad_grdcbo(ByRef cbo As DataGridViewComboBoxColumn, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                ' Unbinding first leaves the column unbound if the fill below fails.
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("admi_Buscar_Ciudades", _Conn)
                Adapter.Fill(ds)
                ' The blank choice is appended after the fill, so it shows last with id 0: five
                ' cities from the procedure give six rows, the blank one at the end. Both column
                ' names must exist in the returned table, or the assignment throws.
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("CIUD_DESCRIPCION") = "-- vacio --"
                    fila("CIUD_ID_CIUDAD") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                ' With no rows and no blank choice, the column stays unbound and empty instead of
                ' being bound to an empty table.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "CIUD_DESCRIPCION"
                    cbo.ValueMember = "CIUD_ID_CIUDAD"
                End If
            Catch ex As Exception
                ' Errors get this prefix once; the outer handler passes the message on unchanged.
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the city version, reading admi_Buscar_Comunas and binding COMU_DESCRIPCION for
    ''' display and COMU_ID_COMBO as the value.
    ''' </summary>
    Public Sub Llenar_cboComuna_grdcbo(ByRef cbo As DataGridViewComboBoxColumn, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("admi_Buscar_Comunas", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("COMU_DESCRIPCION") = "-- vacio --"
                    fila("COMU_ID_COMBO") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "COMU_DESCRIPCION"
                    cbo.ValueMember = "COMU_ID_COMBO"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same as Llenar_cboComuna_grdcbo, but for a plain ComboBox.
    ''' </summary>
    Public Sub Llenar_cboComuna_cbo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                ' A ComboBox does not allow Items.Clear while DataSource is set, so the source is
                ' removed first.
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("admi_Buscar_Comunas", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("COMU_DESCRIPCION") = "-- vacio --"
                    fila("COMU_ID_COMBO") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "COMU_DESCRIPCION"
                    cbo.ValueMember = "COMU_ID_COMBO"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Plain ComboBox counterpart of Llenar_cboCiudad_grdcbo, with the same blank-row and
    ''' empty-result handling.
    ''' </summary>
    Public Sub Llenar_cboCiudad_cbo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("admi_Buscar_Ciudades", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("CIUD_DESCRIPCION") = "-- vacio --"
                    fila("CIUD_ID_CIUDAD") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "CIUD_DESCRIPCION"
                    cbo.ValueMember = "CIUD_ID_CIUDAD"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Fills a ComboBox with the rows of Fact_Buscar_Vendedor, showing VEND_NOMBRE and storing
    ''' VEND_ID_CODIGO; the optional blank choice has code 0 and is added last.
    ''' </summary>
    Public Sub Llenar_cboVendedor_cbo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("Fact_Buscar_Vendedor", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("VEND_NOMBRE") = "-- vacio --"
                    fila("VEND_ID_CODIGO") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "VEND_NOMBRE"
                    cbo.ValueMember = "VEND_ID_CODIGO"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class

''' <summary>
''' Same operations as Clientes, run against the EVRETIX_ procedures. Each instance works with the
''' one database named by strConexion.
''' </summary>
Public Class ClientesEvretix

    Private _Rut As Long
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    ''' <summary>
    ''' Filled by Buscar and BuscarMasivo and cleared by them in the same way as in Clientes.
    ''' </summary>
    Public dsClientes As New DataSet

    Public Property RUT() As Long
        Get
            Return _Rut
        End Get
        Set(value As Long)
            _Rut = value
        End Set
    End Property

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' Same flow as Clientes.Buscar against EVRETIX_Buscar_Cliente_POS; a RUT of 0 throws after the
    ''' connection opens and before dsClientes is cleared.
    ''' </summary>
    Public Sub Buscar()
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion
            Try
                If _Rut = 0 Then
                    Throw New Exception("- Ingresar el R.U.T. de la Cliente." & vbCrLf)
                End If
                Dim Adapter As New OleDbDataAdapter("EVRETIX_Buscar_Cliente_POS  @RutCLiente=" & _Rut, _Conn)
                dsClientes.Clear()
                Adapter.Fill(dsClientes)
                If dsClientes.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                Adapter.Dispose()
                dsClientes.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Serializes the dto and passes it, with quotes doubled, to EVRETIX_Actualiza_ClientesPOS;
    ''' getError is checked as in Clientes.Grabar.
    ''' </summary>
    Public Sub Grabar(ByVal dto As dtoClientesEvretix)
        Try
            Try
                Dim cnx As New Conexion
                Dim ssql As String = Serializar.SerializeObjeto(dto)
                cnx.Execute("EVRETIX_Actualiza_ClientesPOS ", "'" & Replace(ssql, "'", "''") & "'", _strConexion)
                If cnx.getError <> "" Then
                    Throw New Exception(cnx.getError)
                End If
            Catch ex As Exception
                Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Declared here beside BuscarMasivo, its only reader in this class.
    ''' </summary>
    Private _BBuscarTXT As String = ""
    Public Property BuscarTXT() As String
        Get
            Return (_BBuscarTXT)
        End Get
        Set(ByVal Value As String)

            _BBuscarTXT = Value

        End Set
    End Property
    Public Sub BuscarMasivo()
        dsClientes.Clear()
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = _strConexion
            _Conn = cnx.AbrirConexion()
            Try
                Dim AdpClientes As New OleDbDataAdapter("EVRETIX_Buscar_Cliente_POS @RazSocial='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
                dsClientes.Clear()
                AdpClientes.Fill(dsClientes)
                If dsClientes.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                AdpClientes.Dispose()
                dsClientes.Dispose()
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as Clientes.Llenar_cboCiudad_grdcbo, read from EVRETIX_Buscar_Ciudades. The
    ''' column names must be the same in both databases.
    ''' </summary>
    Public Sub Llenar_cboCiudad_grdcbo(ByRef cbo As DataGridViewComboBoxColumn, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("EVRETIX_Buscar_Ciudades", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("CIUD_DESCRIPCION") = "-- vacio --"
                    fila("CIUD_ID_CIUDAD") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "CIUD_DESCRIPCION"
                    cbo.ValueMember = "CIUD_ID_CIUDAD"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Grid column fill from EVRETIX_Buscar_Comunas; the blank row relies on the procedure
    ''' returning COMU_DESCRIPCION and COMU_ID_COMBO.
    ''' </summary>
    Public Sub Llenar_cboComuna_grdcbo(ByRef cbo As DataGridViewComboBoxColumn, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("EVRETIX_Buscar_Comunas", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("COMU_DESCRIPCION") = "-- vacio --"
                    fila("COMU_ID_COMBO") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "COMU_DESCRIPCION"
                    cbo.ValueMember = "COMU_ID_COMBO"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Plain ComboBox form of the fill above, unbinding before Items.Clear for the same reason as
    ''' in Clientes.
    ''' </summary>
    Public Sub Llenar_cboComuna_cbo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("EVRETIX_Buscar_Comunas", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("COMU_DESCRIPCION") = "-- vacio --"
                    fila("COMU_ID_COMBO") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "COMU_DESCRIPCION"
                    cbo.ValueMember = "COMU_ID_COMBO"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Plain ComboBox form of the city fill, reading EVRETIX_Buscar_Ciudades and binding
    ''' CIUD_DESCRIPCION and CIUD_ID_CIUDAD.
    ''' </summary>
    Public Sub Llenar_cboCiudad_cbo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("EVRETIX_Buscar_Ciudades", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("CIUD_DESCRIPCION") = "-- vacio --"
                    fila("CIUD_ID_CIUDAD") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "CIUD_DESCRIPCION"
                    cbo.ValueMember = "CIUD_ID_CIUDAD"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The blank row again needs VEND_NOMBRE and VEND_ID_CODIGO in what
    ''' EVRETIX_Buscar_Vendedor_POS returns.
    ''' </summary>
    Public Sub Llenar_cboVendedor_cbo(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional ByVal AgregaVacio As Boolean = False)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion()
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ds.Clear()
                Dim Adapter As New OleDbDataAdapter("EVRETIX_Buscar_Vendedor_POS", _Conn)
                Adapter.Fill(ds)
                If AgregaVacio = True Then
                    Dim fila = ds.Tables(0).NewRow()
                    fila("VEND_NOMBRE") = "-- vacio --"
                    fila("VEND_ID_CODIGO") = 0
                    ds.Tables(0).Rows.Add(fila)
                End If
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "VEND_NOMBRE"
                    cbo.ValueMember = "VEND_ID_CODIGO"
                End If
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class

''' <summary>
''' Runs one parameterized query per call and keeps its result in dsClub, setting Existe from the
''' row count as the customer searches do.
''' </summary>
Public Class Club
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsClub As New DataSet

    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(value As String)
            _strConexion = value
        End Set
    End Property

    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property

    ''' <summary>
    ''' The dates and RUT arrive as strings and go to the procedure unconverted; a Nothing argument
    ''' is sent as an empty string instead of failing.
    ''' </summary>
    Public Sub BuscarBoletasCliente(ByVal FchInicio As String, ByVal FchFinal As String, ByVal rut As String)
        Try
            Dim cnx As New Conexion
            cnx.Str_Conexion = strConexion
            _Conn = cnx.AbrirConexion
            Try
                ' OLE DB binds ? placeholders by position, not by the @ names, so the three
                ' AddWithValue calls below must stay in this order: start date, end date, RUT.
                Dim Adapter As New OleDbDataAdapter("EXEC CLUB_Buscar_Consulta_BoletasClientesPOS  @FchInicio = ?, @FchFinal = ?, @rut = ?", _Conn)
                Adapter.SelectCommand.Parameters.AddWithValue("@FchInicio", If(FchInicio, String.Empty))
                Adapter.SelectCommand.Parameters.AddWithValue("@FchFinal", If(FchFinal, String.Empty))
                Adapter.SelectCommand.Parameters.AddWithValue("@rut", If(rut, String.Empty))
                dsClub.Clear()
                Adapter.Fill(dsClub)
                ' One or more rows make Existe True; an exception before this point leaves Existe
                ' at the previous call's value.
                If dsClub.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                Adapter.Dispose()
                dsClub.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                ' Closes the connection whether the query succeeds or throws.
                cnx.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
