Imports System.IO

''' <summary>
''' Processes the point of sale's electronic documents with the libraries and the settings
''' frmEmpresa saves (Empresa.xml): a boleta (39/41) is stamped with the CAF kept in
''' DirectorioDatos\CAF.xml (clseBoleta.DTEBoletaXML, next free folio), signed with the company's
''' certificate, checked against Esquemas\EnvioBOLETA_v11.xsd and written to DirectorioDatos\DTE;
''' its ticket (clsPDF.BolPDF's thermal layout) is written beside it as a PDF and printed when a
''' receipt printer is set.
''' </summary>
Public Class Procesadte

    Public Function Boleta(ByVal xmlDTE As String, ByVal TipoDocto As Integer) As String
        Dim DirDTE As String = _dtoEmpresa.DirectorioDatos & "\DTE"
        VerificarDirectorios(DirDTE)

        Dim docto As New clseBoleta.DTEBoletaXML
        docto.DIR_ESQUEMAS = grl_DirectorioAplicacion & "\Esquemas"
        docto.DirectorioCaf = _dtoEmpresa.DirectorioDatos
        docto.DirectorioDTE = DirDTE
        docto.Certificado = _dtoEmpresa.Certificado
        docto.ClaveCertificado = _dtoEmpresa.Password
        docto.TipoArchivo = "XML"
        docto.FechaResol = Format(Date.ParseExact(_dtoEmpresa.FechaResolucion, {"dd/MM/yyyy", "dd'/'MM'/'yyyy", "yyyy-MM-dd"}, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None), "yyyy-MM-dd")
        docto.NumeroResol = _dtoEmpresa.NroResolucion
        docto.RUTEmisor = _dtoEmpresa.RUT
        docto.RUTEnvia = _dtoEmpresa.RUTCert
        docto.RUTSII = _dtoEmpresa.RUTSII
        Dim Firmado As String = docto.Procesar_Archivo(xmlDTE)

        Dim Ticket As New clsPDF.BolPDF
        Ticket.Giro = _dtoEmpresa.GiroLargo
        Ticket.www = _dtoEmpresa.wwwVerificacion
        Ticket.Logo = _dtoEmpresa.Logo
        Ticket.SuscripcionSII = _dtoEmpresa.SuscripcionSII
        Ticket.Fecha_Resolucion = _dtoEmpresa.FechaResolucion
        Ticket.Numero_Resolucion = _dtoEmpresa.NroResolucion
        Ticket.Ciudad_Fecha = _dtoEmpresa.DesCiudad
        Ticket.Porcentaje_IVA = _dtoEmpresa.TasaIVA
        Ticket.Formato_IVA = "##\%"
        Ticket.Decimales_en_Cantidad = _dtoEmpresa.DecimalCantidadBOL
        Dim PDF() As Byte = Nothing
        Ticket.GeneraPDF(Firmado, PDF, "", False, _dtoEmpresa.FmtImpresionBol, _dtoEmpresa.NroCopiasBol)
        File.WriteAllBytes(DirDTE & "\DTE-" & TipoDocto & "-" & Format(docto.Folio, "00000000") & ".pdf", PDF)
        If _dtoEmpresa.ImpresoraBol <> "" Then
            Ticket.GeneraPDF(Firmado, Nothing, _dtoEmpresa.ImpresoraBol, True, _dtoEmpresa.FmtImpresionBol, _dtoEmpresa.NroCopiasBol)
        End If
        Return Firmado
    End Function

End Class
