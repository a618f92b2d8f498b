' Looks up provider XML documents by type, number and receptor RUT with
' Fact_Buscar_XMLDoctos_Prov, filling dsDatos. BuscarMasivo validates the optional RUT, builds the
' procedure call, sets Existe from the first table's row count and closes its connection.
' strConexion must be set beforehand. Errors are both stored in msgError and thrown, so callers
' must handle exceptions.
Option Compare Text

Imports System.Web
Imports System.Web.UI

Public Class XMLDoctosProv

#Region "Variables"
    Private _TipoDoc As Integer = 0
    Private _NroDocto As Integer = 0
    Private _RutReceptor As String = ""
    ''' <summary>
    ''' BuscarMasivo does not reset this field, so with an empty RutReceptor it sends the value left
    ''' by an earlier call, or 0 on a new instance.
    ''' </summary>
    Private _RUT As Long
    Private _DV As String
    Private _Existe As Boolean = False
    Private _Error As String = Nothing
    Private _strConexion As String = Nothing
    Private _Conn As System.Data.OleDb.OleDbConnection = Nothing
    Public dsDatos As New DataSet
#End Region

#Region "Propiedades"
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
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property


    Public Property TipoDocto() As String
        Get
            Return _TipoDoc
        End Get
        Set(ByVal value As String)
            _TipoDoc = value
        End Set
    End Property
    Public Property NroDocto() As String
        Get
            Return _NroDocto
        End Get
        Set(ByVal value As String)
            _NroDocto = value
        End Set
    End Property

    Public Property RutReceptor() As String
        Get
            Return _RutReceptor
        End Get
        Set(ByVal value As String)
            _RutReceptor = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The RUT is formatted back into RutReceptor, as in the other search classes, and a validation
    ''' failure ends the call with an exception.
    ''' </summary>
    Public Sub BuscarMasivo()
        dsDatos.Clear()

        _Error = ""
        Dim strErrorRut As String = ""  'mensaje error de los Rut

        'RUT Receptor
        Dim objRut As New clsValviria.RUT '---> Crea la clase
        If _RutReceptor <> "" Then
            'Ahora se separa la parte numerica de la verificadora y verifica el rut
            objRut.RutValidar(_RutReceptor)
            _RutReceptor = objRut.Rut_Con_Formato
            If objRut.RutException <> "" Then
                _Error = _Error & vbTab & "- " & objRut.RutException & "<BR>"
                ' A non-empty strErrorRut skips the query and leads to the throw at the end.
                strErrorRut = _Error
            Else
            End If
            _RUT = objRut.RUT
            _DV = objRut.DV_Rut
            _RutReceptor = objRut.Rut_Con_Formato
        End If

        If strErrorRut = "" Then
            Try
                'Crea la conexion
                Dim cnn As New Conection.Conexion
                cnn.Str_Conexion = _strConexion
                _Conn = cnn.AbrirConexion

                'Arma la Consulta
                Dim da As New System.Data.OleDb.OleDbDataAdapter("Fact_Buscar_XMLDoctos_Prov @TipoDoc='" & Replace(_TipoDoc, "'", "''") & "', @NroDocto=" & Replace(_NroDocto, "'", "''") & ",  @RutReceptor='" & Replace(CStr(_RUT), "'", "''") & "'", _Conn)
                dsDatos.Clear()
                da.Fill(dsDatos)
                ' Tables(0) must exist; otherwise the error goes to the catch below.
                If dsDatos.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If

                'Cerrar conexión
                cnn.CerrarConexion(_Conn)
                'limpia
                da.Dispose()
                dsDatos.Dispose()
            Catch ex As Exception
                If _Conn IsNot Nothing Then _Conn.Close()
                _Error = ex.Message
                ' The message is kept in msgError and also rethrown, so callers see it both ways.
                Throw New Exception(ex.Message)
            End Try
        Else
            ' Reached only on a RUT validation failure; the exception carries the text with its
            ' tab and HTML break.
            Throw New Exception(_Error)
        End If
    End Sub

End Class
