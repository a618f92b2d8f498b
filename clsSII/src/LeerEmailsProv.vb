Option Compare Text

Imports System.Data.SqlClient
Imports clsDTOsTimb
Imports System.Text
Imports System.Xml
Imports clsValviria.Serializar
Imports OpenPop.Pop3
Imports OpenPop.Mime
Imports xsdRespuestaEnvioDTE_v10
Imports System.IO

''' <summary>
''' Reads supplier mail over IMAP or POP3 and recognises electronic-document XML attachments by
''' their root element and schema. It stores them through stored procedures, answers each supplier
''' EnvioDTE with a signed RespuestaDTE acknowledgement, and sends notice mails. Before calling
''' Leer_Correos, callers set the connection string, company RUT, state codes and folders, assign
''' LOG_Write, and fill the mail settings, for instance through BuscarParametrosEmail.
''' </summary>
Public Class LeerEmailsProv

#Region "Propiedades LeerEmailsProv"
    ''' <summary>
    ''' Recipient list for the rejection notices built in ProcesaRespuestaDTE, which reads it
    ''' through the auto-property's backing field _CorreosErrores. Leaving it empty skips
    ''' deserialising the response and sending any of those mails.
    ''' </summary>
    Public Property CorreosErrores As String = ""
    ''' <summary>
    ''' Recipient of the notice ValidarDTE sends when it rejects an invoice of type 33 or 34 that
    ''' carries no reference of type 801.
    ''' </summary>
    Public Property CorreoRechazos As String = ""
    ''' <summary>
    ''' Only the value "S" turns on the reference-801 check in ValidarDTE. Under Option Compare Text
    ''' "s" matches too; any other value skips the check.
    ''' </summary>
    Public Property RechazoDTEOC As String = ""
    ''' <summary>
    ''' When "S", ValidarDTE mails a notice with a document link for every DTE that passes the
    ''' duplicate and reference checks.
    ''' </summary>
    Public Property ReenvioDTE As String = ""
    ''' <summary>
    ''' Cap on how many messages one IMAP pass reads: Leer_Correos_IMAP takes only the newest
    ''' _cantidadProc messages, while Leer_Correos_POP reads every message on the server.
    ''' </summary>
    Private _cantidadProc As Int32 = 100
    ''' <summary>
    ''' Writer used by Leer_Correos_POP, ProcesarMensaje and ProcesarEnvioDTE. It must be assigned
    ''' through LOG_Write before those run, because they call Write on it directly, even when the
    ''' IMAP path is in use.
    ''' </summary>
    Private W_Log As StreamWriter
    ''' <summary>
    ''' Certificate password in stored form. ProcesarEnvioDTE hands it to Conection.Criptografia as
    ''' Dato_Encriptado and signs with the Dato_DesEncriptado it gives back.
    ''' </summary>
    Private _ClaveCertificado As String = ""
    Private _Certificado As String = ""
    ''' <summary>
    ''' Company RUT as the RUT helper's Rut_Sin_Formato returns it. ProcesarEnvioDTE re-derives the
    ''' hyphenated form from it for the response carátula and the receptor checks.
    ''' </summary>
    Private _IDEmpresa As String = Nothing
    Private _TipoCorreo As String = Nothing
    Private _LOG As String = ""
    Private _Protocolo As String = Nothing
    Private _server As String = Nothing
    Private _Port As String = Nothing
    Private _user As String = Nothing
    Private _password As String = Nothing
    ''' <summary>
    ''' Inbound security code. "N" means plain connection; "S", "T", "2" and "3" pick a protocol in
    ''' Leer_Correos_IMAP. Any value other than "N" turns the secure flag on for both IMAP and POP.
    ''' </summary>
    Private _SSL As String = "N"

    Private _Salida_server As String = Nothing
    Private _Salida_Port As String = Nothing
    Private _Salida_From As String = Nothing
    Private _Salida_user As String = Nothing
    Private _Salida_password As String = Nothing
    ''' <summary>
    ''' True only when the PACO_SALIDA_AUTH column equals "S"; passed as the SSL flag to every
    ''' outgoing Send_eMail in this class.
    ''' </summary>
    Private _Salida_SSL As Boolean = False

    ''' <summary>
    ''' Days after which a received document counts as late. Zero or less turns off the
    ''' late-documents report in ProcesarEnvioDTE.
    ''' </summary>
    Private _Antiguedad_Docto As Int32 = 0
    ''' <summary>
    ''' Correlative of the envelope being processed, returned by Fact_Inserta_xmlRecibidos in
    ''' Grabar_xmlRecibidos. It feeds the response ID, the acknowledgement subject, the notice mails
    ''' and every DTE row of that envelope, so it is only meaningful after that call.
    ''' </summary>
    Private _Corr As Integer

    Private _strConexion As String = Nothing
    Private _strConexionObdelio As String = Nothing

    ''' <summary>
    ''' Shared connection field: every query method overwrites it with a fresh connection and closes
    ''' it in its own Catch. Calls on one instance must therefore not overlap.
    ''' </summary>
    Private _Conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Result flag of the last lookup. BuscarParametrosEmail, Buscar_Contribuyente_Electronico and
    ''' Buscar_Otros_Parametros each overwrite it, so read it right after the call that set it.
    ''' </summary>
    Private _Existe As Boolean = False
    Private _Error As String = Nothing


    ''' <summary>
    ''' State codes handed to the stored procedures: _STD_DTE_VALIDADO for inserted DTE rows,
    ''' _STD_XML_EXPORTADO for the raw envelope, and the three response codes for
    ''' Fact_Actualiza_Respuesta_EnvioDTE. They stay zero unless the caller sets them.
    ''' </summary>
    Private _STD_DTE_VALIDADO As Int32
    Private _STD_XML_EXPORTADO As Int32
    Private _STD_XML_NO_EXPORTADO As Int32
    Private _STD_RESPUESTA_RECIBIDA As Int32
    Private _STD_ENVIO_XMLTERCEROS_RECIBIDA_RESPUESTA As Int32
    Private _STD_ENVIO_XMLTERCEROS_ENVIADO As Int32

    ''' <summary>
    ''' Folder of the XSD files. The setter keeps a trailing backslash so BuscarTipoEnv can append a
    ''' bare file name.
    ''' </summary>
    Private _DIR_ESQUEMAS As String
    Private _DIR_XML_RESPUESTAS As String
    ''' <summary>
    ''' Address the acknowledgement is mailed to. Buscar_Contribuyente_Electronico overwrites it
    ''' with the sender's registered COEL_Email before ProcesarEnvioDTE sends.
    ''' </summary>
    Private _EmailTercero As String
    Private _EmailResponsables As String
    Private _EmailResponsablesAntiguedad As String
    Private _EmailReenvioDTE As String
    Private _WEBReenvioDTE As String

    ''' <summary>
    ''' Reused across lookups: each method clears it before filling, so its tables hold only the
    ''' last query's result.
    ''' </summary>
    Public dsLeerEmailsProv As DataSet = New DataSet
    Public dsOtrosParametros As DataSet = New DataSet

    ''' <summary>
    ''' Receipt time of the mail being read, formatted as dd/MM/yyyy, the words "a las", then
    ''' HH:mm:ss. The backslash keeps the final s from being read as seconds. It goes into the
    ''' late-documents heading.
    ''' </summary>
    Private fecha_Correo As String
    Private _RUT As clsValviria.RUT = New clsValviria.RUT()
