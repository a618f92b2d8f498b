' Reads and saves yearly factor data through stored procedures. Buscar requires a nonzero Anno and
' fills dsFactor with the procedure's result, setting Existe from the first table's row count.
' Grabar serializes the object held in FACTOR to XML text through a helper and sends it, together
' with the year, in one stored procedure call. dtoFACTOR_COMBUSTIBLEReg is a plain record of a
' period, start and end dates as text, and a base and a variable factor for each of the groups
' named 93, 97, DIESEL, GAS_PETROLEO and GAS_COMPRIMIDO.
Option Compare Text
Imports Conection.Conexion

''' <summary>
''' The attributes let XmlSerializer handle the class, and each public field becomes one XML
''' element.
''' </summary>
<Serializable(), System.CodeDom.Compiler.GeneratedCode("xsd", "4.0.30319.1"), DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code"), System.Xml.Serialization.XmlType(AnonymousType:=True)> _
Public Class dtoFACTOR_COMBUSTIBLEReg
    Public FAIC_PERIODO As Decimal
    Public FAIC_FECHA_INICIO As String
    Public FAIC_FECHA_TERMINO As String
    Public FAIC_FACTOR_BASE_93 As Decimal
    Public FAIC_FACTOR_VARIABLE_93 As Decimal
    Public FAIC_FACTOR_BASE_97 As Decimal
    Public FAIC_FACTOR_VARIABLE_97 As Decimal
    Public FAIC_FACTOR_BASE_DIESEL As Decimal
    Public FAIC_FACTOR_VARIABLE_DIESEL As Decimal
    Public FAIC_FACTOR_BASE_GAS_PETROLEO As Decimal
    Public FAIC_FACTOR_VARIABLE_GAS_PETROLEO As Decimal
    Public FAIC_FACTOR_BASE_GAS_COMPRIMIDO As Decimal
    Public FAIC_FACTOR_VARIABLE_GAS_COMPRIMIDO As Decimal
End Class

Public Class FACTOR_COMBUSTIBLE
    Private _Anno As Int32 = 0
    Private _Existe As Boolean = False
    Private _strConexion As String = Nothing
    Private _Conn As OleDb.OleDbConnection = Nothing
    Public dsFactor As New DataSet

    ''' <summary>
    ''' The object that Grabar serializes; its type is dtoFACTOR_COMBUSTIBLE, which is not the Reg
    ''' class above.
    ''' </summary>
    Private _dtoFactor As New dtoFACTOR_COMBUSTIBLE

    Public Property FACTOR() As dtoFACTOR_COMBUSTIBLE
        Get
            Return _dtoFactor
        End Get
        Set(ByVal value As dtoFACTOR_COMBUSTIBLE)
            _dtoFactor = value
        End Set
    End Property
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
    Public Property Anno() As Int32
        Get
            Return _Anno
        End Get
        Set(ByVal Value As Int32)
            _Anno = Value
        End Set
    End Property
    ''' <summary>
    ''' The year check runs before any connection opens. The inner Finally closes the connection and
    ''' disposes the adapter whether or not the fill succeeded. Both Catch blocks rethrow with only
    ''' the message, so the original exception type and stack trace are not kept.
    ''' </summary>
    Public Sub Buscar()
        Try
            dsFactor.Clear()
            If _Anno = 0 Then
                Throw New Exception("Debe ingresar el año.")
            End If

            Dim cnn As Conection.Conexion = Nothing
            Dim dsA As OleDb.OleDbDataAdapter = Nothing
            Try
                cnn = New Conection.Conexion
                cnn.Str_Conexion = _strConexion
                _Conn = cnn.AbrirConexion
                dsA = New OleDb.OleDbDataAdapter("Fact_Buscar_FACTOR_COMBUSTIBLE @ano = " & _Anno, _Conn)
                dsA.Fill(dsFactor)
                If dsFactor.Tables(0).Rows.Count > 0 Then
                    _Existe = True
                Else
                    _Existe = False
                End If
                dsFactor.Dispose()
            Catch ex As Exception
                Throw New Exception(ex.Message)
            Finally
                If cnn IsNot Nothing Then cnn.CerrarConexion(_Conn)
                If dsA IsNot Nothing Then dsA.Dispose()
            End Try

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The serialized XML has its single quotes doubled and is wrapped in quotes, and the year
    ''' follows as a named parameter. Anno is not checked here, so 0 is sent as it is.
    ''' </summary>
    Public Sub Grabar()
        Try
            Dim cnn As New Conection.Conexion
            Dim _xml As String

            _xml = Conection.Serializar.SerializeObjeto(Of dtoFACTOR_COMBUSTIBLE)(_dtoFactor)
            cnn.Execute("Fact_Actualiza_FACTOR_COMBUSTIBLE ", "'" + Replace(_xml, "'", "''") + "', @ano=" & _Anno, _strConexion)
            If cnn.getError <> "" Then Throw New Exception(cnn.getError)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
