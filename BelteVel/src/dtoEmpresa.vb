''' <summary>
''' Holds company, document, printing, database and mail settings as public fields, shaped for
''' XmlSerializer. The root element has no namespace, and each field maps to a child element of the
''' same name. The Serializable attribute also allows runtime serialization of the whole object.
''' Nothing here validates or links the values; any rules about them live in the code that reads the
''' fields.
''' </summary>
<Serializable()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.1432"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class dtoEmpresa

    ''' <summary>
    ''' Element names must match field names exactly, including case and accents. For example, a
    ''' file must use ImprimeFormaPAgo, not ImprimeFormaPago, or that element is ignored.
    ''' </summary>
    Public RUT As String
    Public RazonSocial As String
    Public Giro As String
    Public GiroLargo As String
    Public Direccion As String
    Public Ciudad As String
    Public DesCiudad As String
    Public Comuna As String
    Public DesComuna As String
    Public KEY As String
    Public FechaResolucion As String
    ''' <summary>
    ''' xs:integer has no size limit, so XmlSerializer maps it to a String rather than a numeric
    ''' type. This field and the ACTECO fields below keep their numbers as text, with no range cap.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public NroResolucion As String
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO1 As String
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO2 As String
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO3 As String
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO4 As String
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO5 As String
    <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
    Public ACTECO6 As String

    Public Certificado As String
    Public Password As String
    Public RUTCert As String
    Public IDEquipo As String
    Public RUTSII As String
    Public SuscripcionSII As String
    Public Impresora As String
    ''' <summary>
    ''' Integer fields like this one need whole-number text in the XML or deserialization fails. An
    ''' absent element leaves the field at 0.
    ''' </summary>
    Public FormatoDoctos As Integer
    Public NroCopias As Integer
    Public ImprimeCedible As Integer
    Public ImpresoraBol As String
    Public FmtImpresionBol As Integer
    Public NroCopiasBol As Integer
    Public wwwVerificacion As String
    Public Logo As String
    Public wsSincronizado As String
    Public ConexionSQL As String
    Public BarraWindows As Integer
    Public DirectorioDatos As String
    Public TasaIVA As Integer
    Public Caja As Integer
    Public ClienteBoleta As Integer
    Public CodSucursal As String
    Public IndicadorImEspecificoCombustibles As Integer
    Public MontosBrutos As Integer
    Public ServidorSQL As String
    Public DataBaseSQL As String
    Public UserSQL As String
    Public PasswordSQL As String
    Public SolicitaVendedor As Integer
    Public ImprimeVendedorBOL As Integer
    Public ImprimeVendedorFac As Integer
    Public DecimalPrecioFac As Integer
    Public DecimalPrecioBOL As Integer
    Public DecimalCantidadFac As Integer
    Public DecimalCantidadBOL As Integer
    Public CodigoBalanza As Integer
    Public ImprimeFormaPAgo As Integer
    Public ImprimeVuelto As Integer
    Public BolCopiaCredito As Integer
    Public Sincronizacion As Integer
    Public Multipago As Integer
    Public transbank As Integer
    Public TAlimentacion As Integer
    Public ListaEleccion As Integer
    ''' <summary>
    ''' The field name contains an accented í, so the XML element must carry the same accented
    ''' spelling. Main in Inicio compares a member of this name on _dtoEmpresa with 2 to decide
    ''' whether to show the login form.
    ''' </summary>
    Public TipoAdministracíon As Integer
    Public idListaPrecio As String
    Public EnvioCorreo As Integer
    Public CorreoServer As String
    Public CorreoUser As String
    Public CorreoPassword As String
    Public CorreoSSL As String
    Public CorreoPort As String
    Public CCosto As String
    Public CodigoCCosto As String
    Public Sistema As String
    Public PrgImpresion As String
    Public DirPlantilla As String
    Public DescProduto As String
    Public Cotizacion As Integer
    Public TextoCotizacion As String
    Public CotizacionAnich As Integer
    Public CodigoReserva As String
    Public Reserva As Integer

    ''' <summary>
    ''' If a settings file lacks these elements, both fields deserialize as Nothing, so readers must
    ''' handle that case.
    ''' </summary>
    Public ConexionServidor As String
    Public Conexionbd As String
 
End Class
