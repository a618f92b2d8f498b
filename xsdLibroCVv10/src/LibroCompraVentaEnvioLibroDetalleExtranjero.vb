Imports System.Xml.XPath
Partial Public Class LibroCompraVentaEnvioLibroDetalleExtranjero

End Class