#End Region
#Region "Propiedades RecepcionDTE"
    ''' <summary>
    ''' Fields shared by the processing chain. The mail loops set filename and xml for each
    ''' attachment before calling ProcesarMensaje. ProcesarMensaje, ProcesarArchivo, BuscarTipoEnv,
    ''' ProcesarEnvioDTE and Grabar_xmlRecibidos read them instead of taking parameters, so they
    ''' must be set in that order.
    ''' </summary>
    Dim filename As String = Nothing
    Dim xml As String = Nothing
    Dim origen As String = Nothing
    ''' <summary>
    ''' Set by ProcesarArchivo from the chosen handler's result. ProcesarEnvioDTE declares a local
    ''' of the same name, which hides this field inside it.
    ''' </summary>
    Dim exitoProceso As Boolean = False
    ''' <summary>
    ''' Holds the root element name found by BuscarTipoEnv, or a "Tipo de envio desconocido" text
    ''' when ProcesarArchivo has no handler for that name.
    ''' </summary>
    Dim buftmp As String = Nothing
    Dim folio As Integer = 0
    Dim tipo As String = Nothing
    ''' <summary>
    ''' Full path of the XSD that BuscarTipoEnv chose from the root element name.
    ''' </summary>
    Dim esquema As String = Nothing
#End Region
#Region "Mensaje"
    ''' <summary>
    ''' Heading of the late-documents mail, matching the String.Format in ProcesarEnvioDTE: {0}
    ''' sender RUT, {1} company name, {2} day threshold, {3} today's date, {4} mail date. It opens a
    ''' table that m_Detalle rows fill and m_Pie closes; adding a slot needs a matching argument.
    ''' </summary>
    Dim m_Encabezado As String = "<html><body lang=""ES-CL""><div><span style='font-size: 10.0pt; font-family: ""Verdana"",""sans-serif""'>Los siguientes documentos del proveedor (<b>RUT: {0} Razón Social: {1}</b>) se han recibido con {2} o más días de atraso, según fecha de recepción <b>{3}</b> y fecha de envio de correo {4}.<br /><br /></span><table border=""1"" cellspacing=""0"" cellpadding=""0"" style=""border-collapse: collapse;" & _
                            "border: none"">" & _
                            "<tr><td align=""center"" style='width: 250px; border: solid windowtext 1.0pt; background: #BFBFBF;" & _
                            "padding: 0cm 5.4pt 0cm 5.4pt'><b><span style='font-size: 10.0pt; font-family: " & _
                            """Verdana"",""sans-serif""; color: black'>Tipo Documento</span> </b></td><td " & _
                            "align=""center"" style='width: 120px; border: solid windowtext 1.0pt; border-left: none;" & _
                            "background: #BFBFBF; padding: 0cm 5.4pt 0cm 5.4pt'><b><span style='font-size: 10.0pt; font-family: " & _
                            """Verdana"",""sans-serif""; color: black'>Folio N°</span></b></td><td align=""center"" style='width: 120px; border: solid windowtext 1.0pt; border-left: none;" & _
                            "background: #BFBFBF; padding: 0cm 5.4pt 0cm 5.4pt'><b><span style='font-size: 10.0pt; font-family: " & _
                            """Verdana"",""sans-serif""; color: black'>Fecha Emisión</span></b></td><td align=""center"" style='width: 120px; border: solid windowtext 1.0pt; border-left: none;" & _
                            "background: #BFBFBF; padding: 0cm 5.4pt 0cm 5.4pt'><b><span style='font-size: 10.0pt; font-family: " & _
                            """Verdana"",""sans-serif""; color: black'>Fecha Firma Documento</span></b></td><td align=""center"" style='width: 120px; border: solid windowtext 1.0pt; border-left: none;" & _
                            "background: #BFBFBF; padding: 0cm 5.4pt 0cm 5.4pt'><b><span style='font-size: 10.0pt; font-family: " & _
                            """Verdana"",""sans-serif""; color: black'>Fecha Firma Envio</span></b></td><td align=""center"" style='width: 130px; border: solid windowtext 1.0pt; border-left: none;" & _
                            "background: #BFBFBF; padding: 0cm 5.4pt 0cm 5.4pt'><b><span style='font-size: 10.0pt; font-family: " & _
                            """Verdana"",""sans-serif""; color: black'>Monto</span></b></td></tr>"

    ''' <summary>
    ''' One table row per late document, with six slots: type name, folio, issue date, document
    ''' signing time, envelope signing time and formatted amount.
    ''' </summary>
    Dim m_Detalle As String = "<tr><td align=""left"" style='border: solid windowtext 1.0pt; border-top: none; " & _
                 "padding: 0cm 5.4pt 0cm 5.4pt'><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""; color: black'>{0}</span></td><td align=""right"" style='border-top: none; border-left: none; border-bottom: solid windowtext 1.0pt;" & _
                 "border-right: solid windowtext 1.0pt; padding: 0cm 5.4pt 0cm 5.4pt'><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""; color: black'>{1}</span></td><td align=""center"" style='border-top: none; border-left: none; border-bottom: solid windowtext 1.0pt;" & _
                 "border-right: solid windowtext 1.0pt; padding: 0cm 5.4pt 0cm 5.4pt'><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""; color: black'>{2}</span></td><td align=""center"" style='border-top: none; border-left: none; border-bottom: solid windowtext 1.0pt;" & _
                 "border-right: solid windowtext 1.0pt; padding: 0cm 5.4pt 0cm 5.4pt'><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""; color: black'>{3}</span></td><td align=""center"" style='border-top: none; border-left: none; border-bottom: solid windowtext 1.0pt;" & _
                 "border-right: solid windowtext 1.0pt; padding: 0cm 5.4pt 0cm 5.4pt'><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""; color: black'>{4}</span></td><td align=""right"" style='border-top: none; border-left: none; border-bottom: solid windowtext 1.0pt;" & _
                 "border-right: solid windowtext 1.0pt; padding: 0cm 5.4pt 0cm 5.4pt'><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""; color: black'>{5}</span></td></tr>"

    ''' <summary>
    ''' Closes the table and html opened by m_Encabezado. ProcesarEnvioDTE appends it only when at
    ''' least one late row was added.
    ''' </summary>
    Dim m_Pie As String = "</table>" & _
                            "<b><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""; color: red'><br />Nota: </span></b><span style='font-size: 10.0pt; font-family: " & _
                 """Verdana"",""sans-serif""'>Este es un mensaje enviado en forma automática desde el Sistema GDDTE. Favor no responder.</span></div></body></html>"

    ''' <summary>
    ''' Body of the rejection mails from ProcesaRespuestaDTE, with seven slots: receiver RUT, type
    ''' description, folio, issue date, amount, rejection label and reason text.
    ''' </summary>
    Dim MensajeErrorXML As String = "<html><body lang=""""ES-CL""""><div><p class=MsoNormal><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>El Receptor RUT: {0} ha rechazado el siguiente documento electronico: </span></p><table border=1 cellspacing=0 cellpadding=0" & _
                            "style='margin-left:40.85pt;border-collapse:collapse;border:none;" & _
                            "mso-border-alt:solid windowtext .5pt;mso-yfti-tbllook:1184;mso-padding-alt:0cm 5.4pt 0cm " & _
                            "5.4pt'>" & _
                            "<tr><td width=123><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Tipo Documento</span></p></td><td width=400><p><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif""'>{1}</span></p></td></tr><tr><td width=123>" & _
                            "<p><span style='font-size:9.0pt;font-family:""Verdana""," & _
                            """sans-serif"";'>Folio</span></p></td><td width=400><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{2}</span></p></td></tr><tr><td width=123><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Fecha Emisión</span></p></td><td width=400><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{3}</span></p></td></tr><tr><td width=123><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>Monto Documento</span></p></td><td width=400><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{4}</span></p></td></tr><tr><td width=123><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>Rechazado por</span></p></td><td width=400><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{5}</span></p></td></tr><tr><td width=123><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>Razón Rechazo</span></p></td><td width=400><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{6}</span></p></td></tr></table><p><b><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>Nota: </span></b><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>Este es un mensaje enviado en forma " & _
                            "automática desde el Sistema GDDTE. Favor no responder.</span></div></body></html>"

    ''' <summary>
    ''' Body of the missing-reference notice from ValidarDTE, with eight slots; the last two are the
    ''' envelope ID and the correlative _Corr.
    ''' </summary>
    Dim MensajeOCXML As String = "<html><body lang=""ES-CL""><div><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>Se informa el rechazo del siguiente documento del proveedor, por no indicar la Orden de compra como referencia: </span></p><table border='1' cellspacing='0' cellpadding='0' " & _
                            "style='margin-left:40.85pt;border-collapse:collapse;border:none;'>" & _
                            "<tr><td width='123'><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>R.U.T</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>{0}</span></td></tr>" & _
                            "<tr><td width='123'><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Razón Social</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>{1}</span></td></tr>" & _
                            "<tr><td width='123'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Tipo Documento</span></p></td><td width='400'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{2}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Folio</span></p></td><td width='400'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{3}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Fecha Emisión</span></p></td><td width='400'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{4}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>Monto Documento</span></p></td><td width='400'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{5}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>ID Envio</span></p></td><td width='400'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{6}</span></p></td></tr><tr><td width='123'><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>Nro Registro</span></td><td width='400'><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{7}</span></td></tr></table><p><b><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""; color: red'>Nota: </span></b><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>Este es un mensaje enviado en forma automática desde " & _
                            "el Sistema GDDTE. Favor no responder.</span></div></body></html>"

    ''' <summary>
    ''' Same layout as MensajeOCXML plus slot {8}, the link built from WEBReenvioDTE and an
    ''' encrypted document key.
    ''' </summary>
    Dim MensajeRecepcionDTE As String = "<html><body lang=""ES-CL""><div><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>Se informa la recepción del siguiente documento: </span></p><table border='1' cellspacing='0' cellpadding='0' " & _
                            "style='margin-left:40.85pt;border-collapse:collapse;border:none;'>" & _
                            "<tr><td width='123'><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>R.U.T</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>{0}</span></td></tr>" & _
                            "<tr><td width='123'><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Razón Social</span></td><td width='400'><span style='font-size:9.0pt;font-family:""Verdana"",""sans-serif"";'>{1}</span></td></tr>" & _
                            "<tr><td width='123'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Tipo Documento</span></p></td><td width='400'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{2}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Folio</span></p></td><td width='400'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{3}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif"";'>Fecha Emisión</span></p></td><td width='400'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif""'>{4}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>Monto Documento</span></p></td><td width='400'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{5}</span></p></td></tr><tr><td width='123'><p><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>ID Envio</span></p></td><td width='400'><p><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{6}</span></p></td></tr><tr><td width='123'><span style='font-size:9.0pt;" & _
                            "font-family:""Verdana"",""sans-serif"";'>Nro Registro</span></td><td width='400'><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>{7}</span></td></tr>" & _
                            "<tr><td width='123'>&nbsp;</td><td width='400'><a href=""{8}"">Visualizar Documento</a></td></tr></table><p><b><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""; color: red'>Nota: </span></b><span style='font-size:9.0pt;font-family:" & _
                            """Verdana"",""sans-serif""'>Este es un mensaje enviado en forma automática desde " & _
                            "el Sistema GDDTE. Favor no responder.</span></div></body></html>"
#End Region
#Region "Funciones"

    ''' <summary>
    ''' Base of the link placed in the reception notice; ValidarDTE appends the encrypted document
    ''' key to it unchanged, so it must end the way the key expects to be joined.
    ''' </summary>
    Public Property WEBReenvioDTE As String
        Get
            Return _WEBReenvioDTE
        End Get
        Set(value As String)
            _WEBReenvioDTE = value
        End Set
    End Property

    Public Property EmailReenvioDTE As String
        Get
            Return _EmailReenvioDTE
        End Get
        Set(value As String)
            _EmailReenvioDTE = value
        End Set
    End Property

    ''' <summary>
    ''' Recipients of the late-documents report sent at the end of ProcesarEnvioDTE.
    ''' </summary>
    Public Property EmailResponsablesAntiguedad As String
        Get
            Return _EmailResponsablesAntiguedad
        End Get
        Set(value As String)
            _EmailResponsablesAntiguedad = value
        End Set
    End Property

    Public WriteOnly Property EmailResponsables As String
        Set(value As String)
            _EmailResponsables = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only pair, normally filled by Buscar_Parametros; ProcesarEnvioDTE uses both to sign
    ''' the response.
    ''' </summary>
    Public WriteOnly Property ClaveCertificado As String
        Set(value As String)
            _ClaveCertificado = value
        End Set
    End Property
    Public WriteOnly Property Certificado As String
        Set(value As String)
            _Certificado = value
        End Set
    End Property
    ''' <summary>
    ''' Connection string used by every lookup and Execute call in this class.
    ''' </summary>
    Public Property strConexion() As String
        Get
            Return _strConexion
        End Get
        Set(ByVal value As String)
            _strConexion = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the log writer; it must be set before reading mail through POP or processing any
    ''' attachment.
    ''' </summary>
    Public Property LOG_Write As StreamWriter
        Get
            Return W_Log
        End Get
        Set(value As StreamWriter)
            W_Log = value
        End Set
    End Property
    Public Property strConexionObdelio() As String
        Get
            Return _strConexionObdelio
        End Get
        Set(ByVal value As String)
            _strConexionObdelio = value
        End Set
    End Property
    ''' <summary>
    ''' Running text: the mail loops append each sender, and the IMAP path appends failure messages.
    ''' Nothing in this class clears it between cycles.
    ''' </summary>
    Public Property LOG As String
        Get
            Return _LOG
        End Get
        Set(value As String)
            _LOG = value
        End Set
    End Property
    Public ReadOnly Property Existe() As Boolean
        Get
            Return _Existe
        End Get
    End Property
    ''' <summary>
    ''' Cleared by Grabar_xmlRecibidos and filled by Actualizar_AcuseRecibo on failure, since that
    ''' method does not throw.
    ''' </summary>
    Public ReadOnly Property msgError() As String
        Get
            Return _Error
        End Get
    End Property
    Public Property IDEmpresa() As String
        Get
            Return _IDEmpresa
        End Get
        Set(ByVal Value As String)
            ' Normalises the incoming RUT through the helper and keeps what Rut_Sin_Formato
            ' returns, so later code can re-format it with RutConFormato.
            _RUT.Rut_Sin_Formato = Value
            _IDEmpresa = _RUT.Rut_Sin_Formato
        End Set
    End Property
    ''' <summary>
    ''' Key that BuscarParametrosEmail sends to Fact_Buscar_ParametrosEmail to pick the mail
    ''' account.
    ''' </summary>
    Public Property TipoCorreo() As String
        Get
            Return _TipoCorreo
        End Get
        Set(ByVal Value As String)
            _TipoCorreo = Value
        End Set
    End Property
    Public Property Antiguedad_Docto() As Int32
        Get
            Return _Antiguedad_Docto
        End Get
        Set(ByVal Value As Int32)
            _Antiguedad_Docto = Value
        End Set
    End Property
    ''' <summary>
    ''' Leer_Correos uses POP3 only when this equals "POP3" (case-insensitive here); any other
    ''' value, including Nothing, selects IMAP.
    ''' </summary>
    Public Property Protocolo() As String
        Get
            Return _Protocolo
        End Get
        Set(ByVal Value As String)
            _Protocolo = Value
        End Set
    End Property
    Public Property server() As String
        Get
            Return _server
        End Get
        Set(ByVal Value As String)
            _server = Value
        End Set
    End Property
    Public Property Port() As String
        Get
            Return _Port
        End Get
        Set(ByVal Value As String)
            _Port = Value
        End Set
    End Property
    Public Property user() As String
        Get
            Return _user
        End Get
        Set(ByVal Value As String)
            _user = Value
        End Set
    End Property
    Public Property password() As String
        Get
            Return _password
        End Get
        Set(ByVal Value As String)
            _password = Value
        End Set
    End Property
    Public Property SSL() As String
        Get
            Return _SSL
        End Get
        Set(ByVal Value As String)
            _SSL = Value
        End Set
    End Property

    Public Property Salida_server() As String
        Get
            Return _Salida_server
        End Get
        Set(ByVal Value As String)
            _Salida_server = Value
        End Set
    End Property
    Public Property Salida_Port() As String
        Get
            Return _Salida_Port
        End Get
        Set(ByVal Value As String)
            _Salida_Port = Value
        End Set
    End Property
    Public Property Salida_user() As String
        Get
            Return _Salida_user
        End Get
        Set(ByVal Value As String)
            _Salida_user = Value
        End Set
    End Property
    Public Property Salida_From() As String
        Get
            Return _Salida_From
        End Get
        Set(ByVal Value As String)
            _Salida_From = Value
        End Set
    End Property
    Public Property Salida_password() As String
        Get
            Return _Salida_password
        End Get
        Set(ByVal Value As String)
            _Salida_password = Value
        End Set
    End Property
    Public Property Salida_SSL() As Boolean
        Get
            Return _Salida_SSL
        End Get
        Set(ByVal Value As Boolean)
            _Salida_SSL = Value
        End Set
    End Property
    Public Property STD_DTE_VALIDADO() As Int32
        Get
            Return _STD_DTE_VALIDADO
        End Get
        Set(ByVal Value As Int32)
            _STD_DTE_VALIDADO = Value
        End Set
    End Property
    Public Property STD_XML_NO_EXPORTADO() As Int32
        Get
            Return _STD_XML_NO_EXPORTADO
        End Get
        Set(ByVal Value As Int32)
            _STD_XML_NO_EXPORTADO = Value
        End Set
    End Property

    Public Property STD_XML_EXPORTADO() As Int32
        Get
            Return _STD_XML_EXPORTADO
        End Get
        Set(ByVal Value As Int32)
            _STD_XML_EXPORTADO = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only codes passed unchanged to Fact_Actualiza_Respuesta_EnvioDTE in
    ''' ProcesaRespuestaDTE.
    ''' </summary>
    Public WriteOnly Property STD_RESPUESTA_RECIBIDA() As Int32
        Set(ByVal Value As Int32)
            _STD_RESPUESTA_RECIBIDA = Value
        End Set
    End Property
    Public WriteOnly Property STD_ENVIO_XMLTERCEROS_RECIBIDA_RESPUESTA() As Int32
        Set(ByVal Value As Int32)
            _STD_ENVIO_XMLTERCEROS_RECIBIDA_RESPUESTA = Value
        End Set
    End Property
    Public WriteOnly Property STD_ENVIO_XMLTERCEROS_ENVIADO() As Int32
        Set(ByVal Value As Int32)
            _STD_ENVIO_XMLTERCEROS_ENVIADO = Value
        End Set
    End Property
    Public Property DIR_ESQUEMAS() As String
        Get
            Return _DIR_ESQUEMAS
        End Get
        Set(ByVal Value As String)
            _DIR_ESQUEMAS = Value
            ' Ensures one trailing backslash. "C:\Esquemas" becomes "C:\Esquemas\", a value
            ' already ending in "\" is kept, and an empty or Nothing value becomes "\" because Len
            ' of Nothing is 0.
            If Len(_DIR_ESQUEMAS) > 0 Then
                If Mid(_DIR_ESQUEMAS, Len(_DIR_ESQUEMAS), 1) <> "\" Then
                    _DIR_ESQUEMAS = _DIR_ESQUEMAS + "\"
                End If
            Else
                _DIR_ESQUEMAS = "\"
            End If
        End Set
    End Property
    Public Property DIR_XML_RESPUESTAS() As String
        Get
            Return _DIR_XML_RESPUESTAS
        End Get
        Set(ByVal Value As String)
            _DIR_XML_RESPUESTAS = Value
            ' Same normalisation; ProcesarEnvioDTE saves the signed response as this folder plus
            ' the response ID plus ".xml".
            If Len(_DIR_XML_RESPUESTAS) > 0 Then
                If Mid(_DIR_XML_RESPUESTAS, Len(_DIR_XML_RESPUESTAS), 1) <> "\" Then
                    _DIR_XML_RESPUESTAS = _DIR_XML_RESPUESTAS + "\"
                End If
            Else
                _DIR_XML_RESPUESTAS = "\"
            End If
        End Set
    End Property
    Public Property EmailTercero() As String
        Get
            Return _EmailTercero
        End Get
        Set(ByVal Value As String)
            _EmailTercero = Value
        End Set
    End Property

    ''' <summary>
    ''' Asks Fact_Buscar_Folio_Envio about the RUT and reports whether any row came back. The RUT
    ''' goes inside a quoted literal with each apostrophe doubled, and the rows stay in
    ''' dsLeerEmailsProv.
    ''' </summary>
    Public Function esEmisorElectronico(ByVal rut As String) As Boolean
        dsLeerEmailsProv.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Dim da As OleDb.OleDbDataAdapter

            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_Buscar_Folio_Envio @Rut = '" & Replace(rut, "'", "''") & "'", _Conn)

            dsLeerEmailsProv.Clear()
            da.Fill(dsLeerEmailsProv)
            Conn.CerrarConexion(_Conn)
            da.Dispose()
            If dsLeerEmailsProv.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As System.Exception
            ' Closes the shared connection and rethrows with the message text only, so callers see
            ' a plain Exception.
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Loads the mail account for _TipoCorreo from the first row of Fact_Buscar_ParametrosEmail. It
    ''' must run, or the same fields must be set through properties, before Leer_Correos, which
    ''' reads the inbound settings; the processing chain later reads the outbound ones.
    ''' </summary>
    Public Sub BuscarParametrosEmail()
        Try
            Dim Conn As New Conection.Conexion
            Dim da As OleDb.OleDbDataAdapter
            dsLeerEmailsProv.Clear()
            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_Buscar_ParametrosEmail @TipoCorreo='" & _
                Replace(_TipoCorreo, "'", "''") & "'", _Conn)

            da.Fill(dsLeerEmailsProv)
            If dsLeerEmailsProv.Tables(0).Rows.Count > 0 Then
                ' Each column is assigned to a String field; a NULL column cannot convert and ends
                ' in the wrapped "Error Busqueda de parametros" exception.
                _Protocolo = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_PROTOCOLO")
                _server = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_SVR_ENTRADA")
                _Port = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_PUERTO_ENTRADA")
                _user = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_USUARIO")
                _password = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_PASSWORD")
                _SSL = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_ENTRADA_AUTH")

                _Salida_server = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_SVR_SALIDA")
                _Salida_Port = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_PUERTO_SALIDA")
                _Salida_From = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_MAIL")
                ' The same PACO_USUARIO and PACO_PASSWORD columns serve both the inbound login and
                ' outbound authentication.
                _Salida_user = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_USUARIO")
                _Salida_password = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_PASSWORD")

                ' The comparison yields True only for "S" ("s" too under Option Compare Text);
                ' anything else leaves outgoing SSL off.
                _Salida_SSL = dsLeerEmailsProv.Tables(0).Rows(0).Item("PACO_SALIDA_AUTH") = "S"

                _Existe = True
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            dsLeerEmailsProv.Dispose()
        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception("Error Busqueda de parametros: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the company's response folder and certificate data for _IDEmpresa. Setting them
    ''' through the properties applies the trailing-backslash rule to the folder. With no row it
    ''' throws, which stops Leer_Correos before any mail is touched.
    ''' </summary>
    Public Sub Buscar_Parametros()
        Dim dsFact As New DataSet


        dsFact.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Dim da As OleDb.OleDbDataAdapter

            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            ' Re-feeds the stored RUT so _RUT.RUT gives the form Fact_Buscar_Parametros_Empresa
            ' receives; that value is concatenated without quotes.
            _RUT.Rut_Sin_Formato = _IDEmpresa
            da = New OleDb.OleDbDataAdapter("Fact_Buscar_Parametros_Empresa @RUT=" & _RUT.RUT, _Conn)

            dsFact.Clear()
            da.Fill(dsFact)
            If dsFact.Tables(0).Rows.Count > 0 Then
                DIR_XML_RESPUESTAS = dsFact.Tables(0).Rows(0).Item("EMPR_DIR_XML_RESPUESTAS")
                Certificado = dsFact.Tables(0).Rows(0).Item("EMPR_Certificado")
                ClaveCertificado = dsFact.Tables(0).Rows(0).Item("EMPR_Clave_Certificado")
            Else
                Throw New System.Exception("No se ha configurado la generación de los XML de Respuestas (DIR_XML_RESPUESTAS).")
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            dsFact.Dispose()

        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

#End Region
#Region "Procesar Emails"
    ''' <summary>
    ''' Entry point. Company parameters are loaded first so the response folder and certificate
    ''' exist before any attachment is processed; any failure is rethrown with the message text
    ''' only.
    ''' </summary>
    Public Sub Leer_Correos()
        Try
            Buscar_Parametros()
            If _Protocolo = "POP3" Then
                Me.Leer_Correos_POP()
            Else
                Me.Leer_Correos_IMAP()
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads up to _cantidadProc of the newest INBOX messages and hands every named attachment to
    ''' ProcesarMensaje through the filename and xml fields. Each mail is logged with GuardarLog,
    ''' and the message is deleted from the server unless its processing threw.
    ''' </summary>
    Public Sub Leer_Correos_IMAP()

        'Declaro clienetes de correo y conexion al servidor imap
        Dim vlProtocolos() As System.Security.Authentication.SslProtocols = _
                            {System.Security.Authentication.SslProtocols.None, _
                             System.Security.Authentication.SslProtocols.Default, _
                             System.Security.Authentication.SslProtocols.Tls, _
                             System.Security.Authentication.SslProtocols.Ssl2, _
                             System.Security.Authentication.SslProtocols.Ssl3}

        Dim mSSL As System.Security.Authentication.SslProtocols = System.Security.Authentication.SslProtocols.None
        ' Maps the one-letter _SSL code to a protocol from vlProtocolos: "N" None, "S" Default,
        ' "T" Tls, "2" Ssl2, "3" Ssl3. An unknown code keeps None while the secure flag passed to
        ' the client is still True.
        Select Case _SSL
            Case "N"
                mSSL = vlProtocolos(0)
            Case "S"
                mSSL = vlProtocolos(1)
            Case "T"
                mSSL = vlProtocolos(2)
            Case "2"
                mSSL = vlProtocolos(3)
            Case "3"
                mSSL = vlProtocolos(4)
        End Select

        ' The third argument is True for every code except "N", so this flag and the protocol
        ' chosen above together decide how the connection is made.
        Dim vlCliente As New ImapX.ImapClient(_server, CInt(_Port), Not (_SSL = "N"), mSSL, True)
        Dim i As Int32
        Dim vlCorreos As ImapX.MessageCollection
        Dim vlUltimoCorreo As Boolean

        Dim InicEmail As Int32 = 0

        ' Cycle markers go to the daily file written by GuardarLog, not to W_Log.
        Me.GuardarLog("****************************** INICIO CICLO " & Format(Now, "dd/MM/yyyy HH:mm:ss") & " ******************************")

        Me.GuardarLog("Empresa: " & _IDEmpresa & " Usuario: " & _user)

        Me.GuardarLog(_user)
        Dim InicGlobal As Int32 = 0

        Try
            'Conectarme almacen correos
            If vlCliente.Connection Then
                'Log del sistema
                If vlCliente.LogIn(_user, _password) Then

                    vlCorreos = vlCliente.Folders("INBOX").Search("ALL", True)
                    vlUltimoCorreo = False

                    ' Worked example with _cantidadProc = 100: 250 messages give InicEmail = 150,
                    ' and the loop runs i = 249 down to 150, exactly 100 messages, highest index
                    ' first. With 40 messages InicEmail stays 0 and all 40 are read.
                    If vlCorreos.Count > 0 Then
                        InicGlobal = vlCorreos.Count
                        'Exporar todos los correos
                        If InicGlobal > _cantidadProc Then
                            InicEmail = InicGlobal - _cantidadProc
                        Else
                            If InicGlobal >= 1 Then
                                InicEmail = 0
                            End If
                        End If

                        For i = InicGlobal - 1 To InicEmail Step -1
                            ' Reset per message; becomes True when any attachment of that message
                            ' was accepted by ProcesarMensaje.
                            vlUltimoCorreo = False

                            Dim message As ImapX.Message = vlCorreos(i)
                            Try
                                ' Stored in a field so ProcesarEnvioDTE can put the mail time into
                                ' the late-documents heading.
                                fecha_Correo = Format(message.Date, "dd/MM/yyyy a la\s HH:mm:ss")
                                origen = message.From.ToString()
                                LOG += origen & "-"

                                Dim attachments As List(Of ImapX.Attachment) = message.Attachments

                                'Revisar si posee archivos adjuntos
                                If attachments.Count > 0 Then
                                    For Each attachment As ImapX.Attachment In attachments
                                        filename = attachment.FileName
                                        If filename <> "" Then
                                            ' ISO-8859-1 maps every byte to one character, so the
                                            ' attachment bytes become a string without loss,
                                            ' whatever encoding the XML declares. The POP path
                                            ' uses the part's own BodyEncoding instead.
                                            Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
                                            xml = encoding.GetString(attachment.FileData)

                                            '***** Síeste es el adjunto que buscamos lo desencriptamos y lo guardamos
                                            Dim esEncontrado As Boolean = ProcesarMensaje()

                                            ' esEncontrado is True when the attachment had an xml
                                            ' extension and ProcesarArchivo returned without
                                            ' throwing; an exception skips straight to the
                                            ' per-message Catch.
                                            If esEncontrado Then
                                                vlUltimoCorreo = True
                                            End If
                                        End If
                                    Next

                                    ' filename holds the last attachment's name, so with several
                                    ' attachments the log line names only the last one.
                                    If vlUltimoCorreo = False Then
                                        'No existen archivos para procesar dentro del correo
                                        Me.GuardarLog("Enviado por: " & message.From.ToString() & " con fecha " & message.Date.ToString & " NO se proceso el  archivo " & filename)
                                    Else
                                        Me.GuardarLog("Enviado por: " & message.From.ToString() & " con fecha " & message.Date.ToString & " se proceso el  archivo " & filename & " - OK")
                                    End If
                                End If

                            Catch ex As Exception
                                ' On any failure the error and the raw XML go to the daily log,
                                ' and Continue For skips the DeleteMessage that follows. The
                                ' message stays in INBOX and is read again on the next cycle.
                                _LOG += ex.Message & vbCrLf
                                Me.GuardarLog("Enviado por: " & message.From.ToString() & " con fecha " & message.Date.ToString & " se proceso el  archivo " & filename & " - ERROR" & vbCrLf & _
                                              vbTab & vbTab & vbTab & ex.Message & vbCrLf & vbCrLf & xml & vbCrLf)
                                Continue For
                            End Try

                            'No quiero tener lo correos en el servidor entonces
                            vlCliente.Folders("INBOX").DeleteMessage(message)
                        Next
                    End If
                Else
                    Me.GuardarLog("Bandeja de entrada del correo esta vacia. *** --------------- ***")
                End If
            Else
                Me.GuardarLog("Conexión  con servidor de correo ha Fallado. *** --------------- ***")
            End If
        Catch ex As Exception
            ' A failure outside the per-message handler (connect, login, search) logs the abort,
            ' tries a silent disconnect, and rethrows the message to Leer_Correos.
            Me.GuardarLog("****************************** ABORTO CICLO ( TRY 1) " & Format(Now, "dd/MM/yyyy HH:mm:ss ******************************") & vbCrLf)
            Me.GuardarLog(ex.Message)
            Try
                If vlCliente.IsConnected Then vlCliente.Disconnect()
            Catch
            End Try
            Throw New System.Exception(ex.Message)
        End Try

        ' A disconnect error at the end of a normal cycle is only logged, so the cycle still
        ' reports as finished.
        If vlCliente.IsConnected Then
            Try
                vlCliente.Disconnect()
            Catch ex As Exception
                Me.GuardarLog("****************************** ABORTO CICLO (TRY 2)" & Format(Now, "dd/MM/yyyy HH:mm:ss ******************************") & vbCrLf)
                Me.GuardarLog(ex.Message)
            End Try
        End If

        Me.GuardarLog("****************************** FINALIZO CICLO " & Format(Now, "dd/MM/yyyy HH:mm:ss ******************************"))
    End Sub

    ''' <summary>
    ''' Reads every message on the POP3 server, highest number first, with no _cantidadProc cap.
    ''' Each named attachment goes through ProcesarMensaje, and progress is written to W_Log, which
    ''' must already be set.
    ''' </summary>
    Public Sub Leer_Correos_POP()
        'intento de conexión con el servidor de POP
        Dim pop3Client As New Pop3Client()

        Try
            'Connect to the server
            pop3Client.Connect(_server, _
                               CInt(Convert.ToInt64(_Port)), _
                               Not (_SSL = "N"))
            'Authenticate ourselves towards the server
            pop3Client.Authenticate(_user, _
                                    _password, _
                                    AuthenticationMethod.UsernameAndPassword)
            'Obtenemos la cantidad de mensajes que tenemos en el servidor
            Dim messageCount As Integer = pop3Client.GetMessageCount()

            Dim vl_Correo As Boolean = False
            ' Hay correos en la Bandeja de entrada?
            W_Log.Write(messageCount & " Correos a procesar" & vbCrLf)

            If messageCount > 0 Then

                'Most servers give the latest message the highest number
                For i As Integer = messageCount To 1 Step -1
                    vl_Correo = False
                    ' GetMessage sits outside the per-message Try, so a download failure ends the
                    ' whole run through the outer Catch instead of moving on to the next number.
                    Dim message As OpenPop.Mime.Message = pop3Client.GetMessage(i)
                    ' Everything from here to DeleteMessage shares one Try. If any attachment
                    ' throws, the error goes to W_Log, the message is not marked for deletion, and
                    ' the loop moves to the next number.
                    Try
                        fecha_Correo = Format(message.Headers.DateSent, "dd/MM/yyyy a la\s HH:mm:ss")
                        ' buscamos si existe mensaje de texto
                        Dim messageText As OpenPop.Mime.MessagePart = message.FindFirstPlainTextVersion()

                        If Not IsNothing(messageText) Then
                            ' We found some text plain
                            Dim body As String = messageText.GetBodyAsText()
                        End If

                        ' buscamos si existe archivos ajuntos en el correo
                        origen = message.Headers.From.ToString()
                        _LOG += origen & " - "
                        Dim messageAttachments As List(Of OpenPop.Mime.MessagePart) =
                        message.FindAllAttachments()

                        ' A message without attachments skips this block but is still deleted
                        ' below.
                        If Not IsNothing(messageAttachments) Then
                            ' Tiene archivos ajuntos
                            For Each attachment As OpenPop.Mime.MessagePart In messageAttachments

                                filename = attachment.FileName
                                If filename <> "" Then
                                    ' Decodes with the encoding the MIME part declares, unlike the
                                    ' fixed ISO-8859-1 of the IMAP path.
                                    Dim enconding As System.Text.Encoding = attachment.BodyEncoding
                                    xml = enconding.GetString(attachment.Body)
                                    '***** Síeste es el adjunto que buscamos lo desencriptamos y lo guardamos
                                    Dim esEncontrado As Boolean = Me.ProcesarMensaje()
                                    If esEncontrado Then
                                        vl_Correo = True
                                    End If
                                End If
                            Next

                            If Not vl_Correo Then
                                'Informamos que no hay documentos en el mensaje a leer
                                W_Log.Write("Sin Documentos a procesar (" & origen & ")" & vbCrLf)
                            Else
                                W_Log.Write("Correo Procesado (" & origen & ")" & vbCrLf)
                            End If

                        End If
                        'borramos el mensaje desde nuestro servidor
                        pop3Client.DeleteMessage(i)
                        W_Log.Write("Borrando mensaje" & vbCrLf)

                    Catch ex As Exception
                        W_Log.Write(ex.Message & vbCrLf)
                    End Try
                Next

            Else
                W_Log.Write("Bandeja de entrada del correo esta vacia." & vbCrLf)
            End If

        Catch ex As Exception
            ' Connection or authentication failures are written without a line break, the client
            ' is disconnected best-effort, and the message is rethrown.
            W_Log.Write(ex.Message)
            Try
                If pop3Client.Connected Then pop3Client.Disconnect()
            Catch
            End Try
            Throw New System.Exception(ex.Message)
        End Try

        'Desconecatr
        If pop3Client.Connected Then
            pop3Client.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' Decides from the current filename whether the attachment is XML. It returns True only when
    ''' ProcesarArchivo ran without throwing and False for other names, and it rethrows any
    ''' processing error to the caller's per-message handler.
    ''' </summary>
    Public Function ProcesarMensaje() As Boolean
        Dim procesoExitoso As Boolean = False

        Try
            '21.01.2017
            'Si se da el evento FileName = "(no name)" se debe a procesamientos de correo provenientes de 
            'versiones anterioires
            If filename <> "(no name)" Then
                'Los adjuntos que no cumplen con el patrón de búsqueda los marcamos como Mensajes Enviados
                'y no procesados
                If filename.Split(".").Length > 1 Then
                    If Mid(Trim(filename.Split(".")(filename.Split(".").Length - 1)), 1, 3) = "xml" Then
                        Me.ProcesarArchivo()
                        procesoExitoso = True
                    Else
                        W_Log.Write("Tipo archivo adjunto no corresponde (" & filename & ")." & vbCrLf)
                    End If
                Else
                    W_Log.Write("Tipo archivo adjunto no corresponde (" & filename & ")." & vbCrLf)
                End If
            End If
            Return procesoExitoso

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Routes the current xml by the root element name that BuscarTipoEnv returns. EnvioDTE,
    ''' EnvioBOLETA and RespuestaDTE go to their handlers and set exitoProceso. EnvioRecibos passes
    ''' schema validation but has no case, so only buftmp changes and no error is raised.
    ''' </summary>
    Public Sub ProcesarArchivo()
        Try
            buftmp = BuscarTipoEnv()

            Select Case buftmp
                Case "EnvioDTE"
                    exitoProceso = Me.ProcesarEnvioDTE()

                Case "EnvioBOLETA"
                    exitoProceso = Me.ProcesaEnvioBOLETA()

                Case "RespuestaDTE"
                    exitoProceso = Me.ProcesaRespuestaDTE()

                Case Else
                    buftmp = "Tipo de envio desconocido: " & buftmp
            End Select
        Catch ex As Exception
            ' BuscarTipoEnv signals a schema rejection as "Root|message". For an EnvioDTE the text
            ' after the first "|" becomes MSG_ERROR, so the sender still gets a rejected-envelope
            ' answer. A schema-rejected RespuestaDTE counts as done. Anything else is rethrown
            ' with the class prefix.
            If ex.Message.ToString.Split("|")(0) = "EnvioDTE" Then
                exitoProceso = Me.ProcesarEnvioDTE(ex.Message.ToString.Split("|")(1))
            Else
                If InStr(ex.Message.ToString, "RespuestaDTE|Envío Rechazado – Error de Schema") > 0 Then
                    exitoProceso = True
                Else
                    Throw New System.Exception("clsSII.LeerEmailsProv.ProcesarArchivo: " & ex.Message.ToString)
                End If
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Stores an incoming RespuestaDTE by passing the whole XML and the three response state codes
    ''' to Fact_Actualiza_Respuesta_EnvioDTE. When CorreosErrores is set, it then mails one
    ''' rejection notice per rejected document found in the response. Returns True or throws.
    ''' </summary>
    Public Function ProcesaRespuestaDTE() As Boolean
        Dim procesoExitoso As Boolean = False
        Dim GDExpress As Conection.Conexion
        Dim sql As String
        Try
            GDExpress = New Conection.Conexion
            sql = ""
            sql = "Fact_Actualiza_Respuesta_EnvioDTE "
            sql = sql & " @xml='" & Replace(xml, "'", "''") & "'"
            sql = sql & ", @STD_RESPUESTA_RECIBIDA=" & _STD_RESPUESTA_RECIBIDA
            sql = sql & ", @STD_ENVIO_XMLTERCEROS_RECIBIDA_RESPUESTA=" & _STD_ENVIO_XMLTERCEROS_RECIBIDA_RESPUESTA
            sql = sql & ", @STD_ENVIO_XMLTERCEROS_ENVIADO=" & _STD_ENVIO_XMLTERCEROS_ENVIADO

            GDExpress.Execute(sql, "", _strConexion)
            ' Conexion.Execute reports failure through getError rather than throwing, so the text
            ' is checked here and raised.
            If GDExpress.getError <> "" Then
                Throw New System.Exception(GDExpress.getError)
            End If

            If _CorreosErrores <> "" Then
                ' The response is read for two item kinds, chosen by TypeName: RecepcionEnvio
                ' items, and ResultadoDTE items in the Else branch.
                Dim xmlResp As xsdRespuestaEnvioDTE_v10.RespuestaDTE = New xsdRespuestaEnvioDTE_v10.RespuestaDTE
                xmlResp = Serializar.DesSerializeObjeto(Of xsdRespuestaEnvioDTE_v10.RespuestaDTE)(xml)
                Dim eMail As clsValviria.Send_eMail = New clsValviria.Send_eMail
                eMail.Password = _Salida_password
                eMail.Port = _Salida_Port
                eMail.Server = _Salida_server
                eMail.SSL = _Salida_SSL
                eMail.User = _Salida_user
                Dim datEmail As String = ""

                For j As Int32 = 0 To xmlResp.Resultado.Items.Length - 1
                    If TypeName(xmlResp.Resultado.Items(j)) = "RespuestaDTEResultadoRecepcionEnvio" Then
                        Dim EnvioRecep As New RespuestaDTEResultadoRecepcionEnvio
                        EnvioRecep = CType(xmlResp.Resultado.Items(j), RespuestaDTEResultadoRecepcionEnvio)
                        ' Only envelopes received with state Item0 are inspected document by
                        ' document; an envelope rejected as a whole sends no mail here.
                        If EnvioRecep.EstadoRecepEnv = RespuestaDTEResultadoRecepcionEnvioEstadoRecepEnv.Item0 Then
                            For i As Int32 = 0 To EnvioRecep.RecepcionDTE.Length - 1
                                ' Each document state other than Item0 gets its label: Item1
                                ' signature, Item2 emisor RUT, Item3 receptor RUT, Item4 repeated,
                                ' Item99 other. Any other value leaves the label empty but still
                                ' sends the mail.
                                If EnvioRecep.RecepcionDTE(i).EstadoRecepDTE <> RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item0 Then
                                    Dim sError As String = ""
                                    If EnvioRecep.RecepcionDTE(i).EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item1 Then
                                        sError = "DTE No Recibido - Error de Firma"
                                    End If
                                    If EnvioRecep.RecepcionDTE(i).EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item2 Then
                                        sError = "DTE No Recibido - Error en RUT Emisor"
                                    End If
                                    If EnvioRecep.RecepcionDTE(i).EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item3 Then
                                        sError = "DTE No Recibido - Error en RUT Receptor"
                                    End If
                                    If EnvioRecep.RecepcionDTE(i).EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item4 Then
                                        sError = "DTE No Recibido - DTE Repetido"
                                    End If
                                    If EnvioRecep.RecepcionDTE(i).EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item99 Then
                                        sError = "DTE No Recibido - Otros"
                                    End If
                                    ' Mails go from the inbound account name _user to
                                    ' CorreosErrores with an html body. The type description comes
                                    ' from buscarTipoDoc, which costs one database lookup per
                                    ' mail.
                                    eMail.Send(_user, _CorreosErrores, "", "Documento Rechazado", String.Format(MensajeErrorXML, EnvioRecep.RecepcionDTE(i).RUTRecep,
                                                                                                               buscarTipoDoc(EnvioRecep.RecepcionDTE(i).TipoDTE),
                                                                                                               EnvioRecep.RecepcionDTE(i).Folio,
                                                                                                               EnvioRecep.RecepcionDTE(i).FchEmis,
                                                                                                               EnvioRecep.RecepcionDTE(i).MntTotal,
                                                                                                               sError,
                                                                                                               EnvioRecep.RecepcionDTE(i).RecepDTEGlosa), "", True)
                                End If
                            Next
                        End If
                    Else
                        ' Every item that is not a RecepcionEnvio is cast to ResultadoDTE, so this
                        ' relies on the response holding only these two kinds.
                        Dim RecepDTE As New RespuestaDTEResultadoResultadoDTE
                        RecepDTE = CType(xmlResp.Resultado.Items(j), RespuestaDTEResultadoResultadoDTE)
                        ' Only EstadoDTE Item2 produces a mail, labelled "DTE Rechazado" with the
                        ' response's own gloss as the reason.
                        If RecepDTE.EstadoDTE = RespuestaDTEResultadoResultadoDTEEstadoDTE.Item2 Then
                            eMail.Send(_user, _CorreosErrores, "", "Documento Rechazado", String.Format(MensajeErrorXML, RecepDTE.RUTRecep,
                                                                                                buscarTipoDoc(RecepDTE.TipoDTE),
                                                                                                RecepDTE.Folio,
                                                                                                RecepDTE.FchEmis,
                                                                                                RecepDTE.MntTotal,
                                                                                                "DTE Rechazado",
                                                                                                RecepDTE.EstadoDTEGlosa), "", True)

                        End If
                    End If
                Next
            End If

            procesoExitoso = True

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try

        Return procesoExitoso
    End Function

    ''' <summary>
    ''' Returning True lets ProcesarArchivo record a boleta envelope as handled, so its mail is
    ''' deleted; nothing is stored.
    ''' </summary>
    Public Function ProcesaEnvioBOLETA() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Handles a supplier EnvioDTE. It checks that the sender is registered, stores the raw
    ''' envelope to obtain _Corr, then validates and stores each DTE. It then builds, signs, saves
    ''' and mails a RespuestaDTE, plus a late-documents report when one applies. A non-empty
    ''' MSG_ERROR means the schema already failed, so the envelope is answered as rejected without
    ''' looking at its DTEs.
    ''' </summary>
    Public Function ProcesarEnvioDTE(Optional ByVal MSG_ERROR As String = "") As Boolean
        Dim vl_Obs_LCtrl As String = ""
        Dim procesoExitoso As Boolean = False
        Dim mailSaliente As String
        Dim datX, mailTercero As String
        ' Local flag hiding the field of the same name; it turns True once a late-document row is
        ' appended to mailTercero.
        Dim exitoProceso As Boolean

        mailSaliente = "" : exitoProceso = False : procesoExitoso = False
        datX = "" : mailTercero = "" : mailSaliente = ""

        Dim vlRecepEnv As New xsdRespuestaEnvioDTE_v10.RespuestaDTE
        Try
            Dim vlCaso1 As New xsdEnvioDTE_v10.EnvioDTE
            vlCaso1 = Serializar.DesSerializeObjeto(Of xsdEnvioDTE_v10.EnvioDTE)(xml)

            Dim RepEnvioRECEP As New xsdRespuestaEnvioDTE_v10.RespuestaDTE

            'Ver si el Emisor posee la opción de Envio Electronico DTE y exista en conciliacion (LceEstadoResultados y xmlRecibidos)
            Me.Buscar_Contribuyente_Electronico(CInt(Val(vlCaso1.SetDTE.Caratula.RutEmisor.Split("-")(0))))
            ' Buscar_Contribuyente_Electronico took the digits before the hyphen ("12345678-9"
            ' gives 12345678) and set _Existe and _EmailTercero. An unregistered sender is only
            ' logged: no acknowledgement is built, and the function returns False.
            If Not _Existe Then
                W_Log.Write("Atencion Emisor Electronico no autorizado [" & vlCaso1.SetDTE.Caratula.RutEmisor & "]")
            Else
                ' One timestamp in the form yyyy-MM-ddTHH:mm:ss serves as both the carátula
                ' signing time and the reception time.
                Dim Fecha As String = Format(Now, "yyyy-MM-ddTHH:mm:ss")

                ' Must run before the response is built: it stores the raw envelope and sets
                ' _Corr, which the response ID, CodEnvio and IdRespuesta use. With _Corr = 1234
                ' the ID is "RespEnvDTE-00001234"; if the procedure returns no row, _Corr is 0.
                Me.Grabar_xmlRecibidos(CLng(vlCaso1.SetDTE.Caratula.RutEmisor.Split("-")(0)))

                ' Creamos el objeto que será serializado, crearemos solo un detalle
                vlRecepEnv.Resultado = New xsdRespuestaEnvioDTE_v10.RespuestaDTEResultado
                ' Creamos el ID de la Respuesta de recepción del EnvíoDTE
                vlRecepEnv.Resultado.ID = "RespEnvDTE-" & Format(_Corr, "00000000")
                ' Creamos la Carátula
                vlRecepEnv.Resultado.Caratula = New xsdRespuestaEnvioDTE_v10.RespuestaDTEResultadoCaratula
                vlRecepEnv.Resultado.Caratula.version = "1.0"
                ' The company RUT is re-read through the helper so that RutConGuion yields the
                ' hyphenated form, which is compared against the envelope and each DTE.
                _RUT.RutConFormato = _IDEmpresa
                vlRecepEnv.Resultado.Caratula.RutResponde = _RUT.RutConGuion
                vlRecepEnv.Resultado.Caratula.RutRecibe = vlCaso1.SetDTE.Caratula.RutEmisor
                vlRecepEnv.Resultado.Caratula.IdRespuesta = _Corr
                ' Matches the single RecepcionEnvio item placed in Items further down.
                vlRecepEnv.Resultado.Caratula.NroDetalles = 1
                vlRecepEnv.Resultado.Caratula.TmstFirmaResp = Fecha

                'Se debe hacer la generación de RECEPCIÓN de DTE's recibidos se convierte en respuesta
                Dim LeerDTEReci As New xsdRespuestaEnvioDTE_v10.RespuestaDTEResultadoRecepcionEnvio
                LeerDTEReci.NmbEnvio = Me.filename
                LeerDTEReci.FchRecep = Fecha
                LeerDTEReci.CodEnvio = _Corr
                LeerDTEReci.EnvioDTEID = vlCaso1.SetDTE.ID
                Dim enconding As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
                ' Copies the digest bytes of the sender's signature. The ISO-8859-1 round trip
                ' returns the same bytes, because each byte maps to exactly one character.
                LeerDTEReci.Digest = enconding.GetBytes(enconding.GetString(vlCaso1.Signature.SignedInfo.Reference.DigestValue))

                LeerDTEReci.RutEmisor = vlCaso1.SetDTE.Caratula.RutEmisor
                '18.01.2017 Revisar si el Rut Receptor es Igual al Proveedor
                _RUT.RutConFormato = _IDEmpresa
                LeerDTEReci.RutReceptor = _RUT.RutConGuion

                ' An envelope addressed to another RUT is rejected as Item3; no DTE in it is
                ' validated, stored or counted, so RecepcionDTE and NroDTE stay unset.
                If vlCaso1.SetDTE.Caratula.RutReceptor <> _RUT.RutConGuion Then
                    LeerDTEReci.EstadoRecepEnv = RespuestaDTEResultadoRecepcionEnvioEstadoRecepEnv.Item3
                    LeerDTEReci.RecepEnvGlosa = "Envio Rechazado - RUT Receptor No Corresponde"
                Else
                    If MSG_ERROR = "" Then
                        LeerDTEReci.EstadoRecepEnv = RespuestaDTEResultadoRecepcionEnvioEstadoRecepEnv.Item0
                        LeerDTEReci.RecepEnvGlosa = ""

                        Dim Comprobador As Boolean
                        'Los arreglos de DTEDeftype tienen como índice 0 el primer ocurrencia.
                        For Each vlDTE2 As xsdDTE_V10.DTEDefType In vlCaso1.SetDTE.DTE
                            'VALIDAR DTE

                            '# 1. Generamos DTE para revision de Duplicidad
                            If LeerDTEReci.RecepcionDTE Is Nothing Then
                                ' ReDim to -1 gives an empty array, so Length is 0 for the first
                                ' DTE. Each pass then grows the array by one, and g is the new
                                ' last index: 0 for the first DTE, 1 for the second.
                                ReDim LeerDTEReci.RecepcionDTE(-1)
                            End If
                            Dim Incremento As Int32 = LeerDTEReci.RecepcionDTE.Length + 1
                            Dim g As Int32 = Incremento - 1
                            ReDim Preserve LeerDTEReci.RecepcionDTE(Incremento - 1)
                            LeerDTEReci.RecepcionDTE(g) = New xsdRespuestaEnvioDTE_v10.RespuestaDTEResultadoRecepcionEnvioRecepcionDTE
                            LeerDTEReci.RecepcionDTE(g).TipoDTE = CInt(vlDTE2.Item.Encabezado.IdDoc.TipoDTE)
                            LeerDTEReci.RecepcionDTE(g).Folio = vlDTE2.Item.Encabezado.IdDoc.Folio
                            LeerDTEReci.RecepcionDTE(g).FchEmis = vlDTE2.Item.Encabezado.IdDoc.FchEmis
                            LeerDTEReci.RecepcionDTE(g).RUTEmisor = vlDTE2.Item.Encabezado.Emisor.RUTEmisor
                            LeerDTEReci.RecepcionDTE(g).RUTRecep = vlDTE2.Item.Encabezado.Receptor.RUTRecep
                            LeerDTEReci.RecepcionDTE(g).MntTotal = vlDTE2.Item.Encabezado.Totales.MntTotal
                            '# 2. Obtenemos el resultado de validación:
                            '     Item0 - DTE Recibido Ok
                            '     Item1 - DTE No Recibido - Error de Firma
                            '     Item2 - DTE No Recibido - Error en RUT Emisor
                            '     Item3 - DTE No Recibido - Error en RUT Receptor
                            '     Item4 - DTE No Recibido - DTE Repetido
                            '     Item99 - DTE No Recibido - Otros

                            Comprobador = ValidarDTE(vlDTE2, _
                                             LeerDTEReci.RecepcionDTE(g).EstadoRecepDTE, _
                                             LeerDTEReci.RecepcionDTE(g).RecepDTEGlosa, _
                                             vlCaso1.SetDTE.Caratula.RutEmisor, _
                                             vlRecepEnv.Resultado.Caratula.RutResponde, _
                                             vlCaso1.SetDTE.ID)

                            ' 3. Si todo está Ok se inserta el Dcto.
                            If Comprobador Then
                                ' Only DTEs that ValidarDTE accepted reach the supplier-invoice
                                ' tables through Insertar_DTE. The report heading is written once,
                                ' with the first accepted DTE's emisor, even if no document later
                                ' turns out late.
                                Me.Insertar_DTE(vlDTE2, _Corr)
                                If mailTercero = "" Then
                                    mailTercero = mailTercero & String.Format(m_Encabezado, vlDTE2.Item.Encabezado.Emisor.RUTEmisor, vlDTE2.Item.Encabezado.Emisor.RznSoc, _Antiguedad_Docto, Format(Now(), "dd/MM/yyyy"), fecha_Correo)
                                End If

                                ' Worked example: with Antiguedad_Docto = 5 the cut-off is now
                                ' minus five days, time of day included. A document issued six
                                ' days ago is on or before it and gets a row; one issued three
                                ' days ago does not.
                                If _Antiguedad_Docto > 0 Then
                                    Dim Antiguedad = DateAdd(DateInterval.Day, _Antiguedad_Docto * -1, Now())
                                    If vlDTE2.Item.Encabezado.IdDoc.FchEmis <= Antiguedad Then
                                        Dim Td As String = ""

                                        ' The TipoDTE enum name is stripped of "Item" and read as
                                        ' a number ("Item33" gives 33). Codes outside this list
                                        ' leave Td empty, but the row is still added.
                                        Select Case Val(Replace(vlDTE2.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))
                                            Case 33
                                                Td = "Factura Electronica"
                                            Case 34
                                                Td = "Factura No Afecta o Exenta Electronica"
                                            Case 43
                                                Td = "Liquidación-Factura Electronica"
                                            Case 46
                                                Td = "Factura de Compra Electronica"
                                            Case 56
                                                Td = "Nota de Débito Electronica"
                                            Case 61
                                                Td = "Nota de Crédito Electronica "
                                        End Select

                                        ' Type 52 is never listed in the report; every other late
                                        ' type adds a row and marks the report for sending.
                                        If Val(Replace(vlDTE2.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", "")) <> 52 Then
                                            mailTercero = mailTercero & String.Format(m_Detalle, Td, vlDTE2.Item.Encabezado.IdDoc.Folio, Format(vlDTE2.Item.Encabezado.IdDoc.FchEmis, "dd-MM-yyyy"), Format(vlDTE2.Item.TmstFirma, "dd-MM-yyyy HH:mm:ss"), Format(vlCaso1.SetDTE.Caratula.TmstFirmaEnv, "dd-MM-yyyy HH:mm:ss"), Format(CDec(vlDTE2.Item.Encabezado.Totales.MntTotal), "#,##0"))
                                            exitoProceso = True
                                        End If
                                    End If

                                End If

                            End If
                            ' 4. Guardamos el Dcto
                            Me.Grabar_xmlDTEProv(vlDTE2, _Corr, LeerDTEReci.RecepcionDTE(g).RecepDTEGlosa)

                        Next
                        ' NroDTE counts every DTE in the envelope, accepted or rejected.
                        ' Grabar_xmlDTEProv ran for each of them with the gloss ValidarDTE left.
                        LeerDTEReci.NroDTE = LeerDTEReci.RecepcionDTE.Length
                    Else
                        ' Schema failure reported by ProcesarArchivo: the whole envelope is
                        ' answered as Item1, with the validator's text as gloss.
                        LeerDTEReci.EstadoRecepEnv = RespuestaDTEResultadoRecepcionEnvioEstadoRecepEnv.Item1
                        LeerDTEReci.RecepEnvGlosa = MSG_ERROR
                    End If
                End If

                    ' 5. Creamos un Array con TODOS los resultados de validación del DTE
                    If vlRecepEnv.Resultado.Items Is Nothing Then
                        ' Items starts empty, and ReDim Preserve then makes exactly one slot for
                        ' the single RecepcionEnvio detail, in every branch above.
                        vlRecepEnv.Resultado.Items = New xsdRespuestaEnvioDTE_v10.RespuestaDTEResultadoRecepcionEnvio(-1) {}
                    End If

                    ReDim Preserve vlRecepEnv.Resultado.Items(0)
                    ' procesamos el detalle
                    vlRecepEnv.Resultado.Items(0) = LeerDTEReci
                    vlRecepEnv.version = "1.0"

                    Dim vl_xmlDATA As String
                    ' After serialising, the xsd namespace declaration is swapped for a
                    ' schemaLocation attribute naming RespuestaEnvioDTE_v10.xsd, and the encoding
                    ' name is written in capitals.
                    vl_xmlDATA = Serializar.SerializeObjeto(Of xsdRespuestaEnvioDTE_v10.RespuestaDTE)(vlRecepEnv)
                    vl_xmlDATA = vl_xmlDATA.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", " xsi:schemaLocation=""http://www.sii.cl/SiiDte RespuestaEnvioDTE_v10.xsd""")
                    vl_xmlDATA = vl_xmlDATA.Replace("iso-8859-1", "ISO-8859-1")

                    'FIRMAR DOCUMENTO

                    Dim vlDocXml1 As XmlDocument = New XmlDocument
                    ' PreserveWhitespace is set before LoadXml so the document is signed exactly
                    ' as serialised; reformatting the text after signing would break the
                    ' signature.
                    vlDocXml1.PreserveWhitespace = True
                    vlDocXml1.LoadXml(vl_xmlDATA)
                    vlDocXml1.PreserveWhitespace = True

                    Dim vlPwdCert As New Conection.Criptografia
                    vlPwdCert.Dato_Encriptado = _ClaveCertificado
                    ' The stored password is decrypted only here, and the signature references the
                    ' Resultado element through its ID.
                    FirmaElectronica.SignXml(vlDocXml1, vlPwdCert.Dato_DesEncriptado, "#" & vlRecepEnv.Resultado.ID, _Certificado)

                    'GENERAR ARCHIVO FISICO - RECEPCION ENVIO

                    vlDocXml1.Save(_DIR_XML_RESPUESTAS & vlRecepEnv.Resultado.ID & ".xml")

                    'ENVIAR RESPUESTA - Envio Email

                    Dim eMail2 As clsValviria.Send_eMail = New clsValviria.Send_eMail
                    ' Outbound settings come from BuscarParametrosEmail or the Salida_ properties;
                    ' nothing here checks that they were filled.
                    eMail2.Server = _Salida_server
                    eMail2.User = _Salida_user
                    eMail2.Password = _Salida_password
                    eMail2.Port = _Salida_Port
                    eMail2.SSL = _Salida_SSL
                    ' The acknowledgement goes from Salida_From to the sender's registered address
                    ' with the saved file attached. Only when Send returns True is the signed XML
                    ' stored through Actualizar_AcuseRecibo, and only then is the late report
                    ' considered.
                    If eMail2.Send(_Salida_From, _EmailTercero, "", "Acuse Recibo (Folio: " & _Corr & ")", "Adjunto Acuse de Recibo del Envio.", _DIR_XML_RESPUESTAS & vlRecepEnv.Resultado.ID & ".xml", False) Then
                        Me.Actualizar_AcuseRecibo(vlDocXml1.InnerXml, _Corr)

                        If exitoProceso Then
                            mailTercero += m_Pie
                            ' The late report goes to EmailResponsablesAntiguedad, and its result
                            ' is not checked.
                            If eMail2.Send(_Salida_From, _EmailResponsablesAntiguedad, "", "Documentos recibidos con atraso.", mailTercero, "", True) Then
                            End If
                        End If

                    End If
                    ' True once the response was built and saved, whether or not either mail went
                    ' out.
                    procesoExitoso = True
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
        Return procesoExitoso
    End Function

    ''' <summary>
    ''' Runs the checks in order and stops at the first failure, returning False after setting the
    ''' ByRef state and gloss. The emisor RUT must be valid and equal to the envelope's emisor. The
    ''' receptor RUT must be valid and equal to the company RUT. No stored DTE may share its emisor,
    ''' type and folio. Types 33 and 34 need a type 801 reference or an authorised emisor. A passing
    ''' DTE may trigger a notice mail and ends with Item0.
    ''' </summary>
    Public Function ValidarDTE(ByVal vd_DTE As xsdDTE_V10.DTEDefType,
                         ByRef vd_EstadoRecepDTE As xsdRespuestaEnvioDTE_v10.RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE,
                         ByRef vd_RecepDTEGlosa As String,
                         ByVal _RUTEnvia As String, _
                         ByVal _RutResponde As String, _
                         Optional ByVal _IdEnvio As String = "") As Boolean

        Dim retorno As Boolean = True
        Dim vl_Validar As New clsValviria.RUT
        Dim Sql, razonSocialE As String

        razonSocialE = ""
        Sql = ""
        '###################

        '1. Validar el RUTEmisor que sea RUT
        Try
            ' An exception from RutValidar only records its message in the gloss; the check then
            ' continues to the equality test.
            If Not vl_Validar.RutValidar(vd_DTE.Item.Encabezado.Emisor.RUTEmisor) Then
                vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item2
                vd_RecepDTEGlosa = "DTE No Recibido - Error en RUT Emisor (" & razonSocialE & ")"
                Return False
            End If
        Catch ex As Exception
            vd_RecepDTEGlosa = ex.Message
        End Try

        'Revisar si es el nuestro RUT (Proveedor) el que está enviando o que el RUT que envia coincida con el RUT Emisor
        If vd_DTE.Item.Encabezado.Emisor.RUTEmisor <> _RUTEnvia Then
            ' Also rejects a DTE whose emisor differs, compared as text, from the carátula
            ' RutEmisor of its envelope.
            vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item2
            vd_RecepDTEGlosa = "DTE No Recibido - Error en RUT Emisor"
            Return False
        End If

        '###################

        '2. Validar el RUTRecep Que sea TÚ RUT
        Try
            If Not vl_Validar.RutValidar(vd_DTE.Item.Encabezado.Receptor.RUTRecep) Then
                vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item3
                vd_RecepDTEGlosa = "DTE No Recibido - Error en RUT Receptor (" & razonSocialE & ")"
                Return False
            End If
        Catch ex As Exception
            vd_RecepDTEGlosa = ex.Message
        End Try

        ' _RutResponde is the company RUT in hyphenated form, so a DTE written to any other
        ' receiver is Item3.
        If vd_DTE.Item.Encabezado.Receptor.RUTRecep <> _RutResponde Then
            vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item3
            vd_RecepDTEGlosa = "DTE No Recibido - Error en RUT Receptor"
            Return False
        End If
        '####################

        '3. Validar que no esté repetido el DTE (Emisor-TipoDcto-Folio)
        If Me.Buscar_DTE_Proveedor(CInt(Val(vd_DTE.Item.Encabezado.Emisor.RUTEmisor.split("-")(0))), _
                           CInt(Val(Replace(vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""))), _
                           vd_DTE.Item.Encabezado.IdDoc.Folio) Then
            ' The duplicate test called Buscar_DTE_Proveedor with the RUT digits, the type number
            ' taken from the enum name, and the folio; any matching stored row makes the DTE
            ' Item4.
            vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item4
            vd_RecepDTEGlosa = "DTE No Recibido - DTE Repetido"
            Return False
        End If

        '#### Facturas 33 y 34: revisar referencia a Orden de Compra ####
        If Val(vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString.Replace("Item", "")) = 33 Or _
            Val(vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString.Replace("Item", "")) = 34 Then

            ' With the check on, a 33 or 34 invoice lacking a type 801 reference is rejected as
            ' Item99 unless Autorizado finds its emisor. A notice is mailed to CorreoRechazos
            ' before returning.
            If _RechazoDTEOC = "S" Then
                Try
                    If Me.Buscar_Referencia_Numerica(vd_DTE, "801") = "" Then
                        If Not Me.Autorizado(CInt(Val(vd_DTE.Item.Encabezado.Emisor.RUTEmisor.split("-")(0)))) Then
                            vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item99
                            vd_RecepDTEGlosa = "DTE Rechazado - Falta de indentificación de orden de compra"

                            Dim enviomail As clsValviria.Send_eMail = New clsValviria.Send_eMail
                            enviomail.Password = _Salida_password
                            enviomail.Port = _Salida_Port
                            enviomail.Server = _Salida_server
                            enviomail.SSL = _Salida_SSL
                            enviomail.User = _Salida_user

                            enviomail.Send(_user, _CorreoRechazos, "", "Documento proveedor rechazado por falta de Orden de Compra", String.Format(MensajeOCXML, vd_DTE.Item.Encabezado.Emisor.RUTEmisor, _
                                                                                                vd_DTE.Item.Encabezado.Emisor.RznSoc, _
                                                                                                buscarTipoDoc(CInt(Val(vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString.Replace("Item", "")))), _
                                                                                                vd_DTE.Item.Encabezado.IdDoc.Folio, _
                                                                                                vd_DTE.Item.Encabezado.IdDoc.FchEmis, _
                                                                                                Format(CDec(vd_DTE.Item.Encabezado.Totales.MntTotal), "#,##0"), _
                                                                                                _IdEnvio, _Corr), _
                                                                                               "", True)

                            Return False
                        End If
                    End If
                Catch ex As Exception
                    ' Any failure in the lookup or the mail also rejects the DTE as Item99, with
                    ' the exception text as gloss.
                    vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item99
                    vd_RecepDTEGlosa = ex.Message
                    Return False
                End Try
            End If
        End If

        ' Reached for each DTE that passed every check, so this notice goes out before
        ' Insertar_DTE runs in ProcesarEnvioDTE.
        If _ReenvioDTE = "S" Then
            Dim env_mail As New clsValviria.Send_eMail
            Dim cript As New clsValviria.Criptografia

            ' The key is "RUTRecep|RUTEmisor|type|folio", encrypted by clsValviria.Criptografia
            ' and appended to WEBReenvioDTE to form the link in slot {8}.
            cript.Dato_DesEncriptado = vd_DTE.Item.Encabezado.Receptor.RUTRecep & _
                                        "|" & vd_DTE.Item.Encabezado.Emisor.RUTEmisor & _
                                        "|" & vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString.Replace("Item", "") & _
                                        "|" & vd_DTE.Item.Encabezado.IdDoc.Folio

            env_mail.Password = _Salida_password
            env_mail.Port = _Salida_Port
            env_mail.Server = _Salida_server
            env_mail.SSL = _Salida_SSL
            env_mail.User = _Salida_user

            env_mail.Send(_user, _EmailReenvioDTE, "", "Aviso recepción documento de Proveedores", String.Format(MensajeRecepcionDTE, vd_DTE.Item.Encabezado.Emisor.RUTEmisor, _
                                                                                                    vd_DTE.Item.Encabezado.Emisor.RznSoc, _
                                                                                                    buscarTipoDoc(CInt(Val(vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString.Replace("Item", "")))), _
                                                                                                    vd_DTE.Item.Encabezado.IdDoc.Folio, _
                                                                                                    vd_DTE.Item.Encabezado.IdDoc.FchEmis, _
                                                                                                    Format(CDec(vd_DTE.Item.Encabezado.Totales.MntTotal), "#,##0"), _
                                                                                                    _IdEnvio, _Corr, _WEBReenvioDTE & cript.Dato_Encriptado), _
                                                                                                   "", True)

        End If

        'EMISOR-DTE-FOLIO
        vd_EstadoRecepDTE = RespuestaDTEResultadoRecepcionEnvioRecepcionDTEEstadoRecepDTE.Item0
        vd_RecepDTEGlosa = "DTE Recibido OK"
        Return retorno

    End Function

    ''' <summary>
    ''' Stores one DTE of the envelope, accepted or not, together with its verdict gloss through
    ''' Fact_Inserta_Acuse_Recibo. The DTE is serialised and its apostrophes become &amp;apos;,
    ''' which keeps the quoted literal closed while the XML text reads the same.
    ''' </summary>
    Public Sub Grabar_xmlDTEProv(ByVal vd_DTE As xsdDTE_V10.DTEDefType,
                                 ByVal _Corr As Int32,
                                 ByVal _Glosa As String)
        Dim dsgdexpress As New DataSet
        Try
            Dim gdexpress As New Conection.Conexion
            Dim serial As String = ""
            serial = Serializar.SerializeObjeto(Of xsdDTE_V10.DTEDefType)(vd_DTE)
            serial = Replace(serial, "'", "&apos;")
            gdexpress.Execute("Fact_Inserta_Acuse_Recibo @RUT=" & CLng(Val(vd_DTE.Item.Encabezado.Emisor.RUTEmisor.split("-")(0))) & _
                ", @TpoDocto= " & Val(Replace(vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString(), "Item", "")) & _
                ", @Folio= " & vd_DTE.Item.Encabezado.IdDoc.Folio & ", @Fecha= '" & Format(vd_DTE.Item.Encabezado.IdDoc.FchEmis, "dd/MM/yyyy") & "', " & _
                                "@Monto= " & vd_DTE.Item.Encabezado.Totales.MntTotal & ", @Corr= " & _Corr & ", " & _
                                "@Glosa =' " & Replace(_Glosa, "'", "''") & "', " & _
                                "@xml='" & serial & "'", "", _strConexion)
            ' Execute failures arrive through getError and are raised here so the caller's message
            ' handler sees them.
            If gdexpress.getError <> "" Then
                Throw New System.Exception(gdexpress.getError)
            End If
        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the raw envelope held in xml under the sending RUT with state _STD_XML_EXPORTADO,
    ''' reads the new Correlativo back into _Corr, and clears msgError first.
    ''' </summary>
    Public Sub Grabar_xmlRecibidos(ByVal _RutEmisor As Long)
        Dim dsgdexpress As New DataSet
        Dim da As OleDb.OleDbDataAdapter
        _Error = ""
        Dim Conn As Conection.Conexion

        Try
            Conn = New Conection.Conexion

            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_Inserta_xmlRecibidos @RUT=" & _RutEmisor & _
                                            ", @xmlRecibido='" & Replace(xml, "'", "''") & "'" & _
                                            ", @Estado=" & _STD_XML_EXPORTADO, _Conn)
            dsgdexpress.Clear()
            da.Fill(dsgdexpress)
            If dsgdexpress.Tables(0).Rows.Count > 0 Then
                _Corr = dsgdexpress.Tables(0).Rows(0).Item("Correlativo")
            Else
                _Corr = 0
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            dsgdexpress.Dispose()

        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes an accepted DTE in two steps. A header row goes through Fact_Insertar_DTE_Proveedor
    ''' carrying the first detail line's name and amount. A FacturaProveedor is then filled with the
    ''' totals and every detail line and saved with Grabar. At least one Detalle line is needed,
    ''' since Detalle(0) is read.
    ''' </summary>
    Public Sub Insertar_DTE(ByVal vd_DTE As xsdDTE_V10.DTEDefType,
                            ByVal _Corr As Int32)

        Dim FP As FacturaProveedor
        Dim gdexpress As Conection.Conexion
        Dim cantDetalle, Dcto, porcDesc, preVal, Valor As Decimal
        Dim destino As Decimal
        Dim NmbProducto As String
        Dim Sql As String

        Try
            gdexpress = New Conection.Conexion

            Sql = "Fact_Insertar_DTE_Proveedor"
            ' RUT digits are taken before the hyphen: "12345678-9" gives 12345678. The type number
            ' comes from the enum name without "Item".
            Sql = Sql & " @Rut=" & CLng(Val(vd_DTE.Item.Encabezado.Emisor.RUTEmisor.split("-")(0)))
            Sql = Sql & ", @TipoDTE=" & Val(Replace(vd_DTE.Item.Encabezado.IdDoc.TipoDTE.ToString(), "Item", ""))
            Sql = Sql & ", @Folio=" & vd_DTE.Item.Encabezado.IdDoc.Folio
            Sql = Sql & ", @Correlativo=" & _Corr
            Sql = Sql & ", @Fecha_DTE='" & Format(vd_DTE.Item.Encabezado.IdDoc.FchEmis, "dd/MM/yyyy") & "'"
            Sql = Sql & ", @Glosa=''"
            Sql = Sql & ", @Monto=" & vd_DTE.Item.Encabezado.Totales.MntTotal
            ' Apostrophes in the first line's name are doubled to fit the quoted literal.
            Sql = Sql & ", @Linea_Det='" & vd_DTE.Item.Detalle(0).NmbItem.replace("'", "''") & "'"
            Sql = Sql & ", @Monto_Lin=" & vd_DTE.Item.Detalle(0).MontoItem
            Sql = Sql & ", @Estado=" & _STD_DTE_VALIDADO

            gdexpress.Execute(Sql, "", _strConexion)
            If gdexpress.getError <> "" Then
                Throw New System.Exception(gdexpress.getError)
            End If

            'Tercera Etapa: Generar Detalle DTE
            FP = New FacturaProveedor
            FP.Clear()

            FP.strConexion = _strConexion

            FP.TipoDocto = CInt(vd_DTE.Item.Encabezado.IdDoc.TipoDTE)
            FP.NroDocto = vd_DTE.Item.Encabezado.IdDoc.Folio
            FP.FechaEmision = vd_DTE.Item.Encabezado.IdDoc.FchEmis
            FP.FechaVcto = vd_DTE.Item.Encabezado.IdDoc.FchVenc
            FP.FechaDeclaracion = Date.Now
            FP.FecReferencia = Format(Now(), "dd/MM/yyyy")
            FP.RutReceptor.Rut_Con_Formato = vd_DTE.Item.Encabezado.Emisor.RUTEmisor
            FP.ActivoFijo = False
            ' Order number is the folio of the first reference of type 801, or empty.
            FP.Num_Orden = Me.Buscar_Referencia_Numerica(vd_DTE, "801")
            FP.Direccion_Despacho = ""
            ' Only the first global discount or surcharge entry is looked at, and it sets
            ' PorDescto only when its TpoValor number is not 1.
            If vd_DTE.Item.DscRcgGlobal IsNot Nothing Then
                If Val(Replace(vd_DTE.Item.DscRcgGlobal(0).TpoValor.ToString, "Item", "")) <> 1 Then
                    FP.PorDescto = vd_DTE.Item.DscRcgGlobal(0).ValorDR
                End If
            End If
            FP.PorIva = vd_DTE.Item.Encabezado.Totales.TasaIVA
            FP.MontoImpto = vd_DTE.Item.Encabezado.Totales.IVA
            FP.PorImpto = vd_DTE.Item.Encabezado.Totales.TasaIVA
            FP.Afecto = vd_DTE.Item.Encabezado.Totales.MntNeto
            ' MntExe is optional; when it is absent, Exento keeps whatever FacturaProveedor set
            ' after Clear.
            If vd_DTE.Item.Encabezado.Totales.MntExe IsNot Nothing Then
                FP.Exento = vd_DTE.Item.Encabezado.Totales.MntExe
            End If
            FP.TotalDocto = vd_DTE.Item.Encabezado.Totales.MntTotal
            FP.Usuario = ""

            'DETALLE DE ITEMS
            Dim Sku, desc, dscItem As String
            Sku = "" : desc = "" : dscItem = "" : cantDetalle = Nothing : NmbProducto = "" : preVal = Nothing
            porcDesc = Nothing : Dcto = Nothing : Valor = Nothing
            Dim EsExento As Boolean = False : destino = Nothing

            For i = 0 To vd_DTE.Item.Detalle.Length - 1
                ' Per-line values are reset on each pass so that optional fields omitted on one
                ' line (code, description, discount percent, discount amount) don't carry over
                ' from the line before.
                Sku = "" : desc = "" : dscItem = "" : cantDetalle = Nothing : NmbProducto = "" : preVal = Nothing
                porcDesc = Nothing : Dcto = Nothing : Valor = Nothing
                EsExento = Nothing : destino = Nothing

                If Not IsNothing(vd_DTE.Item.Detalle(i).CdgItem) Then
                    Sku = vd_DTE.Item.Detalle(i).CdgItem(0).VlrCodigo
                End If
                desc = vd_DTE.Item.Detalle(i).NmbItem
                If Not IsNothing(vd_DTE.Item.Detalle(i).DscItem) Then
                    dscItem = vd_DTE.Item.Detalle(i).DscItem
                End If
                cantDetalle = vd_DTE.Item.Detalle(i).QtyItem
                NmbProducto = vd_DTE.Item.Detalle(i).UnmdItem
                preVal = vd_DTE.Item.Detalle(i).PrcItem
                If Not IsNothing(vd_DTE.Item.Detalle(i).DescuentoPct) Then
                    porcDesc = vd_DTE.Item.Detalle(i).DescuentoPct
                End If
                If Not IsNothing(vd_DTE.Item.Detalle(i).DescuentoMonto) Then
                    Dcto = vd_DTE.Item.Detalle(i).DescuentoMonto
                End If
                Valor = vd_DTE.Item.Detalle(i).MontoItem
                ' EsExento is True when the IndExe name, stripped of "Item", compares equal to 1.
                EsExento = IIf(vd_DTE.Item.Detalle(i).IndExe.ToString.Replace("Item", "") = 1, True, False)
                'Destino
                destino = 0
                ' destino is always 0 here.
                FP.AgregarDetalle(Sku, desc, dscItem, cantDetalle, NmbProducto, preVal, porcDesc, Dcto, Valor, EsExento, destino)

            Next

            FP.Grabar()

        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Concatenates the RazonRef of every reference whose TpoDocRef is non-numeric and equals Ref;
    ''' numeric types are skipped.
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByVal Ref As String) As String

        Dim retorno As String = ""
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For X = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1
                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(X)) Then
                    If Not IsNumeric(_clsDocumentoDTE.Item.Referencia(X).TpoDocRef) Then
                        If _clsDocumentoDTE.Item.Referencia(X).TpoDocRef = Ref Then
                            retorno &= _clsDocumentoDTE.Item.Referencia(X).RazonRef
                        End If
                    End If
                End If
            Next
        End If
        Return retorno

    End Function
    ''' <summary>
    ''' Returns the FolioRef of the first reference whose TpoDocRef equals Ref. It returns an empty
    ''' string when the DTE has no references or none matches; ValidarDTE and Insertar_DTE call it
    ''' with "801".
    ''' </summary>
    Private Function Buscar_Referencia_Numerica(ByVal _clsDocumentoDTE As xsdDTE_V10.DTEDefType, ByVal Ref As String) As String
        Dim retorno As String = ""
        If Not IsNothing(_clsDocumentoDTE.Item.Referencia) Then
            For X = 0 To _clsDocumentoDTE.Item.Referencia.Length - 1

                If Not IsNothing(_clsDocumentoDTE.Item.Referencia(X)) Then
                    If _clsDocumentoDTE.Item.Referencia(X).TpoDocRef = Ref Then
                        retorno &= _clsDocumentoDTE.Item.Referencia(X).FolioRef
                        Exit For
                    End If
                End If

            Next
        End If
        Return retorno

    End Function
    ''' <summary>
    ''' Stores the signed acknowledgement against correlative _Corr. Failures are not thrown; they
    ''' only set msgError, so ProcesarEnvioDTE carries on and reports success.
    ''' </summary>
    Public Sub Actualizar_AcuseRecibo(ByVal _xmlResp As String, ByVal _Corr As Int32)
        Try
            Dim gdexpress As New Conection.Conexion
            Dim Sql As String
            Sql = "Fact_Actualizar_AcuseRecibo"
            Sql = Sql & " @Correlativo=" & _Corr
            Sql = Sql & ", @xml='" & Replace(_xmlResp, "'", "''") & "'"

            gdexpress.Execute(Sql, "", _strConexion)
            If gdexpress.getError <> "" Then
                Throw New System.Exception(gdexpress.getError)
            End If

        Catch ex As System.Exception
            _Error = "Existen problemas al actualizar BD. Contáctese con el Administrador del Sistema.<BR>" & ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Identifies the envelope held in xml by its root element name, taken as the document's
    ''' LastChild. It picks the matching XSD under DIR_ESQUEMAS, validates against it through
    ''' Validar_XML, and returns the name. Unknown roots, missing schema files and invalid documents
    ''' all throw.
    ''' </summary>
    Public Function BuscarTipoEnv() As String

        buftmp = Nothing
        esquema = Nothing

        Try
            Dim docXml As New XmlDocument
            ' With XmlResolver set to Nothing, LoadXml resolves no external DTDs or entities.
            docXml.XmlResolver = Nothing
            docXml.LoadXml(xml)

            Dim Nombre As String = docXml.LastChild.Name

            Select Case Nombre
                Case "EnvioDTE"
                    esquema = _DIR_ESQUEMAS & "EnvioDTE_v10.xsd"
                Case "RespuestaDTE"
                    esquema = _DIR_ESQUEMAS & "RespuestaEnvioDTE_v10.xsd"
                Case "EnvioRecibos"
                    esquema = _DIR_ESQUEMAS & "EnvioRecibos_v10.xsd"
                Case "EnvioBOLETA"
                    esquema = _DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd"
                Case Else
                    Throw New System.Exception("Envío no reconocido, esquema no existe")
            End Select

            ' The schema is looked up on disk, so each XSD must sit in DIR_ESQUEMAS; EnvioBOLETA
            ' uses the v11 file.
            If Not IO.File.Exists(esquema) Then
                Throw New System.Exception("Envío no reconocido, esquema no existe (" & esquema & ").")
            End If

            Dim Dnodo As New Validar_XML
            Dnodo.Archivo_XSD = esquema
            Dnodo.Documento_XML = Me.xml

            If Not Dnodo.XMLValido() Then
                Throw New System.Exception("XML es invalido - Envio no reconocido.")
            End If


            buftmp = docXml.LastChild.Name

        Catch ex As System.Exception
            ' A message carrying "Envío Rechazado – Error de Schema" is re-raised as
            ' "Root|message", loading the XML again to get the root name; ProcesarArchivo splits
            ' it on "|". Every other error becomes "Error en carga Envio:" followed by the full
            ' exception text.
            If InStr(ex.Message.ToString, "Envío Rechazado – Error de Schema") > 0 Then

                Dim DocXmlError As New XmlDocument
                DocXmlError.XmlResolver = Nothing
                DocXmlError.LoadXml(xml)

                Throw New System.Exception(DocXmlError.LastChild.Name & "|" & ex.Message.ToString)
            End If
            Throw New System.Exception("Error en carga Envio:" & ex.ToString())
        End Try

        Return buftmp

    End Function
    ''' <summary>
    ''' Looks up the sending RUT in Fact_Buscar_ContElect. A row sets _EmailTercero from COEL_Email
    ''' and _Existe to True. With no row, _Existe is False and the returned address is whatever
    ''' _EmailTercero already held.
    ''' </summary>
    Public Function Buscar_Contribuyente_Electronico(ByVal _RutContr As Int32) As String

        dsLeerEmailsProv.Clear()
        Try
            Dim Conn As New Conection.Conexion
            Dim da As OleDb.OleDbDataAdapter

            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_Buscar_ContElect @RutContElect = " & _RutContr, _Conn)

            da.Fill(dsLeerEmailsProv)
            If dsLeerEmailsProv.Tables(0).Rows.Count > 0 Then
                _EmailTercero = dsLeerEmailsProv.Tables(0).Rows(0).Item("COEL_Email")
                _Existe = True
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            dsLeerEmailsProv.Dispose()
            Return _EmailTercero
        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' True when Fact_Buscar_DTE_Proveedor returns any row for the RUT, type and folio; ValidarDTE
    ''' treats that as a repeated DTE.
    ''' </summary>
    Public Function Buscar_DTE_Proveedor(ByVal _RutEmisorDTE As Int32, ByVal _TipoDTE As Int32, ByVal _FolioDTE As Int32) As Boolean

        Dim retorno As String
        Dim dsgdexpress As New DataSet
        Dim da As OleDb.OleDbDataAdapter

        dsgdexpress.Clear()
        retorno = False
        Try
            Dim gdexpress As New Conection.Conexion

            gdexpress.Str_Conexion = _strConexion
            _Conn = gdexpress.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_Buscar_DTE_Proveedor @Rut = " & _
                                            _RutEmisorDTE & ", @TipoDTE=" & _TipoDTE & _
                                            ", @Folio=" & _FolioDTE, _Conn)
            da.Fill(dsgdexpress)
            If dsgdexpress.Tables(0).Rows.Count > 0 Then
                retorno = True
            Else
                retorno = False
            End If

            gdexpress.CerrarConexion(_Conn)
            da.Dispose()
            dsgdexpress.Dispose()

        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception(ex.Message)
        End Try

        Return retorno

    End Function
    ''' <summary>
    ''' Appends one tab-separated, timestamped line to a per-day file named LeerMailProv_ plus
    ''' yyyyMMdd under a fixed folder, opening and closing it on each call. Any error, including a
    ''' missing folder, is swallowed, so logging never stops mail processing.
    ''' </summary>
    Public Sub GuardarLog(ByVal Mensaje As String)
        Try
            'Inicio de Grabar LOG
            Dim Message As String = Format(Now(), "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje
            Dim filename As String = "C:\Facturacion\DOCTOS\LeerMailProv_" & Format(Now(), "yyyyMMdd") & ".txt"
            Dim file As New StreamWriter(filename, True)
            file.WriteLine(Message)
            file.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns OPAR_VALOR from the first row for idParam, or an empty string, and sets _Existe. The
    ''' function has no declared type, so callers receive an Object.
    ''' </summary>
    Public Function Buscar_Otros_Parametros(ByVal idParam As Int32)
        Dim parametro As String = ""
        Try
            dsOtrosParametros.Clear()

            Dim Conn As New Conection.Conexion
            Dim da As OleDb.OleDbDataAdapter
            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_Buscar_Otros_Parametros @Parametro=" & idParam, _Conn)
            da.Fill(dsOtrosParametros)
            If dsOtrosParametros.Tables(0).Rows.Count > 0 Then
                parametro = dsOtrosParametros.Tables(0).Rows(0).Item("OPAR_VALOR")
                _Existe = True
            Else
                _Existe = False
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            dsOtrosParametros.Dispose()

            Return parametro

        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception("Error Busqueda de parametros: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' True when Fact_Buscar_Autorizado returns any row. ValidarDTE uses it to let a 33 or 34
    ''' invoice through without a type 801 reference.
    ''' </summary>
    Public Function Autorizado(ByVal Rut As Int32)
        Dim parametro As String = ""
        Try
            dsOtrosParametros.Clear()

            Dim Conn As New Conection.Conexion
            Dim da As OleDb.OleDbDataAdapter
            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_Buscar_Autorizado @Rut=" & Rut, _Conn)
            da.Fill(dsOtrosParametros)
            Conn.CerrarConexion(_Conn)
            da.Dispose()
            dsOtrosParametros.Dispose()

            If dsOtrosParametros.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception("Error Busqueda de parametros: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns DTET_DESCRIPCION for the type number, or an empty string when none is found; the
    ''' result only fills the mail bodies.
    ''' </summary>
    Public Function buscarTipoDoc(ByVal TipoDoct As Integer) As String
        Try
            dsOtrosParametros.Clear()

            Dim Conn As New Conection.Conexion
            Dim da As OleDb.OleDbDataAdapter

            Dim Descripcion As String = ""
            Conn.Str_Conexion = _strConexion
            _Conn = Conn.AbrirConexion

            da = New OleDb.OleDbDataAdapter("Fact_TipoDocumentoXMLeRRor @TPDocto= " & TipoDoct, _Conn)
            da.Fill(dsOtrosParametros)
            If dsOtrosParametros.Tables(0).Rows.Count > 0 Then
                Descripcion = dsOtrosParametros.Tables(0).Rows(0).Item("DTET_DESCRIPCION")
            End If

            Conn.CerrarConexion(_Conn)
            da.Dispose()
            dsOtrosParametros.Dispose()

            Return Descripcion

        Catch ex As System.Exception
            If Not _Conn Is Nothing Then _Conn.Close()
            Throw New System.Exception("Error Busqueda de parametros: " & ex.Message)
        End Try
    End Function
#End Region
End Class
