Imports System.Data.OleDb
Imports System.Windows.Forms

''' <summary>
''' Banks of the POS database (the table DescargarTablas.Actualiza_Bancos fills): one bank by
''' IDBanco, or the whole list for a ComboBox. Columns BAN_ID_BANCO and BAN_DESCRIPCION, as in the
''' cash register's result sets.
''' </summary>
Public Class Banco
    ''' <summary>
    ''' Banco looks up one bank through POS_Buscar_Banco and fills ComboBoxes from
    ''' POS_Buscar_Bancos. Each method builds a Conexion from strConexion, so set strConexion first.
    ''' Each method overwrites _Conn with a new connection and closes it in Finally. Buscar and
    ''' Llenar_cboBanco share dsBanco, so filling the combo replaces the last search's rows.
    ''' </summary>
    Private _IDBanco As String = ""
    Private _DescBanco As String = ""
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    Public dsBanco As New DataSet

    Public Property IDBanco() As String
        Get
            Return _IDBanco
        End Get
        Set(ByVal value As String)
            _IDBanco = value
        End Set
    End Property

    Public ReadOnly Property DescBanco() As String
        Get
            Return _DescBanco
        End Get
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

    Public Sub Buscar()
        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try
                Dim da As New OleDbDataAdapter("POS_Buscar_Banco @IDBanco=?", _Conn)
                ' OLE DB binds the ? by position, and If turns a Nothing IDBanco into an empty
                ' string so the marker always gets a value.
                da.SelectCommand.Parameters.AddWithValue("@IDBanco", If(_IDBanco, ""))
                ' Fill adds to existing tables, so clearing keeps the previous bank's rows from
                ' staying next to the new ones.
                dsBanco.Clear()
                da.Fill(dsBanco)
                ' DescBanco and Existe come only from the first row of the first result set, and
                ' both are reset when no row returns.
                If dsBanco.Tables(0).Rows.Count > 0 Then
                    _DescBanco = dsBanco.Tables(0).Rows(0).Item("BAN_DESCRIPCION").ToString
                    _Existe = True
                Else
                    _DescBanco = ""
                    _Existe = False
                End If
                da.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                Cn.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub Llenar_cboBanco(ByRef cbo As ComboBox)
        ' Because dsBanco goes in ByRef, the combo binds to the same DataSet that Buscar fills,
        ' and a later Buscar clears the bound list.
        Llenar_cboBancoWINF(cbo, dsBanco)
    End Sub

    Public Sub Llenar_cboBancoWINF(ByRef cbo As ComboBox, ByRef ds As DataSet)
        Try
            Dim Cn As New Conection.Conexion
            Cn.Str_Conexion = strConexion
            _Conn = Cn.AbrirConexion
            Try
                cbo.DataSource = Nothing
                cbo.Items.Clear()
                ' ds is ByRef, so a Nothing argument is replaced and the new DataSet reaches the
                ' caller.
                If ds Is Nothing Then ds = New DataSet
                ds.Clear()
                Dim da As New OleDbDataAdapter("POS_Buscar_Bancos", _Conn)
                da.Fill(ds)
                ' With no banks the combo stays unbound and empty.
                If ds.Tables(0).Rows.Count > 0 Then
                    cbo.DataSource = ds.Tables(0)
                    cbo.DisplayMember = "BAN_DESCRIPCION"
                    cbo.ValueMember = "BAN_ID_BANCO"
                End If
                da.Dispose()
            Catch ex As Exception
                Throw New Exception("Error al llenar ComboBox." & vbCrLf & ex.Message)
            Finally
                Cn.CerrarConexion(_Conn)
            End Try
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
