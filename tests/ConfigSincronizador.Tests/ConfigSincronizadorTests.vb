Imports System.Diagnostics
Imports System.Drawing.Printing

Public Class ConfigSincronizadorTests

    ''' <summary>
    ''' FactConPantalla skips the test without a display. Mensajes runs the action and closes every
    ''' modal window it opens, so an empty result means no message box appeared.
    ''' </summary>
    <FactConPantalla>
    Public Sub El_asistente_abre_en_la_primera_pagina()
        Using cfg As New Config
            Dim msgs = Mensajes(Sub()
                                    cfg.Show()
                                    Application.DoEvents()
                                End Sub)
            Assert.Empty(msgs)
            ' Single requires exactly one MDI child, and that child must be the first page,
            ' Pant000.
            Assert.IsType(Of Pant000)(cfg.MdiChildren.Single())
        End Using
    End Sub

    <FactConPantalla>
    Public Sub Pant002_muestra_titular_y_vigencia_del_certificado_y_rechaza_una_clave_mala()
        Dim carpeta = Path.Combine(Path.GetTempPath(), "cfgsinc-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        Try
            OpenSsl(carpeta, "req -x509 -newkey rsa:2048 -nodes -keyout f.key -out f.crt -days 30 -subj ""/CN=Firmante Prueba""")
            ' The certificate is packed with the same password the test then types into
            ' txtPassword and passes to X509Certificate2.
            OpenSsl(carpeta, "pkcs12 -export -out f.pfx -inkey f.key -in f.crt -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass:clave")
            Dim pfx = Path.Combine(carpeta, "f.pfx")
            ' The certificate is read here to get NotBefore and NotAfter, which CStr formats in
            ' the current culture, the same way the label is expected to show them.
            Dim cert As New Security.Cryptography.X509Certificates.X509Certificate2(pfx, "clave")

            Using p As New Pant002
                Control(Of TextBox)(p, "txtCertElec").Text = pfx
                Control(Of TextBox)(p, "txtPassword").Text = "clave"
                Assert.Empty(Mensajes(Sub() p.Validar_Certificado()))
                Dim datosCert = Control(Of Label)(p, "lblDatos").Text
                Assert.Contains("Nombre: Firmante Prueba", datosCert)
                Assert.Contains("Válido desde: " & CStr(cert.NotBefore), datosCert)
                Assert.Contains("Válido hasta: " & CStr(cert.NotAfter), datosCert)

                Control(Of TextBox)(p, "txtPassword").Text = "otra"
                ' A wrong password gives exactly one message and colours the password box
                ' MistyRose.
                Assert.Single(Mensajes(Sub() p.Validar_Certificado()))
                Assert.Equal(Color.MistyRose, Control(Of TextBox)(p, "txtPassword").BackColor)
            End Using
        Finally
            Directory.Delete(carpeta, True)
        End Try
    End Sub

    <FactConPantalla>
    Public Sub Pant003_lista_impresoras_y_formatos()
        ' The page reads FormatoImpresion.xml beside the program: here, the test host.
        Dim formatos = Path.Combine(Application.StartupPath, "FormatoImpresion.xml")
        ' The copy overwrites, so a file left by an earlier run does not make it fail.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FormatoImpresion.xml"), formatos, True)
        ' The date picker reads the stored resolution date in the short format it writes it in.
        General.datos.ConfigServices.ClienteXML.FechaResolucion = Format(New Date(2014, 8, 22), "d")
        ' The stored document format "2" must come back selected as Térmica 10 cm.
        General.datos.ConfigServices.ClienteXML.FmtImpresionDoc = "2"
        Using p As New Pant003
            Dim msgs = Mensajes(Sub()
                                    p.Show()
                                    Application.DoEvents()
                                End Sub)
            ' The printer combo is expected to list the installed printers in reverse order.
            Dim impresoras = PrinterSettings.InstalledPrinters.Cast(Of String)().Reverse().ToList()
            ' Focus leaving the group and coming back loads the page again: each printer and format is still listed once.
            msgs.AddRange(Mensajes(Sub()
                                       ' Clearing ActiveControl and then focusing txtLogo makes
                                       ' focus leave and re-enter, which reloads the page. The
                                       ' list asserts then catch any duplicates.
                                       p.ActiveControl = Nothing
                                       Control(Of TextBox)(p, "txtLogo").Focus()
                                       Application.DoEvents()
                                   End Sub))
            Assert.Equal(impresoras, Control(Of ComboBox)(p, "cboImpresoraDoc").Items.Cast(Of String)())
            ' The combos were filled while the page loaded, so the XML can be deleted before their
            ' items are checked.
            File.Delete(formatos)
            Assert.Equal({"Térmica 8 cm", "Térmica 10 cm", "Térmica 58 mm"}, Control(Of ComboBox)(p, "cboFormatoDoc").Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("Descripcion"))))
            ' With no printer installed the code stops at the printer list with its message.
            If impresoras.Count > 0 Then
                Assert.Empty(msgs)
                Assert.Equal("Térmica 10 cm", Control(Of ComboBox)(p, "cboFormatoDoc").Text)
                Assert.Equal(3, Control(Of ComboBox)(p, "cboFormatoBol").Items.Count)
            End If
        End Using
    End Sub

    <FactConPantalla>
    Public Sub Lo_grabado_es_lo_que_ClteConfig_lee()
        ' Validar_Datos writes ClteConfigServices.bin beside the program, and Finally removes it.
        Dim archivo = Path.Combine(Application.StartupPath, "ClteConfigServices.bin")
        Try
            With General.datos.ConfigServices
                .General.RUTEmpresa = "76123456-0"
                .General.NombreTerminal = "CAJA1"
                .ClienteXML.DirCaf = "/tmp/caf"
                .Sincronizador.Horas = "2"
                .SolicitarFolios.Folios(0).MinimoFolios = "15"
            End With
            Using cfg As New Config
                Dim grabado As Boolean
                ' A successful save shows exactly one message and returns True.
                Assert.Single(Mensajes(Sub() grabado = cfg.Validar_Datos()))
                Assert.True(grabado)
            End Using

            ' A new ClteConfig reads the saved file back. Each field set above must come back
            ' unchanged, including the first SolicitarFolios entry.
            Dim leido As New clsSII.ClteConfig
            Assert.Equal("76123456-0", leido.ConfigServices.General.RUTEmpresa)
            Assert.Equal("CAJA1", leido.ConfigServices.General.NombreTerminal)
            Assert.Equal("/tmp/caf", leido.ConfigServices.ClienteXML.DirCaf)
            Assert.Equal("2", leido.ConfigServices.Sincronizador.Horas)
            Assert.Equal("15", leido.ConfigServices.SolicitarFolios.Folios(0).MinimoFolios)
        Finally
            File.Delete(archivo)
        End Try
    End Sub

    Private Sub OpenSsl(ByVal carpeta As String, ByVal args As String)
        Using p = Process.Start(New ProcessStartInfo("openssl", args) With {.UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = carpeta})
            Dim errores = p.StandardError.ReadToEnd()
            p.WaitForExit()
            ' A nonzero exit throws with openssl's error output, so a failed key or pfx shows its
            ' cause here instead of as a later missing file.
            If p.ExitCode <> 0 Then Throw New Exception("openssl " & args & ": " & errores)
        End Using
    End Sub
End Class
