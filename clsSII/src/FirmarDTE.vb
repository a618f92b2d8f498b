' Fetches through a stored procedure the documents waiting to be signed in a given state and loads
' them into the public dsFirmarDTE dataset. Callers set strConexion and Estado_Doctos before
' calling Proceso_Firmar_Documentos.
Imports System.Data.OleDb
Imports System.Data
Imports Conection.Conexion
Imports clsDTOs
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates

Public Class FirmarDTE


    Private _Estado As Integer
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing
    Public dsFirmarDTE As New DataSet

    Public Sub New()
    End Sub

    Public Property strConexion() As String
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
        Get
            Return _strConexion
        End Get
    End Property

    Public Property Estado_Doctos() As Integer
        Set(ByVal Value As Integer)
            _Estado = Value
        End Set
        Get
            Return _Estado
        End Get
    End Property

    Public Sub Proceso_Firmar_Documentos()

        dsFirmarDTE.Clear()

        Try
            Dim objConn As New Conection.Conexion

            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion

            Dim da As OleDbDataAdapter  ' Registrar la fecha del documento.
            ' The state is concatenated as the procedure argument; for example, Estado_Doctos 2
            ' gives "Fact_Buscar_Documentos_por_Firmar @Estado=2".
            da = New OleDbDataAdapter("Fact_Buscar_Documentos_por_Firmar @Estado=" & _Estado, _Conn)
            dsFirmarDTE.Clear()

            da.Fill(dsFirmarDTE)

            Dim r As System.Data.DataRow


            ' Only the first result table is read.
            For Each r In dsFirmarDTE.Tables(0).Rows

            Next


            objConn.CerrarConexion(_Conn)
            da.Dispose()
            dsFirmarDTE.Dispose()

        Catch ex As Exception
            ' If an error occurs after the connection opened, it is closed before the message is
            ' rethrown.
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try


    End Sub



End Class
