' Runs named external jobs for one company through the database layer. Every public Sub reads a
' command name from the application's appSettings under a key equal to its own name, appends the
' company RUT, and passes the result, wrapped as an argument of Ejecutar_Java, to
' Conection.Conexion.Execute over the connection string in strConexion. strConexion must be set
' before any call. Failures never reach the caller: each Sub catches them and stores a message in
' _Error, which msgError exposes. The Subs share no other state and need no fixed call order.
Option Compare Text
Imports Conection
Public Class ProcesosBat

    ''' <summary>
    ''' Connection string handed unchanged to every Execute call. It stays Nothing until the
    ''' strConexion setter runs.
    ''' </summary>
    Private _strConexion As String = Nothing
    ''' <summary>
    ''' Holds the message of the most recent failure. Only the Catch blocks write it and nothing
    ''' here clears it, so one failure stays visible through later successful calls until another
    ''' failure overwrites it.
    ''' </summary>
    Private _Error As String = Nothing
    
    ''' <summary>
    ''' Callers check this after a call, because the Subs swallow exceptions. It returns Nothing if
    ''' no call on this instance has failed.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            msgError = _Error
        End Get
    End Property
    ''' <summary>
    ''' Must be assigned before calling any job Sub, because each one reads _strConexion at call
    ''' time.
    ''' </summary>
    Public Property strConexion() As String
        Get
            strConexion = _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property


    ''' <summary>
    ''' Template for every Sub below. Each creates a fresh Conexion, builds the command text,
    ''' executes it, turns a non-empty getError into an exception, and stores the message in _Error.
    ''' </summary>
    Public Sub CargaCAF(ByVal _RutEmpresa As String)
        'Procesa carga de CAFs - Timbraje
        Try
            ' A new Conexion per call means no connection state or error text carries over between
            ' jobs.
            Dim MiConexion As New Conection.Conexion
            ' Example: if the "CargaCAF" setting were "cargacaf" and the RUT were "76.123.456-7",
            ' the text sent would be Ejecutar_Java 'cargacaf 76.123.456-7'. Quotes in the RUT are
            ' doubled, so O'Neil becomes O''Neil and the argument stays one literal. If the
            ' setting key is absent, AppSettings returns Nothing, ToString throws
            ' NullReferenceException, and the Catch records it.
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("CargaCAF").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            ' Execute reports problems through getError rather than by throwing. Re-throwing here
            ' routes both kinds of failure into the single Catch below.
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            ' The fixed prefix ends in an HTML line break, so the combined text is meant to be
            ' shown in a page, with the underlying message on the second line.
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as CargaCAF, reading the command from the "CargaDTE" key.
    ''' </summary>
    Public Sub CargaDTE(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("CargaDTE").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "CargaLibros" key.
    ''' </summary>
    Public Sub CargaLibros(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("CargaLibros").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "CargaLibroGuia" key.
    ''' </summary>
    Public Sub CargaLibroGuia(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("CargaLibroGuia").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence, using the "EnviarDTE" key. Its failures are stored under the same
    ''' database-update prefix as every other job.
    ''' </summary>
    Public Sub EnviarDTE(ByVal _RutEmpresa As String)
        'Envia DTEs al SII
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("EnviarDTE").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "EnvioClte" key.
    ''' </summary>
    Public Sub EnvioClte(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("EnvioClte").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "EnvioLibros" key.
    ''' </summary>
    Public Sub EnvioLibros(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("EnvioLibros").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "FirmaDTE" key.
    ''' </summary>
    Public Sub FirmaDTE(ByVal _RutEmpresa As String)
        'Firma DTEs
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("FirmaDTE").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "FirmaEnvioDTEs" key. Nothing here orders it after FirmaDTE, so any
    ''' required sequencing is up to the caller.
    ''' </summary>
    Public Sub FirmaEnvioDTEs(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("FirmaEnvioDTEs").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "LeerEmails" key.
    ''' </summary>
    Public Sub LeerEmails(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("LeerEmails").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "LeerEmailsProv" key.
    ''' </summary>
    Public Sub LeerEmailsProv(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("LeerEmailsProv").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence, using the "XMLProveedores" key.
    ''' </summary>
    Public Sub XMLProveedores(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("XMLProveedores").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence, using the "ReciboMercaderia" key.
    ''' </summary>
    Public Sub ReciboMercaderia(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("ReciboMercaderia").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence, using the "DirectorioCAF" key. A missing key, an Execute error or a failed
    ''' connection all leave only a message in _Error, so the caller should read msgError
    ''' afterwards.
    ''' </summary>
    Public Sub DirectorioCAF(ByVal _RutEmpresa As String)
        Try
            Dim MiConexion As New Conection.Conexion
            MiConexion.Execute("Ejecutar_Java '" & _
                System.Configuration.ConfigurationManager.AppSettings("DirectorioCAF").ToString & _
                " " & Replace(_RutEmpresa, "'", "''") & "'", "", _strConexion)
            If MiConexion.getError <> "" Then
                Throw New Exception(MiConexion.getError)
            End If
        Catch Ex As Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & Ex.Message
        End Try
    End Sub

End Class
