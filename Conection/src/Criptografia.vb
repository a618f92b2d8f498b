Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Encrypts and decrypts a setting such as a certificate password. Setting Dato_DesEncriptado
''' (the plain text) makes Dato_Encriptado (Base64 of the Triple DES cipher text), and setting
''' Dato_Encriptado makes Dato_DesEncriptado back.
''' </summary>
Public Class Criptografia
    Private Shared ReadOnly Clave As Byte() = Encoding.ASCII.GetBytes("SuiteDTE-Configuracion24")
    Private Shared ReadOnly Vector As Byte() = Encoding.ASCII.GetBytes("DTE-IV08")
    Private _Encriptado As String = ""
    Private _DesEncriptado As String = ""

    Public Property Dato_Encriptado() As String
        Get
            Return _Encriptado
        End Get
        Set(ByVal value As String)
            _Encriptado = value
            _DesEncriptado = Transformar(value, False)
        End Set
    End Property

    Public Property Dato_DesEncriptado() As String
        Get
            Return _DesEncriptado
        End Get
        Set(ByVal value As String)
            _DesEncriptado = value
            _Encriptado = Transformar(value, True)
        End Set
    End Property

    Private Shared Function Transformar(ByVal Dato As String, ByVal Encriptar As Boolean) As String
        If String.IsNullOrEmpty(Dato) Then Return ""
        Using tdes As New TripleDESCryptoServiceProvider()
            If Encriptar Then
                Dim datos As Byte() = Encoding.UTF8.GetBytes(Dato)
                Return Convert.ToBase64String(tdes.CreateEncryptor(Clave, Vector).TransformFinalBlock(datos, 0, datos.Length))
            End If
            Dim cifrado As Byte() = Convert.FromBase64String(Dato)
            Return Encoding.UTF8.GetString(tdes.CreateDecryptor(Clave, Vector).TransformFinalBlock(cifrado, 0, cifrado.Length))
        End Using
    End Function
End Class
