' Reads and stores CAF folio ranges. BuscarMasivo and BuscarEstadoFolios fill the public dsCaf
' through stored procedures and report failures in msgError, with Existe set from the row count of
' table 0. Grabar saves a range with its XML and key, and Ver_Folios_Disponibles fills a caller's
' DataSet with the folios left for a document type. Both of those throw an exception with a
' prefixed message instead of setting msgError. strConexion must be set before any call.
Option Compare Text
Imports Conection.Conexion
Imports System.Data.OleDb
Imports xsdDTE_V10
Public Class ProcesaCAF

    ''' <summary>
    ''' Sent as quoted text to Fact_Buscar_CAF by BuscarMasivo.
    ''' </summary>
    Private _Vigentes As String = Nothing
    Private _NOVigentes As String = Nothing
    ''' <summary>
    ''' Inserted into the command unquoted, as a number.
    ''' </summary>
    Private _TipoDocto As Integer = 0
    Private _BOrden As String = "A"
    Private _BForma As String = "A"
    Private _BBuscarTXT As String = ""

    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As OleDbConnection = Nothing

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

    Public ReadOnly Property msgError() As String
        Get
            Return _Error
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

    Public Property BuscarTXT() As String
        Get
            Return _BBuscarTXT
        End Get
        Set(ByVal Value As String)
            _BBuscarTXT = Value
        End Set
    End Property

    Public Property Vigentes() As String
        Get
            Return _Vigentes
        End Get
        Set(ByVal Value As String)
            _Vigentes = Value
        End Set
    End Property

    Public Property NOVigentes() As String
        Get
            Return _NOVigentes
        End Get
        Set(ByVal Value As String)
            _NOVigentes = Value
        End Set
    End Property

    Public Property TipoDocto() As Integer
        Get
            Return _TipoDocto
        End Get
        Set(ByVal Value As Integer)
            _TipoDocto = Value
        End Set

    End Property

    ''' <summary>
    ''' Shared by both searches. Each clears it first, so it holds only the latest result.
    ''' </summary>
    Public dsCaf As New DataSet

    Public Sub BuscarMasivo()

        dsCaf.Clear()
        _Error = ""

        Try

            Dim conn As New Conection.Conexion()
            conn.Str_Conexion = _strConexion
            _Conn = conn.AbrirConexion()

            ' @TipoDocto goes unquoted. The text parameters are quoted with their single quotes
            ' doubled.
            Dim da As New OleDb.OleDbDataAdapter("Fact_Buscar_CAF @NOVigentes='" & Replace(_NOVigentes, "'", "''") & "', @TipoDocto=" & _TipoDocto & ", @Vigentes='" & Replace(_Vigentes, "'", "''") & "', @Orden='" & Replace(_BOrden, "'", "''") & "', @Forma='" & Replace(_BForma, "'", "''") & "'", _Conn)
            dsCaf.Clear()
            da.Fill(dsCaf)

            If dsCaf.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            conn.CerrarConexion(_Conn)
            da.Dispose()
            dsCaf.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            ' On failure the connection in _Conn is closed directly, and the message stays in
            ' _Error.
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub


    ''' <summary>
    ''' The TipoDocto parameter hides the property of the same name. Only the argument is sent, and
    ''' the folio bounds go as quoted text.
    ''' </summary>
    Public Sub BuscarEstadoFolios(ByVal TipoDocto As Integer, ByVal FolInicio As String, ByVal FolTermino As String)
        dsCaf.Clear()
        _Error = ""

        Try

            Dim conn As New Conection.Conexion()
            conn.Str_Conexion = _strConexion
            _Conn = conn.AbrirConexion()

            Dim da As New OleDb.OleDbDataAdapter("Fact_Folios_Faltantes @TipoDocto=" & TipoDocto & ", @FolInicio='" & Replace(FolInicio, "'", "''") & "', @FolTermino='" & Replace(FolTermino, "'", "''") & "'", _Conn)
            dsCaf.Clear()
            da.Fill(dsCaf)

            If dsCaf.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            conn.CerrarConexion(_Conn)
            da.Dispose()
            dsCaf.Dispose()
        Catch ex As Exception
            _Error = ex.Message
            If _Conn IsNot Nothing Then _Conn.Close()
        End Try
    End Sub

    Public Sub Grabar(ByVal RUT As Integer, ByVal TipoDocto As Integer, ByVal FolioDesde As Integer, ByVal FolioHasta As Integer, ByVal CAF_XML As String, ByVal PrivateKay As String, ByVal FAut As String, ByVal FVcto As String)

        Dim CadenaEjecutar As String

        Try
            Dim conn As New Conection.Conexion()
            CadenaEjecutar = ""
            CadenaEjecutar &= "fact_Actualizar_CAF_NET "
            CadenaEjecutar &= "@RUT=" & RUT & ", "
            CadenaEjecutar &= "@Tipo_Documento=" & TipoDocto & ", "
            CadenaEjecutar &= "@Folio_Inicio=" & FolioDesde & ", "
            CadenaEjecutar &= "@Folio_Termino=" & FolioHasta & ", "
            CadenaEjecutar &= "@XML='" & Replace(CAF_XML, "'", "''") & "', "
            CadenaEjecutar &= "@PrivateKey='" & Replace(PrivateKay, "'", "''") & "', "
            CadenaEjecutar &= "@Fecha_Autorizacion='" & Replace(FAut, "'", "''") & "', "
            CadenaEjecutar &= "@Fecha_Vencimiento='" & Replace(FVcto, "'", "''") & "', "
            CadenaEjecutar &= "@Estado=1"

            conn.Execute(CadenaEjecutar, "", _strConexion)

            ' A non-empty getError after Execute is rethrown, so the catch below wraps it with the
            ' standard prefix.
            If conn.getError <> "" Then
                Throw New Exception(conn.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the caller's DataSet with at most one row for the type. That row holds the sum, over
    ''' ranges with CAF_Estado 1 and an expiry date still ahead, of termino minus disponible plus
    ''' one. For example, termino 500 with disponible 451 leaves 50. No matching range gives an
    ''' empty table.
    ''' </summary>
    Public Sub Ver_Folios_Disponibles(ByVal _TpoDocto As Integer, ByRef dsCafDisponible As DataSet)
        dsCafDisponible.Clear()
        _Error = ""


        Try

            Dim conn As New Conection.Conexion()
            conn.Str_Conexion = _strConexion
            _Conn = conn.AbrirConexion()

            Dim sQuery As String
            sQuery = ""
            sQuery = sQuery & "select DTET_Tipo_Documento,  sum(CAF_Folio_Termino - CAF_Folio_Disponible + 1) as CantidadDisponible"
            sQuery = sQuery & " from caf "
            ' The integer type is inserted unquoted. GETDATE() makes expiry depend on the database
            ' server's clock.
            sQuery = sQuery & " where DTET_Tipo_Documento=" & _TpoDocto & " and CAF_Estado = 1 and CAF_FECHA_VENCIMIENTO > GETDATE()"

            sQuery = sQuery & " group by DTET_Tipo_Documento"

            Dim da As New OleDb.OleDbDataAdapter(sQuery, _Conn)
            dsCafDisponible.Clear()
            da.Fill(dsCafDisponible)

            conn.CerrarConexion(_Conn)
            da.Dispose()
            ' The caller's DataSet keeps its filled table after this Dispose.
            dsCafDisponible.Dispose()
        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            ' Unlike the searches, this rethrows with the standard prefix instead of setting
            ' msgError.
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
End Class
