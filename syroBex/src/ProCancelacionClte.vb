' Searches customer collection data into dsProCancelacionClte and records cancellations through
' stored procedures, using the connection string set in strConexion for each call. Buscar fills
' the public DataSet and sets Existe. Grabar sends a serialized CancelacionDoc, and
' Actualiza_CancelacionDocto sends an XML string along with delivery details. All three methods
' rethrow failures as a new Exception carrying the message.
Imports System.Xml

Public Class ProCancelacionClte

    Private _Existe As Boolean = False

    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing

    Public dsProCancelacionClte As New DataSet
    Private _dtDatos As New DataTable

    Private _docxml As New System.Xml.XmlDocument
    Private StrXML As String
    Private docElemento As XmlElement

#Region "Propiedades"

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
            Return (_Existe)
        End Get
    End Property
#End Region

#Region "Procedimientos y Funciones"
    Public Sub Buscar(ByVal Rut As Integer, ByVal RazonSocial As String)

        Try
            dsProCancelacionClte.Clear()

            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion

            _Conn = bd.AbrirConexion

            Dim daDatos As New OleDb.OleDbDataAdapter("POS_Buscar_Cobranza @Rut=" & Rut & " , @RazSocial ='" & Replace(RazonSocial, "'", "''") & "'", _Conn)
            daDatos.Fill(dsProCancelacionClte)

            ' Existe is True only when the first result set has rows.
            If dsProCancelacionClte.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            bd.CerrarConexion(_Conn)

            dsProCancelacionClte.Dispose()

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Serializes dto and runs the procedure through a DataAdapter Fill into a local DataSet, so
    ''' the procedure may return rows. bd.getError is checked only after the connection is closed
    ''' and the adapter disposed.
    ''' </summary>
    Public Sub Grabar(ByVal dto As CancelacionDoc)
        Try

            Dim dsDatos As New DataSet
            Dim bd As New Conection.Conexion
            bd.Str_Conexion = _strConexion
            _Conn = bd.AbrirConexion

            Dim Valores As String = Conection.Serializar.SerializeObjeto(dto)

            Dim Datos As New OleDb.OleDbDataAdapter("Fact_Actualiza_CancelacionCliente '" & Replace(Valores, "'", "''") & "'", _Conn)

            dsProCancelacionClte.Clear()
            Datos.Fill(dsDatos)

            If dsDatos.Tables(0).Rows.Count > 0 Then
            End If
            bd.CerrarConexion(_Conn)

            Datos.Dispose()
            dsDatos.Dispose()
            If bd.getError <> "" Then
                Throw New Exception(bd.getError)
            End If

        Catch ex As Exception
            If _Conn IsNot Nothing Then _Conn.Close()
            Throw New Exception("Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the call text by hand: Tipo_Envio goes in unquoted as a number, and Fecha_Envio,
    ''' Mobil and xmldte are quoted with their quotes doubled. The whole text is passed to Execute
    ''' with an empty argument string.
    ''' </summary>
    Public Sub Actualiza_CancelacionDocto(ByVal xmldte As String, ByVal Tipo_Envio As Integer,
                                        ByVal Fecha_Envio As String, ByVal Mobil As String)
        Try
            Dim strSQL As String = ""
            Dim DB As Conection.Conexion
            Dim conn As Conection.Conexion

            DB = New Conection.Conexion()
            DB.Str_Conexion = _strConexion

            conn = New Conection.Conexion()
            ' Quotes are doubled here once, so xmldte is inserted into the command below as it is.
            xmldte = Replace(xmldte, "'", "''")

            strSQL = strSQL & " POS_Inserta_DOCTO "
            strSQL = strSQL & " @Tipo_Envio=" & Tipo_Envio
            strSQL = strSQL & ", @Fecha_Envio='" & Replace(Fecha_Envio, "'", "''") & "'"
            strSQL = strSQL & ", @Mobil='" & Replace(Mobil, "'", "''") & "'"
            strSQL = strSQL & ", @xml='" & xmldte & "'"

            DB.Execute(strSQL, "", _strConexion)

            ' Execute reports failure through getError rather than by throwing, so it is checked
            ' here and turned into an exception.
            If DB.getError <> "" Then
                Throw New Exception(DB.getError)
            End If
        Catch ex As Exception
            Throw New Exception("Error al actualizar CancelacionDocto: " & ex.Message)
        End Try
    End Sub
#End Region


End Class
