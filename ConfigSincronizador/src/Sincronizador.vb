Imports System.IO
Imports System.Xml
Imports clsSII
Imports System.Security.Permissions

''' <summary>
''' Holds application-wide state and helpers, plus plain XML-serializable classes that describe a
''' digital certificate. The connection strings, paging counters, the loaded configuration object
''' and the cryptography helper are module-level globals shared by every caller. Conexion reads from
''' the configuration in datos, so that object must be filled before Conexion is called. The helpers
''' move focus on Enter, create directory chains, read the MAC address from GetMac output, and check
''' whether the sync web service responds.
''' </summary>
Public Module General
    Public str_Conexion As String = ""
    Public grl_Conexion As String = ""

    Public grl_Pagina As Integer = 0
    Public grl_PriPag As Integer = 0
    Public grl_UltPag As Integer = 4

    Public datos As New ClteConfig
    Public Crypto As New clsValviria.Criptografia
    Public Entro As Boolean = False

    ''' <summary>
    ''' Setting Handled stops the Enter character from reaching the control, and the Tab sent after
    ''' it moves focus to the next control in tab order.
    ''' </summary>
    Public Sub AVANZAR_CAMPO(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Convert.ToChar(System.Windows.Forms.Keys.Enter) Then
            e.Handled = True
            SendKeys.Send(Chr(Keys.Tab))
        End If
    End Sub

    Public Sub VerificarDirectorios(ByVal str_Directorio As String)
        Try
            Dim str_Temp As String = ""
            If Not System.IO.Directory.Exists(str_Directorio) Then
                ' Builds the path one segment at a time and creates each missing prefix. For
                ' "\\srv\share\x" the segments are "", "", "srv", "share", "x", so indexes 0 to 3
                ' are skipped because a server or share cannot be created, and only
                ' "\\srv\share\x" is created at index 4.
                For i As Integer = 0 To str_Directorio.Split(CChar("\")).Length - 1
                    str_Temp &= str_Directorio.Split(CChar("\"))(i)
                    If (Not str_Directorio.StartsWith("\\") OrElse i > 3) AndAlso Not System.IO.Directory.Exists(str_Temp) Then
                        System.IO.Directory.CreateDirectory(str_Temp)
                    End If
                    str_Temp &= "\"
                Next
            End If
        Catch ex As Exception
            ' Any failure is rethrown as a new exception that carries the path and the original
            ' message.
            Throw New Exception("Error al verificar Directorio " & str_Directorio & "." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    Public Function ObtenerMac() As String
        Dim objProceso As New Process
        Dim strResultado As String
        objProceso.StartInfo.UseShellExecute = False
        objProceso.StartInfo.RedirectStandardOutput = True
        ' Es posible utilizar el comando nbtstat para obtener MAC Address
        objProceso.StartInfo.FileName() = "GetMac.exe"
        objProceso.StartInfo.Arguments = "/fo list"
        objProceso.Start()
        ' The first line of the list output is discarded and the second is kept. Substring(23)
        ' removes the fixed-width label in front of the address, so a line shorter than 23
        ' characters throws.
        strResultado = objProceso.StandardOutput.ReadLine
        strResultado = objProceso.StandardOutput.ReadLine
        objProceso.WaitForExit()
        objProceso.Dispose()
        Return strResultado.Substring(23)
    End Function

    Public Function Conexion(ByVal tipo As String) As String
        Dim strCadena As String = ""
        ' Expects exactly four ';'-separated parts, with parts 1 to 3 in key=value form. For
        ' "a=1;b=srv;c=u;d=p", tipo "S" returns "srv". Any other part count or tipo returns "".
        If datos.ConfigServices.General.ConexionLocalMaster.Split(CChar(";")).Length = 4 Then
            Select Case tipo
                Case "S"
                    strCadena = datos.ConfigServices.General.ConexionLocalMaster.Split(CChar(";"))(1).Split(CChar("="))(1)
                Case "U"
                    strCadena = datos.ConfigServices.General.ConexionLocalMaster.Split(CChar(";"))(2).Split(CChar("="))(1)
                Case "P"
                    strCadena = datos.ConfigServices.General.ConexionLocalMaster.Split(CChar(";"))(3).Split(CChar("="))(1)
            End Select
        End If
        Return strCadena
    End Function

    Public Function InternetDisponible() As Boolean

        ' The Uri is built outside the Try, so a malformed setting throws instead of returning
        ' False. Any exception from GetResponse, including an HTTP error status, gives False.
        Dim muri As New Uri(My.Settings.ConfigSincronizador_wsSincronizar_Sincronizar)
        Dim mrq As Net.WebRequest = Net.WebRequest.Create(muri)
        Dim mrs As Net.WebResponse
        Try
            mrs = mrq.GetResponse
            mrs.Close()
            mrq = Nothing
            Return True
        Catch ex As Exception
            mrq = Nothing
            Return False
        End Try

    End Function

End Module

''' <summary>
''' XML root for certificate data. Field names, including the accented ones, become element names
''' unchanged. Persona and Emisor are nested as child elements.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True), _
 System.ComponentModel.DesignerCategory("code"), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlRoot([Namespace]:="", IsNullable:=False)> _
Public Class dtoDatosCertificado
    Public Persona As dtoDatosCertificadoPersona
    Public Emisor As dtoDatosCertificadoEmisor
    Public Válido_desde As String
    Public Válido_hasta As String
    Public Tamaño_clave As Decimal
    Public Número_serie As String
    Public Hash As String
End Class

''' <summary>
''' Subject details of the certificate, with the same fields as the issuer class.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "4.0.30319.1"), _
 System.Xml.Serialization.XmlType(AnonymousType:=True), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategory("code")> _
Public Class dtoDatosCertificadoPersona
    Public RUT As String
    Public Nombre As String
    Public EMail As String
    Public Profesion As String
    Public Cargo As String
    Public Empresa As String
    Public Ciudad As String
    Public Region As String
    Public Pais As String
End Class

''' <summary>
''' Issuer details, with the same fields as the subject class.
''' </summary>
<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.Xml.Serialization.XmlType(AnonymousType:=True), _
 System.CodeDom.Compiler.GeneratedCode("xsd", "4.0.30319.1"), _
 System.ComponentModel.DesignerCategory("code")> _
Public Class dtoDatosCertificadoEmisor
    Public RUT As String
    Public Nombre As String
    Public EMail As String
    Public Profesion As String
    Public Cargo As String
    Public Empresa As String
    Public Ciudad As String
    Public Region As String
    Public Pais As String
End Class
