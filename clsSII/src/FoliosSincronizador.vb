' Requests folio authorization data for a document type from the Fact_Solicita_CAF procedure and
' copies the first returned row into a SincronizarFolios object exposed as CAF. Existe reports
' whether a row came back. Callers set strConexion, TpoDocto and Cantidad before calling
' SolicitaFolio.
Imports System.Data
Imports System.Data.OleDb
Imports Conection
Imports clsDTOs

Public Class FoliosSincronizador
    Private _CAF As New clsDTOs.SincronizarFolios
    Private _TpoDocto As Integer = 0
    Private _Existe As Boolean = False
    Private _Cantidad As Integer = 0

    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

    Property CAF() As clsDTOs.SincronizarFolios
        Set(ByVal Value As clsDTOs.SincronizarFolios)
            _CAF = Value
        End Set
        Get
            Return _CAF
        End Get
    End Property

    Property Existe() As Boolean
        Set(ByVal Value As Boolean)
            _Existe = Value
        End Set
        Get
            Return _Existe
        End Get
    End Property

    Public Property strConexion() As String
        Set(ByVal Value As String)
            _strConexion = Value
        End Set
        Get
            Return _strConexion
        End Get
    End Property

    Public Property TpoDocto() As Integer
        Set(ByVal Value As Integer)
            _TpoDocto = Value
        End Set
        Get
            Return _TpoDocto
        End Get
    End Property

    Public Property Cantidad() As Integer
        Set(ByVal Value As Integer)
            _Cantidad = Value
        End Set
        Get
            Return _Cantidad
        End Get
    End Property

    ''' <summary>
    ''' Each call replaces CAF with a fresh object, so values from an earlier call never remain.
    ''' When no row is returned, CAF stays that empty object and Existe is False, so callers should
    ''' check Existe first.
    ''' </summary>
    Public Sub SolicitaFolio()
        _CAF = New clsDTOs.SincronizarFolios
        Try

            Dim objConn As New Conection.Conexion
            objConn.Str_Conexion = _strConexion
            _Conn = objConn.AbrirConexion


            Dim myDs As New System.Data.DataSet

            ' OBTIENE EL FOLIO DE PARTIDA 

            Dim da As New OleDbDataAdapter("Fact_Solicita_CAF @TpoDocto=" & _TpoDocto & ", @Cantidad=" & _Cantidad, _Conn)
            myDs.Clear()
            da.Fill(myDs)

            ' Only the first row is used; any further rows are ignored.
            If myDs.Tables(0).Rows.Count > 0 Then
                _CAF.TipoDocto = myDs.Tables(0).Rows(0)("DTET_Tipo_Documento")
                _CAF.FolioInicio = myDs.Tables(0).Rows(0)("CAF_Folio_Inicio")
                _CAF.FolioTermino = myDs.Tables(0).Rows(0)("CAF_Folio_Termino")
                _CAF.FolioDisponible = myDs.Tables(0).Rows(0)("CAF_Folio_Disponible")
                _CAF.CAFXML = myDs.Tables(0).Rows(0)("CAF_XML")
                _CAF.PrivateKey = myDs.Tables(0).Rows(0)("CAF_PrivateKey")
                ' Both dates go through CDate and become yyyy-MM-dd text; a null or non-date value
                ' throws and ends in the catch.
                _CAF.CAF_Fecha_Vencimiento = Format(CDate(myDs.Tables(0).Rows(0)("CAF_Fecha_Vencimiento")), "yyyy-MM-dd")
                _CAF.CAF_Fecha_Autorizacion = Format(CDate(myDs.Tables(0).Rows(0)("CAF_Fecha_Autorizacion")), "yyyy-MM-dd")
                ' Estatus 0 with an empty message marks a successful lookup.
                _CAF.Estatus = 0
                _CAF.MsgEstatus = ""
                _Existe = True
            Else
                _Existe = False
            End If

            objConn.CerrarConexion(_Conn)
            da.Dispose()
            myDs.Dispose()

        Catch ex As Exception
            ' Existe is not reset at the start, so after an exception it still holds the previous
            ' call's result.
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
