' Looks up, lists, saves and deletes countries through stored procedures, and binds the country
' list to a web DropDownList or a Windows Forms ComboBox. Buscar reads one country by IDPais into
' Descripcion and CodigoAduna. BuscarMasivo fills dsDataset with a list shaped by Orden, Forma and
' BuscarTXT, and the combo fillers reset those three to "A", "A" and "" before loading. Grabar and
' Eliminar use typed command parameters, and treat the output @STR_ERROR as success only when it
' reads "OK". Outcomes are reported through Existe and msgError instead of exceptions.
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Public Class Paises
#Region "Variables de la Clase"
    Private _IDPais As String = Nothing
    Private _Descripcion As String = Nothing
    Private _CodAduana As Integer = 0
    'Buscar
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    ''' <summary>
    ''' True when the last completed search returned at least one row. It keeps its earlier value if
    ''' a search throws, or if Buscar exits because IDPais is empty.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing

    Private _Conn As OleDb.OleDbConnection = Nothing

    ''' <summary>
    ''' Fill appends to the existing table, and Dispose does not empty it, so Buscar and
    ''' BuscarMasivo clear it before each search.
    ''' </summary>
    Public dsDataset As New DataSet
#End Region

#Region "Properties"
    Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
    End Property
    ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property

    Property IDPais() As String
        Get
            Return _IDPais
        End Get
        Set(ByVal Value As String)
            _IDPais = Value
        End Set
    End Property
    Property Descripcion() As String
        Get
            Return _Descripcion
        End Get
        Set(ByVal Value As String)
            _Descripcion = Value
        End Set
    End Property

    Property Orden() As String
        Get
            Return _BOrden
        End Get
        Set(ByVal Value As String)
            _BOrden = Value
        End Set
    End Property

    Property CodigoAduna() As Integer
        Get
            Return _CodAduana
        End Get
        Set(ByVal Value As Integer)
            _CodAduana = Value
        End Set
    End Property
    Property Forma() As String
        Get
            Return _BForma
        End Get
        Set(ByVal Value As String)
            _BForma = Value
        End Set
    End Property
    Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property
#End Region

#Region "Métodos de Busqueda"
    ''' <summary>
    ''' Loads one country by IDPais. When a row is found it copies the description and customs code
    ''' and sets Existe. With no row it blanks Descripcion but leaves CodigoAduna as it was.
    ''' </summary>
    Public Sub Buscar()
        Dim daPais As OleDb.OleDbDataAdapter
        Dim _cnx As Conection.Conexion = Nothing

        _Error = ""

        ' In Visual Basic, Nothing = "" is True, so an IDPais that was never set also stops here
        ' before any database call.
        If _IDPais = "" Then
            _Error = "Debe ingresar código del País."
            Exit Sub
        End If

        Try
            _cnx = New Conection.Conexion
            _cnx.Str_Conexion = _strConexion
            _Conn = _cnx.AbrirConexion

            daPais = New OleDb.OleDbDataAdapter("admi_Buscar_Paises  @IdPais='" & Replace(_IDPais, "'", "''") & "'", _Conn)
            dsDataset.Clear()
            daPais.Fill(dsDataset)

            If dsDataset.Tables(0).Rows.Count > 0 Then
                ' Item returns an Object that is converted implicitly. A DBNull column fails the
                ' conversion and goes to the Catch, leaving Existe unchanged.
                _Descripcion = dsDataset.Tables(0).Rows(0).Item("PAIS_DESCRIPCION")
                _CodAduana = dsDataset.Tables(0).Rows(0).Item("PAIS_CODADUANA")
                _Existe = True
            Else
                _Descripcion = ""
                _Existe = False
            End If

            daPais.Dispose()
            dsDataset.Dispose()

        Catch ex As Exception
            _Error = ex.Message
        Finally
            ' _cnx is Nothing only when creating it failed, and then there is nothing to close.
            If _cnx IsNot Nothing Then _cnx.CerrarConexion(_Conn)
        End Try
    End Sub

    Public Sub BuscarMasivo()
        Dim daPais As OleDb.OleDbDataAdapter
        Dim _cnx As Conection.Conexion = Nothing

        _Error = ""
        Try
            _cnx = New Conection.Conexion
            _cnx.Str_Conexion = _strConexion
            _Conn = _cnx.AbrirConexion
            daPais = New OleDb.OleDbDataAdapter("admi_Buscar_Paises  @IdPais='', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "', @Buscar='" & Replace(_BBuscarTXT, "'", "''") & "'", _Conn)
            dsDataset.Clear()
            daPais.Fill(dsDataset)

            If dsDataset.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            daPais.Dispose()
            dsDataset.Dispose()

        Catch ex As Exception
            _Error = ex.Message
        Finally
            If _cnx IsNot Nothing Then _cnx.CerrarConexion(_Conn)
        End Try
    End Sub
#End Region

#Region "Validar Datos"
    ''' <summary>
    ''' Collects every missing-field message, each on its own line, instead of stopping at the first
    ''' one. With both fields empty, msgError holds two lines. Returns True only when no message was
    ''' added.
    ''' </summary>
    Private Function Validar_Datos() As Boolean
        _Error = ""

        If _IDPais = "" Then
            _Error &= "- Debe ingresar el Código del País." & vbCrLf
        End If

        If _Descripcion = "" Then
            _Error &= "- Debe ingresar la Descripción del País" & vbCrLf
        End If

        If _Error = "" Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Métodos de Acción"
    ''' <summary>
    ''' If validation fails, msgError keeps the validation list and nothing is sent. Validar_Datos
    ''' resets _Error to "", so a successful save leaves msgError empty.
    ''' </summary>
    Public Sub Grabar()
        If Validar_Datos() Then
            Try
                Dim Conexion As New Conection.Conexion
                Dim comando As New OleDb.OleDbCommand

                Conexion.Str_Conexion = _strConexion
                comando.Connection = Conexion.AbrirConexion
                '*** Revisar si existe la conexión antes de Grabar
                If Conexion.Conexion_Exitosa Then
                    Try
                        comando.CommandType = CommandType.StoredProcedure
                        comando.CommandText = "admi_Actualiza_Pais"

                        ' Parameters are sent by position to the stored procedure, so their order
                        ' must match its signature. The code is limited to 2 characters and the
                        ' description to 35.
                        comando.Parameters.Add("@Id_Codigo", OleDb.OleDbType.VarChar, 2).Value = _IDPais
                        comando.Parameters.Add("@Descripcion", OleDb.OleDbType.VarChar, 35).Value = _Descripcion
                        comando.Parameters.Add("@CodAduana", OleDb.OleDbType.VarChar, 35).Value = _CodAduana
                        ' This method always sends "N" for @Region, @Estado and @Provincia.
                        comando.Parameters.Add("@Region", OleDb.OleDbType.Char, 1).Value = "N"
                        comando.Parameters.Add("@Estado", OleDb.OleDbType.Char, 1).Value = "N"
                        comando.Parameters.Add("@Provincia", OleDb.OleDbType.Char, 1).Value = "N"

                        ' The procedure writes its status here, and anything other than "OK"
                        ' becomes msgError.
                        comando.Parameters.Add("@STR_ERROR", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                        comando.ExecuteNonQuery()
                        If comando.Parameters("@STR_ERROR").Value <> "OK" Then
                            _Error = comando.Parameters("@STR_ERROR").Value
                        End If

                    Catch ex As Exception
                        _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message
                    Finally
                        ' The opened connection is kept only in comando.Connection, so that is
                        ' what gets closed, including after a failed execute.
                        Conexion.CerrarConexion(comando.Connection)
                        comando.Dispose()
                    End Try
                Else
                    _Error = Conexion.getError
                End If

            Catch ex As Exception
                ' Catches failures from before the inner Try, such as creating the connection
                ' object.
                _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes the country with this IDPais, using the same empty-code guard as Buscar.
    ''' </summary>
    Public Sub Eliminar()
        _Error = ""
        If _IDPais = "" Then
            _Error = "Debe ingresar código del País."
            Exit Sub
        End If

        Dim Conexion As New Conection.Conexion
        Dim comando As New OleDb.OleDbCommand
        Try

            Conexion.Str_Conexion = _strConexion
            comando.Connection = Conexion.AbrirConexion

            ' If the connection fails, no command runs and msgError holds the connection error.
            If Conexion.Conexion_Exitosa Then
                comando.CommandType = CommandType.StoredProcedure
                comando.CommandText = "admi_Elimina_Pais"

                comando.Parameters.Add("@Id_Codigo", OleDb.OleDbType.VarChar, 2).Value = _IDPais
                comando.Parameters.Add("@STR_ERROR", OleDb.OleDbType.VarChar, 255).Direction = ParameterDirection.Output

                comando.ExecuteNonQuery()
                If comando.Parameters("@STR_ERROR").Value <> "OK" Then
                    _Error = comando.Parameters("@STR_ERROR").Value
                End If
            Else
                _Error = Conexion.getError
            End If
        Catch ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema." & vbCrLf & ex.Message
        Finally
            Conexion.CerrarConexion(comando.Connection)
            comando.Dispose()
        End Try
    End Sub

#End Region

#Region "Metodos para carga del DropDownList"
    ''' <summary>
    ''' Resets the search filters so the full list loads, then binds the description as the text and
    ''' PAIS_ID_PAIS as the value. Exceptions are swallowed here, and any error from BuscarMasivo
    ''' stays in msgError.
    ''' </summary>
    Public Sub Llenar_cboPais(ByRef cbo As Web.UI.WebControls.DropDownList)
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            BuscarMasivo()
            cbo.DataSource = dsDataset.Tables(0)
            cbo.DataTextField = "PAIS_DESCRIPCION"
            cbo.DataValueField = "PAIS_ID_PAIS"
            cbo.DataBind()
        Catch ex As Exception

        Finally
            ' Inserted in Finally, after DataBind, so the bound items do not replace it. The list
            ' gets this placeholder at index 0 even when loading fails.
            cbo.Items.Insert(0, "-- vacio --")
            cbo.Items(0).Value = 0
        End Try
    End Sub

    '** ComboBox de Windows Forms **'
    Public Sub Llenar_cboPaisWForms(ByRef cbo As ComboBox, Optional AgregaVacio As Boolean = False)
        ' Fills a ComboBox from the shared dsDataset. Because of this, the blank row added for
        ' AgregaVacio also stays in dsDataset afterwards.
        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            ' The DataSource must be cleared before Items.Clear, because Windows Forms does not
            ' allow changes to Items while a data source is bound.
            cbo.DataSource = Nothing
            cbo.Items.Clear()
            dsDataset.Clear()

            BuscarMasivo()
            ' Binds only when rows exist. The blank row is inserted into the table itself at
            ' position 0, so it appears first in the combo.
            If dsDataset.Tables(0).Rows.Count > 0 Then
                If AgregaVacio Then
                    Dim drVacio As DataRow = dsDataset.Tables(0).NewRow
                    drVacio("PAIS_DESCRIPCION") = " "
                    drVacio("PAIS_ID_PAIS") = ""
                    dsDataset.Tables(0).Rows.InsertAt(drVacio, 0)
                End If
                cbo.DataSource = dsDataset.Tables(0)
                cbo.DisplayMember = "PAIS_DESCRIPCION"
                cbo.ValueMember = "PAIS_ID_PAIS"
            End If

            ' When nothing was bound, the blank choice is added straight to Items, so the caller
            ' still gets an empty option.
            If AgregaVacio AndAlso cbo.DataSource Is Nothing Then
                cbo.Items.Insert(0, " ")
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Fills the caller's ds instead of dsDataset, so the caller keeps the table the combo is bound
    ''' to. The placeholder text here is "-- vacio --".
    ''' </summary>
    Public Sub Llenar_cboPaisWForms(ByRef cbo As ComboBox, ByRef ds As DataSet, Optional AgregaVacio As Boolean = False)
        Dim daDatos As OleDb.OleDbDataAdapter
        Dim _cnx As Conection.Conexion = Nothing

        Try
            _BOrden = "A"
            _BForma = "A"
            _BBuscarTXT = ""

            cbo.DataSource = Nothing
            cbo.Items.Clear()
            ' Emptying ds first stops Fill from appending to a previously loaded list.
            ds.Clear()

            _cnx = New Conection.Conexion
            _cnx.Str_Conexion = _strConexion
            _Conn = _cnx.AbrirConexion

            ' The query uses the fixed default filter values set just above.
            daDatos = New OleDb.OleDbDataAdapter("admi_Buscar_Paises  @IdPais='', @Orden='" & _BOrden & "', @Forma='" & _BForma & "', @Buscar='" & _BBuscarTXT & "'", _Conn)
            daDatos.Fill(ds)

            If ds.Tables(0).Rows.Count > 0 Then
                If AgregaVacio Then
                    Dim drVacio As DataRow = ds.Tables(0).NewRow
                    drVacio("PAIS_DESCRIPCION") = "-- vacio --"
                    drVacio("PAIS_ID_PAIS") = ""
                    ds.Tables(0).Rows.InsertAt(drVacio, 0)
                End If
                cbo.DataSource = ds.Tables(0)
                cbo.DisplayMember = "PAIS_DESCRIPCION"
                cbo.ValueMember = "PAIS_ID_PAIS"
            End If

            If AgregaVacio AndAlso cbo.DataSource Is Nothing Then
                cbo.Items.Insert(0, "-- vacio --")
            End If

        Catch ex As Exception
            _Error = "Error al llenar ComboBox." & vbCrLf & ex.Message
        Finally
            If _cnx IsNot Nothing Then _cnx.CerrarConexion(_Conn)
        End Try
    End Sub
#End Region

End Class
