' Loads the sync service's settings object from ConfigSincPOS.xml and exposes it through
' ConfigSincPos. The constructor reads the file next to the running program, or builds default
' settings when that file is absent. Abrir_ConfigServices later reloads the settings from a folder
' the caller chooses, so Directorio_ConfigServices must be set before it is called.
Imports System.IO
Imports System.Windows.Forms

Public Class Config

    Private _CnfgSinPos As ConfigSincPOS
    Private _Directorio As String
    ''' <summary>The program's folder; under mono-service Application.StartupPath is mono-service's own.</summary>
    Private Shared ReadOnly Carpeta As String = IO.Path.GetDirectoryName(If(Reflection.Assembly.GetEntryAssembly()?.Location, Application.ExecutablePath))
    ''' <summary>
    ''' Write-only, and its value is read only by Abrir_ConfigServices.
    ''' </summary>
    Public WriteOnly Property Directorio_ConfigServices() As String
        Set(ByVal value As String)
            _Directorio = value
        End Set
    End Property
    Public Property ConfigSincPos() As ConfigSincPOS
        Get
            Return _CnfgSinPos
        End Get
        Set(ByVal value As ConfigSincPOS)
            _CnfgSinPos = value
        End Set
    End Property

    Public Sub New()
        _CnfgSinPos = New ConfigSincPOS
        ' The path is Carpeta plus a backslash, so C:\App becomes C:\App\ConfigSincPOS.xml. The
        ' deserialized object replaces the one created just above.
        If IO.File.Exists(Carpeta & "\ConfigSincPOS.xml") Then
            Dim lector As New IO.StreamReader(Carpeta & "\ConfigSincPOS.xml")
            Dim str As String
            str = lector.ReadToEnd

            _CnfgSinPos = Conection.Serializar.DesSerializeObjeto(Of ConfigSincPOS)(str)
            lector.Close()
            lector.Dispose()
        Else
            _CnfgSinPos = New ConfigSincPOS
            _CnfgSinPos.Conexion = "Provider=SQLOLEDB.1;User ID=sa;password=<PASSWORD>;Persist Security Info=true;Data Source=demo.example;Initial Catalog=GDPOS"
            _CnfgSinPos.URL_WSSincronizacion = "http://servidor/wsfactlocal/Sincronizar.asmx"
            _CnfgSinPos.DIR_LOG = "C:\Facturacion\DOCTOS\"
            _CnfgSinPos.RutEmpresa = "C:\Facturacion\DOCTOS\"

            _CnfgSinPos.SincronizarDTE = New ConfigSincPOSSincronizarDTE
            ' HORA and Minutos are String fields, so the Integer 0 is stored as the text "0".
            _CnfgSinPos.SincronizarDTE.HORA = 0
            _CnfgSinPos.SincronizarDTE.Minutos = 0

            _CnfgSinPos.SincronizarClientes = New ConfigSincPOSSincronizarClientes
            _CnfgSinPos.SincronizarClientes.HORA = 0
            _CnfgSinPos.SincronizarClientes.Minutos = 0
        End If
    End Sub


    Public Sub Abrir_ConfigServices()
        ' If the folder was never set, _Directorio is Nothing and the path becomes
        ' \ConfigSincPOS.xml at the root of the current drive.
        If IO.File.Exists(_Directorio & "\ConfigSincPOS.xml") Then
            Dim lector As New IO.StreamReader(_Directorio & "\ConfigSincPOS.xml")
            Dim str As String
            str = lector.ReadToEnd
            _CnfgSinPos = Conection.Serializar.DesSerializeObjeto(Of ConfigSincPOS)(str)
            lector.Close()
            lector.Dispose()

        Else
            Throw New Exception("Falta configuración directorio del archivo ConfigServices.xml.")
        End If
    End Sub

End Class
