Imports System.Xml.Serialization

''' <summary>The point of sale's jobs, each through the program's own code: frmPOS, modGeneral, Procesadte.</summary>
<Collection("DalbeLio")>
Public Class DalbeLioTests

    ''' <summary>Empresa.xml as frmEmpresa serializes it, with the test's certificate and data folder.</summary>
    Private Shared Sub Empresa(ByVal m As Material, ByVal clave As String)
        ' The key under test goes into KEY, and Password comes from Material.ClaveEncriptada.
        ' Certificado and DirectorioDatos point into the test's folder.
        Dim e As New dtoEmpresa With {.RUT = Material.RutEmisor, .RazonSocial = "EMPRESA PRUEBA", .Giro = "COMERCIO", .GiroLargo = "COMERCIO",
            .Direccion = "CALLE 1", .DesComuna = "SANTIAGO", .DesCiudad = "SANTIAGO", .KEY = clave, .FechaResolucion = "2014-08-22",
            .NroResolucion = "80", .Certificado = Path.Combine(m.Carpeta, "firma.pfx"), .Password = Material.ClaveEncriptada(),
            .RUTCert = "11111111-1", .RUTSII = "60803000-K", .DirectorioDatos = m.Carpeta, .TasaIVA = 19, .MontosBrutos = -1,
            .FmtImpresionBol = 1, .NroCopiasBol = 1, .ConexionSQL = "Provider=SQLOLEDB.1;Data Source=127.0.0.1"}
        ' The file is written with XmlSerializer for dtoEmpresa, the same type Cargar_Variables
        ' reads it back as.
        Using w As New StreamWriter(Path.Combine(m.Carpeta, "Empresa.xml"))
            Call New XmlSerializer(GetType(dtoEmpresa)).Serialize(w, e)
        End Using
        ' The next Cargar_Variables reads the Empresa.xml just written in this folder.
        grl_DirectorioAplicacion = m.Carpeta
    End Sub

    <Fact>
    Public Sub Cargar_Variables_SigueSinClaveYRechazaUnaClave()
        Dim m As New Material
        grl_DirectorioAplicacion = m.Carpeta
        ' With no Empresa.xml, RUT stays empty and DirectorioDatos becomes the application folder
        ' plus "\Data", with a backslash.
        Cargar_Variables()
        Assert.Equal("", _dtoEmpresa.RUT)
        Assert.Equal(m.Carpeta & "\Data", _dtoEmpresa.DirectorioDatos)

        ' An empty key is accepted and the company data is loaded.
        Empresa(m, "")
        Cargar_Variables()
        Assert.Equal(Material.RutEmisor, _dtoEmpresa.RUT)

        Empresa(m, "ABCD-1234")
        ' A non-empty wrong key makes Cargar_Variables throw exactly Exception with the key
        ' message.
        Dim ex = Assert.Throws(Of Exception)(Sub() Cargar_Variables())
        Assert.Equal("La clave del producto (Key) no es correcta.", ex.Message)
    End Sub

    <FactConPantalla>
    Public Sub Venta_DosItemsSeTotalizanYLaBoleta39SeFirmaConSuTicket()
        Dim m As New Material
        ' Boleta signs with a certificate and takes its folio from a type 39 CAF table, so
        ' Material provides both first.
        m.Certificado()
        m.TablaCaf(39, 1, 10)
        Empresa(m, "")
        Cargar_Variables()
        ' The folder changes only after the company is loaded, so later lookups use the test
        ' host's folder while _dtoEmpresa still points its data at m.Carpeta.
        grl_DirectorioAplicacion = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        clt_RUT = 66666666 : clt_DV = "6" : clt_RazonSocial = "CLIENTE GENERICO"

        Using f As New frmPOS
            ' Both rows put the quantity, gross price and a 10 percent line discount (0 on the
            ' second row) in the third, fifth and seventh columns.
            f.dgvDetalle.Rows.Add("P1", "PRODUCTO UNO", 2, "UN", 1190, 1000, 10, 0, False, "", 0, 0, 0, 0, 0, 0, 0, 0, "")
            f.dgvDetalle.Rows.Add("P2", "PRODUCTO DOS", 1, "UN", 595, 500, 0, 0, False, "", 0, 0, 0, 0, 0, 0, 0, 0, "")
            f.TotalLinea(0)
            f.TotalLinea(1)
            ' 2 × 1190 = 2380, and 10 percent off gives 2142.
            Assert.Equal(2142D, CDec(f.dgvDetalle.Rows(0).Cells("Total").Value))
            f.Calcular_Totales()
            ' 2142 + 595 = 2737 gross, and 2737 / 1.19 = 2300 net, leaving 437 of IVA.
            Assert.Equal(2737D, CDec(f.txtAPagar.Text))
            Assert.Equal(2300D, CDec(f.txtNeto.Text))
            Assert.Equal(437D, CDec(f.txtIVA.Text))

            f.Boleta(39)
        End Using
        Dim xml = File.ReadAllText(Path.Combine(m.Carpeta, "DTE", "DTE_39_000000001.XML"), Text.Encoding.GetEncoding("ISO-8859-1"))
        Assert.Contains("<MntTotal>2737</MntTotal>", xml)
        Assert.Contains("<NmbItem>PRODUCTO DOS</NmbItem>", xml)
        ' The file must carry two XML signatures, not one.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(xml, "<SignatureValue>").Count)
        Assert.StartsWith("%PDF", File.ReadAllText(Path.Combine(m.Carpeta, "DTE", "DTE-39-00000001.pdf")))
        ' Using folio 1 advances the available folio in CAF.xml to 2.
        Assert.Contains("<CAF_Folio_Disponible>2</CAF_Folio_Disponible>", File.ReadAllText(Path.Combine(m.Carpeta, "CAF.xml")))
    End Sub

    ''' <summary>In a month-first culture a boleta still signs the day-first resolution date frmEmpresa saves (22/08/2014) as 2014-08-22.</summary>
    <FactConPantalla>
    Public Sub Boleta39_FechaResolucionDiaPrimeroEnCulturaMesPrimero()
        Dim m As New Material
        m.Certificado()
        m.TablaCaf(39, 1, 10)
        Empresa(m, "")
        Cargar_Variables()
        ' The resolution date is replaced after loading with the day-first text frmEmpresa saves.
        _dtoEmpresa.FechaResolucion = "22/08/2014"
        grl_DirectorioAplicacion = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        clt_RUT = 66666666 : clt_DV = "6" : clt_RazonSocial = "CLIENTE GENERICO"
        ' The culture is saved and restored in Finally so later tests keep their own.
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Using f As New frmPOS
                f.dgvDetalle.Rows.Add("P1", "PRODUCTO UNO", 1, "UN", 1190, 1000, 0, 0, False, "", 0, 0, 0, 0, 0, 0, 0, 0, "")
                f.TotalLinea(0)
                f.Calcular_Totales()
                f.Boleta(39)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
        ' Under en-US, 22/08 read month-first is no valid date, yet FchResol must still be
        ' 2014-08-22.
        Assert.Contains("<FchResol>2014-08-22</FchResol>", File.ReadAllText(Path.Combine(m.Carpeta, "DTE", "DTE_39_000000001.XML"), Text.Encoding.GetEncoding("ISO-8859-1")))
    End Sub

    ''' <summary>With no Empresa.xml, frmEmpresa opens in a month-first culture showing the built-in resolution date 22/08/2014.</summary>
    <FactConPantalla>
    Public Sub frmEmpresa_AbreConLaFechaDeResolucionDiaPrimero()
        ' A new empty folder has no Empresa.xml, so the form opens on the built-in values.
        grl_DirectorioAplicacion = New Material().Carpeta
        Cargar_Variables()
        ' DirectorioDatos is pointed at the test host's Data folder for the form to use.
        _dtoEmpresa.DirectorioDatos = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Using f As New frmEmpresa
                f.Show()
                Assert.Equal(New Date(2014, 8, 22), f.dtpFecRes.Value.Date)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    ''' <summary>Cancelling the folder picker leaves the data folder as it was.</summary>
    <FactConPantalla>
    Public Sub frmEmpresa_CarpetaDeDatosQuedaSiSeCancelaLaSeleccion()
        grl_DirectorioAplicacion = New Material().Carpeta
        Cargar_Variables()
        _dtoEmpresa.DirectorioDatos = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
        Using f As New frmEmpresa
            f.Show()
            f.txtDirectorioDatos.Text = "C:\Datos\"
            ' The click handler is run inside Mensajes, which closes the folder dialog as it would
            ' be cancelled.
            Mensajes(Sub() GetType(frmEmpresa).GetMethod("btnDocEntrada_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty}))
            Assert.Equal("C:\Datos\", f.txtDirectorioDatos.Text)
        End Using
    End Sub

    ''' <summary>A factura (33) passes clsFactura.DTE's checks and reaches its save, which fails into its own database message here.</summary>
    <FactConPantalla>
    Public Sub Factura33_LlegaALaBaseDeDatos()
        ' Failing with the database message shows that clsFactura.DTE's checks all passed first.
        Assert.StartsWith("Existen problemas al actualizar BD", Factura33("AV. UNO 123"))
    End Sub

    ''' <summary>A factura clsFactura refuses (no address) stops Factura with the reason, so the close (btnCerrarVenta_Click) never reaches the till's GrabarVentas.</summary>
    <FactConPantalla>
    Public Sub Factura33_SinDireccionSeDetieneConElMotivo()
        Assert.Contains("Debe ingresar Direccion Despacho", Factura33(""))
    End Sub

    ''' <summary>Runs frmPOS.Factura(33) for one line, for a customer at the given address; gives the message it stops with.</summary>
    Private Function Factura33(ByVal direccion As String) As String
        Dim m As New Material
        Empresa(m, "")
        Cargar_Variables()
        clt_RUT = 11111111 : clt_DV = "1" : clt_RazonSocial = "CLIENTE SPA" : clt_Direccion = direccion
        Using f As New frmPOS
            f.dgvDetalle.Rows.Add("P1", "PRODUCTO UNO", 2, "UN", 1190, 1000, 10, 0, False, "", 0, 0, 0, 0, 0, 0, 0, 0, "")
            f.TotalLinea(0)
            ' Invoke wraps Factura's exception in TargetInvocationException, so the reason is in
            ' InnerException.
            Dim ex = Assert.Throws(Of Reflection.TargetInvocationException)(Sub() GetType(frmPOS).GetMethod("Factura", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {33}))
            Return ex.InnerException.Message
        End Using
    End Function

    ''' <summary>A line's quantity edited as a number, or cleared, is checked; after a refused entry the cashier is taken back to the entry row.</summary>
    <FactConPantalla>
    Public Sub dgvDetalle_CantidadEditadaSeValidaYVuelveALaFilaDeIngreso()
        grl_DirectorioAplicacion = New Material().Carpeta
        Cargar_Variables()
        Using f As New frmPOS
            ' Reading Handle creates the form's window, which the grid needs for editing without
            ' the form being shown.
            Dim h = f.Handle
            f.dgvDetalle.Rows.Add("P1", "PRODUCTO UNO", 2, "UN", 1190, 1000, 10, 0, False, "", 0, 0, 0, 0, 0, 0, 0, 0, "")
            ' CellEndEdit for column 2, row 0 is the quantity cell's end of edit, called directly
            ' each time.
            Dim finEdicion As Action = Sub() GetType(frmPOS).GetMethod("dgvDetalle_CellEndEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f.dgvDetalle, New Windows.Forms.DataGridViewCellEventArgs(2, 0)})
            Assert.Empty(Mensajes(finEdicion))
            Assert.Equal(2D, f.dgvDetalle.Rows(0).Cells(2).Value)
            f.dgvDetalle.Rows(0).Cells(2).Value = Nothing
            Assert.Equal({"Debe ingresar un dato numerico"}, Mensajes(finEdicion))
            ' After the message, a cleared quantity is set to 0.
            Assert.Equal(0, f.dgvDetalle.Rows(0).Cells(2).Value)

            f.dgvDetalle.CurrentCell = f.dgvDetalle.Rows(0).Cells(2)
            f.dgvDetalle.BeginEdit(True)
            ' "dos" is no number. Moving the current cell commits the edit, which raises the
            ' message.
            f.dgvDetalle.EditingControl.Text = "dos"
            Assert.Equal({"Debe ingresar un dato numerico"}, Mensajes(Sub() f.dgvDetalle.CurrentCell = f.dgvDetalle.Rows(0).Cells(4)))
            Windows.Forms.Application.DoEvents()
            ' After DoEvents the current cell is column 0 of the last row, the entry row.
            Assert.Equal(New Drawing.Point(0, f.dgvDetalle.Rows.Count - 1), f.dgvDetalle.CurrentCellAddress)
        End Using
    End Sub

    <FactConPantalla>
    Public Sub IDPAGOCAJA_NumeraLosPagosDesdeIDPagos()
        Dim m As New Material
        ' Calls on one form return "1" and then "2", so each call advances the count kept from
        ' IDPagos.xml.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IDPagos.xml"), Path.Combine(m.Carpeta, "IDPagos.xml"))
        grl_DirectorioAplicacion = m.Carpeta
        Using f As New frmPOS
            Assert.Equal("1", f.IDPAGOCAJA())
            Assert.Equal("2", f.IDPAGOCAJA())
        End Using
    End Sub

    <FactConPantalla>
    Public Sub SincronizarPagos_EnviaElPagoAlServicioCentralComoDocumentos()
        Dim m As New Material
        Empresa(m, "")
        Cargar_Variables()
        Using servidor As New SincronizarServer.ServidorSincronizar, f As New frmPOS
            ' The URL is set after Cargar_Variables, so the send goes to the local server rather
            ' than the one in Empresa.xml.
            _dtoEmpresa.wsSincronizado = servidor.Url
            GetType(frmPOS).GetMethod("SincronizarPagos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {"<CancelacionDoc/>"})
            ' The server records exactly one call: SincronizaPOS, the issuer RUT, "5" and the
            ' payload passed in unchanged.
            Assert.Equal({"SincronizaPOS", Material.RutEmisor, "5", "<CancelacionDoc/>"}, servidor.Documentos.Single())
        End Using
    End Sub
End Class
