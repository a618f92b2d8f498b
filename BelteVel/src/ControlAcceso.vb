Imports System.Text
Imports System.Security.Cryptography
Imports clsAdmin

Public Class ControlAcceso
    Private _ClsLogin As New clsAdmin.Login
    Private _Cripto As New Conection.Criptografia
    Private _Empresas As New Empresa
    Public UsuarioValido As Integer = 1

    Private Sub ControlAcceso_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
        'Convierto a elipse 
        myPath.AddEllipse(0, 0, Me.Width, Me.Height)
        'establezco mi region como la elipse 
        Me.Region = New Region(myPath)

        txtPass.Focus()
    End Sub

    Private Sub cmdAceptarAcceso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptarAcceso.Click

        Dim proveedorMd5 As MD5 = MD5.Create
        _ClsLogin.strConexion = _dtoEmpresa.ConexionServidor
        _ClsLogin.IDUsuario = txtUsuario.Text
        _ClsLogin.Password = getMd5Hash(txtPass.Text)
        _ClsLogin.Buscar_Usuario()

        If _ClsLogin.msgError = "" Then

            UsuarioValido = 0
            grl_usuario = _ClsLogin.IDUsuario
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Else
            MsgBox(_ClsLogin.msgError, MsgBoxStyle.Critical, "Error !")
        End If

    End Sub

    Private Sub cmdCancelarAcceso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelarAcceso.Click

        UsuarioValido = 1
        Me.Close()

    End Sub

    Public Function getMd5Hash(ByVal input As String) As String
        ' Convierte la cadena de entrada en un byte[] y calcula sus datos de hash.  
        Dim md5Hash As New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim data As Byte() = md5Hash.ComputeHash(System.Text.Encoding.Default.GetBytes(input))

        ' Crea un StringBuilder para recopilar los bytes  
        ' y crear una cadena  
        Dim sBuilder As New StringBuilder

        ' Recorre cada byte de los datos hash   
        ' Y da formato a cada uno como un entero hexadecimal.
        Dim i As Int32
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Retorna la cadena Hexadecimal.  
        Return UCase(sBuilder.ToString())
    End Function 'getMd5Hash


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
