Imports System.Data.SqlClient
Imports System.Data.DataSet
Imports System.Xml
Imports System.Text

Public Class DTEBoletaXML

    ''' <summary>
    ''' Raw input passed to Procesar_Archivo; it is read as record text or as serialized XML
    ''' depending on _TipoArchivo.
    ''' </summary>
    Private _txtArchivo As String = ""
    ''' <summary>
    ''' Result of the last successful run, exposed through xmlDTE; during a run it also serves as
    ''' the working string between serialization steps.
    ''' </summary>
    Private _xmlDTE As String = ""

    ''' <summary>
    ''' Set only by Procesar_Encabezado from field 1 of the ENC record, so it stays unchanged when
    ''' the input is XML.
    ''' </summary>
    Private _Tipodocto As Integer
    ''' <summary>
    ''' Folio returned by Buscar_Folio, either the one reserved from the CAF counter or the one
    ''' supplied in the input.
    ''' </summary>
    Private _Folio As Integer
    ''' <summary>
    ''' Corresponde al folio que se ingresa al momento de crear la dte, puede o no coincidir con 
    ''' el _Folio obtenido en el control de folios 
    ''' </summary>
    ''' <remarks></remarks>
    Private _FolioInterno As Integer

    ''' <summary>
    ''' Passed to Buscar_Folio as "S" when True and "N" when False.
    ''' </summary>
    Private _ControlFolio As Boolean

    ''' <summary>
    ''' Typed envelope tree, recreated on every Procesar_Archivo call; only DTE(0) is ever filled.
    ''' </summary>
    Private _clsBoleta As xsdenvioBOLETA_V11.EnvioBOLETA

    ''' <summary>
    ''' Distintos tipos de documentos cable, txt, xml
    ''' </summary>
    ''' <remarks></remarks>
    Private _TipoArchivo As String = "TXT"

    ''' <summary>
    ''' Objeto XML que almacena el envio de la DTE 
    ''' </summary>
    Private xmlEnvioDTE As New XmlDocument
    ''' <summary>
    ''' Always ends in a backslash once set through DIR_ESQUEMAS, so the schema file name can be
    ''' appended directly.
    ''' </summary>
    Private _DIR_ESQUEMAS As String

    ''' <summary>
    ''' Filled by Buscar_Folio from the matched CAF row; Procesar_Archivo later uses the key to sign
    ''' the stamp and parses the CAF XML to copy its nodes, so parsing must reach Buscar_Folio
    ''' first.
    ''' </summary>
    Private _privateKey As String = ""
    Private _xmlCaf As String = ""

    ''' <summary>
    ''' Holds the encrypted form; Conection.Criptografia decrypts it just before each signature.
    ''' </summary>
    Private _ClaveCertificado As String = ""
    ''' <summary>
    ''' Passed unchanged to clsSII.FirmaElectronica.SignXml for both the DTE and the envelope
    ''' signature.
    ''' </summary>
    Private _Certificado As String = ""


    ''' <summary>
    ''' Lugar donde están los archivos CAF 
    ''' </summary>
    ''' <remarks></remarks>
    Private _DirectorioCaf As String = ""

    ''' <summary>
    ''' R.U.T. Emisor 
    ''' </summary>
    ''' <remarks></remarks>
    Private _RUTEmisor As String = ""

    ''' <summary>
    ''' R.U.T. SII 
    ''' </summary>
    ''' <remarks></remarks>
    Private _RUTSII As String = ""

    ''' <summary>
    ''' R.U.T. Envia (de la empresa que genero la DTE)
    ''' </summary>
    ''' <remarks></remarks>
    Private _RUTEnvia As String = ""

    ''' <summary>
    ''' Copied verbatim into the Caratula, both in the typed tree and in the text envelope built by
    ''' xmlBaseEnvio_xml.
    ''' </summary>
    Private _FchResol As String = ""
    Private _NroResol As String = ""

    Public _dsBoleta As New DataSet

    ''' <summary>
    ''' Output folder; the file name is appended after a backslash, so the value should not end in
    ''' one.
    ''' </summary>
    Private _DirectorioDTE As String = ""
    ''' <summary>
    ''' Optional second output folder; when it is left empty, no copy is written.
    ''' </summary>
    Public WriteOnly Property DirectorioCopia() As String
        Set(ByVal Value As String)
            _DirectorioCopia = Value
        End Set
    End Property

    Private _DirectorioCopia As String = ""

    Public WriteOnly Property DirectorioDTE() As String
        Set(ByVal Value As String)
            _DirectorioDTE = Value
        End Set
    End Property


    ''' <summary>
    ''' Folder holding CAF.xml, which Buscar_Folio reads and rewrites whenever it advances a folio
    ''' counter.
    ''' </summary>
    Public WriteOnly Property DirectorioCaf() As String
        Set(ByVal Value As String)
            _DirectorioCaf = Value
        End Set
    End Property


    ''' <summary>
    ''' Expects the encrypted password, which is decrypted at signing time.
    ''' </summary>
    Public WriteOnly Property ClaveCertificado() As String
        Set(ByVal Value As String)
            _ClaveCertificado = Value
        End Set
    End Property

    Public WriteOnly Property Certificado() As String
        Set(ByVal Value As String)
            _Certificado = Value
        End Set
    End Property


#Region "Properties"

    ''' <summary>
    ''' Selects whether Buscar_Folio receives "S" or "N" on the paths that pass this flag.
    ''' </summary>
    Property ControlFolio() As Boolean
        Get
            Return _ControlFolio
        End Get
        Set(ByVal Value As Boolean)
            _ControlFolio = Value
        End Set
    End Property

    Public Property DIR_ESQUEMAS() As String
        Get
            Return _DIR_ESQUEMAS
        End Get
        Set(ByVal Value As String)
            _DIR_ESQUEMAS = Value
            ' Normalises the folder: "esquemas" becomes "esquemas\", while an empty value becomes
            ' "\".
            If Len(_DIR_ESQUEMAS) > 0 Then
                If Mid(_DIR_ESQUEMAS, Len(_DIR_ESQUEMAS), 1) <> "\" Then
                    _DIR_ESQUEMAS = _DIR_ESQUEMAS & "\"
                End If
            Else
                _DIR_ESQUEMAS = "\"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only "TXT" and "XML" are parsed; any other value leaves Documento unset, so the stamp step
    ''' in Procesar_Archivo throws.
    ''' </summary>
    Public WriteOnly Property TipoArchivo() As String
        Set(ByVal Value As String)
            _TipoArchivo = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty until a call to Procesar_Archivo completes; after that it holds the saved envelope
    ''' text.
    ''' </summary>
    Public ReadOnly Property xmlDTE() As String
        Get
            Return _xmlDTE
        End Get
    End Property

    ''' <summary>
    ''' Filled only on the text path, by the ENC record.
    ''' </summary>
    Public ReadOnly Property TipoDocto() As Integer
        Get
            Return _Tipodocto
        End Get
    End Property
    Public ReadOnly Property Folio() As Integer
        Get
            Return _Folio
        End Get
    End Property
    ''' <summary>
    ''' Must match field 9 of the ENC record exactly, as an ordinal string comparison, or header
    ''' parsing throws.
    ''' </summary>
    Public Property RUTEmisor() As String
        Get
            Return _RUTEmisor
        End Get
        Set(ByVal Value As String)
            _RUTEmisor = Value
        End Set
    End Property

    Public Property RUTSII() As String
        Get
            Return _RUTSII
        End Get
        Set(ByVal Value As String)
            _RUTSII = Value
        End Set
    End Property
    Public Property RUTEnvia() As String
        Get
            Return _RUTEnvia
        End Get
        Set(ByVal Value As String)
            _RUTEnvia = Value
        End Set
    End Property
    Public Property FechaResol() As String
        Get
            Return _FchResol
        End Get
        Set(ByVal Value As String)
            _FchResol = Value
        End Set
    End Property

    Public Property NumeroResol() As String
        Get
            Return _NroResol
        End Get
        Set(ByVal Value As String)
            _NroResol = Value
        End Set
    End Property

#End Region

#Region "Procesamiento Archivo "
    ''' <summary>
    ''' Runs the full pipeline for one document and returns the envelope text that was saved. Any
    ''' failure is rethrown as a plain Exception carrying only the message, prefixed with this
    ''' method's name.
    ''' </summary>
    Public Function Procesar_Archivo(ByVal txtArchivo As String) As String
        Try
            _txtArchivo = txtArchivo
            Dim Lineas() As String
            Dim Indice As Integer
            Dim Campos() As String
            ' A fresh tree per call keeps details, references and stamp data from a previous call
            ' from leaking into this one.
            _clsBoleta = New xsdenvioBOLETA_V11.EnvioBOLETA()

            ' variables para los indices de las estructura xml 
            Dim DetalleIndex As Integer = -1
            ' Every index starts at -1 so that the first increment yields 0. CodItemIndex and
            ' DetSubtotIndex are reset by their parent record, so ITEM and DETSUBTOT lines attach
            ' to the most recent DETBOL or SUBTOT line.
            Dim CodItemIndex As Integer = -1
            Dim SubTotInfoIndex As Integer = -1
            Dim DetSubtotIndex As Integer = -1
            Dim DscRcgGlobIndex As Integer = -1
            Dim RefIndex As Integer = -1

            _clsBoleta.SetDTE = New xsdenvioBOLETA_V11.EnvioBOLETASetDTE()
            ' Upper bound 1 gives two slots; only slot 0 is used.
            _clsBoleta.SetDTE.DTE = New xsdenvioBOLETA_V11.BOLETADefType(1) {}
            _clsBoleta.SetDTE.DTE(0) = New xsdenvioBOLETA_V11.BOLETADefType

            If _TipoArchivo = "TXT" Then

                ' The text is split on LF only. Any CR in a line is removed before it is trimmed,
                ' so the last field of such a line holds no trailing CR.
                Lineas = _txtArchivo.Split(ControlChars.Lf)

                ' Each line is trimmed and cleared of CR in place before splitting, so the last
                ' field never carries a stray CR.
                For Indice = 0 To Lineas.Length - 1
                    If InStr(Lineas(Indice), ControlChars.Cr) > 0 Then
                        Lineas.SetValue(Trim(Replace(Lineas(Indice), ControlChars.Cr, "")), Indice)
                    Else
                        Lineas.SetValue(Trim(Lineas(Indice)), Indice)
                    End If
                    ' tmp is used only to decide whether the line is blank; blank lines are
                    ' skipped.
                    Dim tmp As String = LTrim(RTrim(Lineas(Indice)))
                    tmp = Replace(tmp, ControlChars.Lf, "")
                    tmp = Replace(tmp, ControlChars.Cr, "")
                    If tmp <> "" Then

                        ' Empty fields keep their position, so "REF|1|||A|B" yields six fields
                        ' with fields 2 and 3 equal to "".
                        Campos = Lineas(Indice).Split("|"c)
                        ' Unknown record types are ignored. ENC must be the first record, because
                        ' only Procesar_Encabezado creates Documento; any other record before it
                        ' would find Documento unset.
                        Select Case Campos(0)
                            Case Is = "ENC"
                                Procesar_Encabezado(Campos)
                            Case Is = "DETBOL"
                                DetalleIndex += 1
                                CodItemIndex = -1
                                ' Each ReDim leaves one unassigned slot beyond the last filled
                                ' one; after two DETBOL lines, Detalle has length 3 and index 2 is
                                ' Nothing.
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Detalle(DetalleIndex + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Detalle(DetalleIndex) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalle
                                Procesar_Detalle(Campos, _clsBoleta.SetDTE.DTE(0).Documento.Detalle(DetalleIndex))

                            Case Is = "ITEM"
                                ' An ITEM record before any DETBOL record indexes Detalle(-1) and
                                ' throws.
                                CodItemIndex += 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Detalle(DetalleIndex).CdgItem(CodItemIndex + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Detalle(DetalleIndex).CdgItem(CodItemIndex) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleCdgItem
                                Procesar_CodigoItem(Campos, _clsBoleta.SetDTE.DTE(0).Documento.Detalle(DetalleIndex).CdgItem(CodItemIndex))

                            Case Is = "SUBTOT"
                                SubTotInfoIndex += 1
                                DetSubtotIndex = -1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(SubTotInfoIndex + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(SubTotInfoIndex) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoSubTotInfo
                                Procesar_SubTotales(Campos, _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(SubTotInfoIndex))

                            Case Is = "DETSUBTOT"
                                DetSubtotIndex += 1
                                ' LineasDeta holds strings; the new slot is filled through the
                                ' ByRef parameter of Procesar_Detalle_SubTot.
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(SubTotInfoIndex).LineasDeta(DetSubtotIndex + 1)
                                Procesar_Detalle_SubTot(Campos, _clsBoleta.SetDTE.DTE(0).Documento.SubTotInfo(SubTotInfoIndex).LineasDeta(DetSubtotIndex))

                            Case Is = "DSCRCG"
                                DscRcgGlobIndex += 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(DscRcgGlobIndex + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(DscRcgGlobIndex) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobal
                                Procesar_Descuento_Recargo_Global(Campos, _clsBoleta.SetDTE.DTE(0).Documento.DscRcgGlobal(DscRcgGlobIndex))

                            Case Is = "REF"
                                RefIndex += 1
                                ReDim Preserve _clsBoleta.SetDTE.DTE(0).Documento.Referencia(RefIndex + 1)
                                _clsBoleta.SetDTE.DTE(0).Documento.Referencia(RefIndex) = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoReferencia
                                Procesar_Referencia(Campos, _clsBoleta.SetDTE.DTE(0).Documento.Referencia(RefIndex))
                        End Select
                    End If
                Next
            ElseIf _TipoArchivo = "XML" Then
                ' The XML input is a single serialized document of type BOLETADefType, not a whole
                ' envelope.
                _clsBoleta.SetDTE.DTE(0) = clsSII.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.BOLETADefType)(_txtArchivo)
                ' The enum name, for example "Item39", loses "Item" and leaves the digits. A folio
                ' of 0 makes Buscar_Folio take the next free folio from the CAF counter.
                _Folio = Buscar_Folio(Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", ""), _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio, IIf(_ControlFolio, "S", "N"))
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = _Folio
                ' The ID is only generated when it is missing; folio 123 of type 39 gives
                ' "BOL-39-0000000123".
                If _clsBoleta.SetDTE.DTE(0).Documento.ID = "" Then _clsBoleta.SetDTE.DTE(0).Documento.ID = "BOL-" & Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", "") & "-" & Format(_Folio, "0000000000")

                '*****Cuando es consumidor final 
                If _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep = "66666666-6" Then
                    ' On the XML path the fixed receptor RUT always gets the generic name, even
                    ' when a name was supplied.
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep = "CLIENTE GENERICO"
                End If

            End If

            ' agregar el TED 
            _clsBoleta.SetDTE.DTE(0).Documento.TED = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTED
            ' The stamp data is copied from the finished header, so this must run after parsing is
            ' complete.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDD()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.TD = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.F = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.FE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchEmis

            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RR = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RUTRecep
            ' RSR and IT1 are cut to their first 40 characters; IT1 reads Detalle(0), so at least
            ' one detail line is required.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.RSR = Mid(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor.RznSocRecep, 1, 40)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.MNT = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.IT1 = Mid(_clsBoleta.SetDTE.DTE(0).Documento.Detalle(0).NmbItem, 1, 40)
            ' Local time is used; TmstFirma and TmstFirmaEnv below are taken from separate Now()
            ' calls and can differ by a second.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.TSTED = Format(Now(), "yyyy-MM-ddTHH:mm:ss")


            ' _xmlCaf comes from Buscar_Folio; if any expected /CAF node is absent,
            ' SelectSingleNode returns Nothing and the InnerText access throws.
            Dim xmlCaf As New XmlDocument
            xmlCaf.LoadXml(_xmlCaf)

            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAF()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFDA()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RE = xmlCaf.SelectSingleNode("/CAF/DA/RE").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RS = xmlCaf.SelectSingleNode("/CAF/DA/RS").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.TD = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFDARNG()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG.D = xmlCaf.SelectSingleNode("/CAF/DA/RNG/D").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.RNG.H = xmlCaf.SelectSingleNode("/CAF/DA/RNG/H").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.FA = xmlCaf.SelectSingleNode("/CAF/DA/FA").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFDARSAPK()
            ' M and E are held as byte arrays in the typed tree, so the Base64 text is decoded
            ' here and re-encoded by the serializer.
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item.M = Convert.FromBase64String(xmlCaf.SelectSingleNode("/CAF/DA/RSAPK/M").InnerText)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.Item.E = Convert.FromBase64String(xmlCaf.SelectSingleNode("/CAF/DA/RSAPK/E").InnerText)
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.DA.IDK = xmlCaf.SelectSingleNode("/CAF/DA/IDK").InnerText
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.FRMA = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDDDCAFFRMA()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.DD.CAF.FRMA.Value = Convert.FromBase64String(xmlCaf.SelectSingleNode("/CAF/FRMA").InnerText)

            'Serialización y encriptación xml 


            _clsBoleta.SetDTE.DTE(0).Documento.TmstFirma = Format(Now(), "yyyy-MM-ddTHH:mm:ss")
            ' This ID is written into the envelope's SetDTE by xmlBaseEnvio_xml and used as the
            ' signature reference for the envelope.
            _clsBoleta.SetDTE.ID = "ENVBOL-" & Format(Now(), "yyyyMMddhhmmssffff")

            ' The saved envelope takes its Caratula from xmlBaseEnvio_xml; this copy appears only
            ' in the intermediate serializations below.
            _clsBoleta.SetDTE.Caratula = New xsdenvioBOLETA_V11.EnvioBOLETASetDTECaratula

            _clsBoleta.SetDTE.Caratula.RutEmisor = _RUTEmisor
            _clsBoleta.SetDTE.Caratula.RutEnvia = _RUTEnvia
            _clsBoleta.SetDTE.Caratula.RutReceptor = _RUTSII
            _clsBoleta.SetDTE.Caratula.FchResol = _FchResol
            _clsBoleta.SetDTE.Caratula.NroResol = _NroResol
            _clsBoleta.SetDTE.Caratula.TmstFirmaEnv = Format(Now(), "yyyy-MM-ddTHH:mm:ss")
            ReDim Preserve _clsBoleta.SetDTE.Caratula.SubTotDTE(1)
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0) = New xsdenvioBOLETA_V11.EnvioBOLETASetDTECaratulaSubTotDTE

            _clsBoleta.SetDTE.Caratula.SubTotDTE(0).TpoDTE = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE
            ' Exactly one document is sent per envelope, so the count is fixed at 1.
            _clsBoleta.SetDTE.Caratula.SubTotDTE(0).NroDTE = 1



            'Xml serializado

            Dim arrayMem As IO.MemoryStream ' Declaramos nuevo MemoryStream    
            arrayMem = New IO.MemoryStream

            ' This first serialization exists only to obtain the DD node as text, so that the
            ' stamp can be computed over it.
            Dim xmlSerializer As System.Xml.Serialization.XmlSerializer
            ' Serializamos nuestra clase  
            xmlSerializer = New System.Xml.Serialization.XmlSerializer(GetType(xsdenvioBOLETA_V11.EnvioBOLETA))
            Dim wr As XmlTextWriter
            ' The same ISO-8859-1 encoding is used for writing and for reading back, so accented
            ' characters survive the round trip.
            wr = New XmlTextWriter(arrayMem, System.Text.Encoding.GetEncoding("ISO-8859-1"))
            'Serializamos el objeto 
            xmlSerializer.Serialize(wr, _clsBoleta)

            Dim codificacion As System.Text.Encoding
            codificacion = System.Text.Encoding.GetEncoding("ISO-8859-1")
            Dim xmlStr As String = codificacion.GetString(arrayMem.ToArray)

            Dim xmlTimbre As New XmlDocument

            ' The namespace and version attributes are removed so the document loads without a
            ' default namespace; the unprefixed XPath below only matches after this.
            xmlStr = xmlStr.Replace(" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            xmlStr = xmlStr.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            xmlStr = xmlStr.Replace(" version=""1""", "")
            xmlStr = xmlStr.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")

            'cargar el resultado del serializador 
            xmlTimbre.LoadXml(xmlStr)

            ' The stamp is computed over the DD node's outer XML and stored in FRMT, which must
            ' happen before the second serialization so FRMT is included.
            Dim objTimbre As New TimbreCAF
            objTimbre.Documento_a_Timbrar = xmlTimbre.SelectSingleNode("/EnvioBOLETA/SetDTE/DTE/Documento/TED/DD").OuterXml

            _clsBoleta.SetDTE.DTE(0).Documento.TED.FRMT = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTEDFRMT()
            _clsBoleta.SetDTE.DTE(0).Documento.TED.FRMT.Value = objTimbre.Firmar_TED(_privateKey)

            ' Liberamos los recursos  
            arrayMem.Dispose()


            ' The second serialization now carries FRMT. The root takes its type name,
            ' EnvioBOLETASetDTE, so it is renamed to SetDTE for the /SetDTE/DTE path below.
            _xmlDTE = Conection.Serializar.SerializeObjeto(_clsBoleta.SetDTE)
            _xmlDTE = Replace(_xmlDTE, "EnvioBOLETASetDTE", "SetDTE")
            _xmlDTE = Replace(_xmlDTE, " xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            _xmlDTE = Replace(_xmlDTE, " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            _xmlDTE = Replace(_xmlDTE, " xmlns=""http://www.sii.cl/SiiDte""", "")

            Dim xmlDTE As New XmlDocument()

            ' Whitespace must be kept from parsing onward, because the signature digests are
            ' computed over the exact text.
            xmlDTE.PreserveWhitespace = True
            xmlDTE.LoadXml(Replace(_xmlDTE, "iso-8859-1", "ISO-8859-1"))
            xmlDTE.PreserveWhitespace = True

            ' Raiz del documento XML    
            Dim Documento As New XmlDocument
            Documento.PreserveWhitespace = True
            ' The DTE is signed in its own document with an ISO-8859-1 declaration, using the
            ' reference "#" plus Documento.ID, and with the namespaces the envelope gives it, so
            ' that its signature still verifies once it is imported as it stands into the envelope.
            Documento.LoadXml("<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & ControlChars.Cr & ControlChars.Lf & Replace(xmlDTE.SelectSingleNode("/SetDTE/DTE").OuterXml, "<DTE ", "<DTE xmlns=""http://www.sii.cl/SiiDte"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" ", 1, 1))
            Documento.PreserveWhitespace = True
            ' The same decryptor instance supplies the password for both the DTE signature and the
            ' envelope signature.
            Dim objEncript As New Conection.Criptografia
            objEncript.Dato_Encriptado = _ClaveCertificado
            ' On the text path the ID was set by Procesar_Encabezado; on the XML path it comes
            ' from the input or from the "BOL-" default.
            clsSII.FirmaElectronica.SignXml(Documento, objEncript.Dato_DesEncriptado(), "#" & _clsBoleta.SetDTE.DTE(0).Documento.ID, _Certificado)

            ' Rebuilds xmlEnvioDTE from scratch, replacing any envelope left by an earlier call.
            xmlBaseEnvio_xml()
            ' A deep import carries the DTE together with its Signature element into the envelope
            ' document.
            Dim docImport As XmlNode = xmlEnvioDTE.ImportNode(Documento.DocumentElement, True)
            xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA/SetDTE").AppendChild(docImport)

            ' Val("39") gives 39. This must run after xmlBaseEnvio_xml, because it appends to that
            ' envelope's Caratula.
            Total_Documentos_xml(Val(Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", "")), 1)

            ' The envelope is signed last, once the DTE and SubTotDTE are in place.
            clsSII.FirmaElectronica.SignXml(xmlEnvioDTE, objEncript.Dato_DesEncriptado(), "#" & _clsBoleta.SetDTE.ID, _Certificado)


            ' InnerXml includes the declaration with its ISO-8859-1 encoding.
            _xmlDTE = xmlEnvioDTE.InnerXml


            Dim objValida As New clsValviria.Validar_XML
            objValida.Archivo_XSD = _DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd"
            ' The existence check comes before the document is set and validated, so a missing
            ' schema reports its full path.
            If Not System.IO.File.Exists(_DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd") Then
                Throw New System.Exception("Archivo de esquema no existe (" & _DIR_ESQUEMAS & "EnvioBOLETA_v11.xsd)")
            End If

            objValida.Documento_XML = _xmlDTE

            If Not objValida.XMLValido Then
                Throw New System.Exception("XML es invalido - Error de esquema ()")
            End If


            Dim Carpeta As String

            ' Folio 123 of type 39 gives "DTE_39_000000123.XML", padded to 9 digits, inside
            ' _DirectorioDTE; an existing file is overwritten.
            Carpeta = _DirectorioDTE & "\DTE_" & Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", "") & "_" & Format(Val(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "000000000") & ".XML"
            Dim sw As New IO.StreamWriter(Carpeta, False, System.Text.Encoding.GetEncoding("ISO-8859-1"))

            ' Rewrites the apostrophe in one fixed RS value as &apos; after signing; the returned
            ' string carries the same change because _xmlDTE is reassigned.
            _xmlDTE = Replace(_xmlDTE, "<RS>EMPRESA D'EJEMPLO SPA</RS>", "<RS>EMPRESA D&apos;EJEMPLO SPA</RS>")

            sw.WriteLine(_xmlDTE)
            sw.Flush()
            sw.Close()

            ' The copy is written with the same name and the same encoding as the main file.
            If _DirectorioCopia <> "" Then

                Carpeta = _DirectorioCopia & "\DTE_" & Replace(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE.ToString, "Item", "") & "_" & Format(Val(_clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "000000000") & ".XML"

                Dim sw2 As New IO.StreamWriter(Carpeta, False, System.Text.Encoding.GetEncoding("ISO-8859-1"))

                _xmlDTE = Replace(_xmlDTE, "<RS>EMPRESA D'EJEMPLO SPA</RS>", "<RS>EMPRESA D&apos;EJEMPLO SPA</RS>")

                sw2.WriteLine(_xmlDTE)
                sw2.Flush()
                sw2.Close()
            End If

            ' Returns the envelope text exactly as it was written to disk.
            Procesar_Archivo = _xmlDTE
        Catch ex As Exception
            ' When the message already names DTEBoleta, as messages wrapped by the Procesar_*
            ' parsers do, the name is extended rather than prefixed again;
            ' "eBoleta.DTEBoleta.Procesar_Encabezado" becomes
            ' "eBoleta.DTEBoleta.Procesar_Archivo.Procesar_Encabezado".
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Procesar_Archivo")
            Else
                Mensaje = "eBoleta.DTEBoleta.Procesar_Archivo" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try
    End Function

    ''' <summary>
    ''' Decodes the given bytes as UTF-8 text.
    ''' </summary>
    Private Shared Function UTF8ByteArrayToString(ByVal characters As Byte()) As String

        ' Instaciamos un objeto UTF8Encoding
        Dim encoding As New System.Text.UTF8Encoding()
        ' Retornamos la codificación recibida como parámetro.
        UTF8ByteArrayToString = encoding.GetString(characters)

    End Function

    ''' <summary>
    ''' Parses the ENC record into IdDoc, Emisor, Receptor and Totales, and reserves or checks the
    ''' folio. Creating Documento here means a second ENC record replaces everything parsed before
    ''' it.
    ''' </summary>
    Private Sub Procesar_Encabezado(ByRef s_buffer() As String)
        Try

            ' Exactly 35 fields are required, indices 0 to 34; field 34 is never read.
            If s_buffer.Length <> 35 Then
                Throw New Exception("Encabezado del documento mal formado (debe contener 35 campos).")
            End If

            _clsBoleta.SetDTE.DTE(0).Documento = New xsdenvioBOLETA_V11.BOLETADefTypeDocumento
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezado
            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoIdDoc

            ' Only "39" and "41" are accepted, mapped to their enum members.
            If s_buffer(1) = "39" Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = xsdenvioBOLETA_V11.DTEType.Item39
            ElseIf s_buffer(1) = "41" Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.TipoDTE = xsdenvioBOLETA_V11.DTEType.Item41
            Else
                Throw New Exception("Tipo de documento informado es erroneo, debe ser 39 o 41 y esta informando " & s_buffer(1) & ".")
            End If

            ' The string field is converted implicitly to Integer, which is safe here because the
            ' value is already known to be "39" or "41".
            _Tipodocto = s_buffer(1)


            ' When field 9 equals this fixed RUT, a zero or non-numeric field 2 takes the next
            ' free folio from the CAF counter, and a positive one is checked as given. For any
            ' other emitter RUT, field 2 must hold a positive folio, which Buscar_Folio checks
            ' against its CAF range.
            If s_buffer(9) = "99999999-9" Then
                If Val(s_buffer(2)) = 0 Then
                    _FolioInterno = Val(s_buffer(2))
                    _Folio = Buscar_Folio(s_buffer(1), _FolioInterno, IIf(_ControlFolio, "S", "N"))
                Else
                    _FolioInterno = Val(s_buffer(2))
                    _Folio = Buscar_Folio(s_buffer(1), _FolioInterno, "N")
                End If
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = _Folio
            Else
                If IsNumeric(s_buffer(2)) Then
                    If Val(s_buffer(2)) > 0 Then
                        ' Leading zeros are dropped; "0045" gives Val 45 and the format yields
                        ' "45".
                        _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio = Format(Val(s_buffer(2)), "####")
                    Else
                        Throw New Exception("No se ha especificado el Folio del Documento (numerico de 10 digitos sin decimales).")
                    End If
                Else
                    Throw New Exception("El Folio del Documento debe ser numerico de 10 digitos sin decimales.")
                End If

                _Folio = Buscar_Folio(_Tipodocto, _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio, IIf(_ControlFolio, "S", "N"))
            End If

            ' After this, _FolioInterno holds the folio actually written to the header.
            _FolioInterno = _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio
            ' The ID is built from field 2 as given; field 2 "5" of type 39 gives
            ' "B_39_0000000005". The DTE signature references this ID.
            _clsBoleta.SetDTE.DTE(0).Documento.ID = "B_" & s_buffer(1) & "_" & Format(Val(s_buffer(2)), "0000000000")


            ' IsDate and CDate follow the current culture; the value is stored as yyyy-MM-dd.
            If IsDate(s_buffer(3)) Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchEmis = Format(CDate(s_buffer(3)), "yyyy-MM-dd")
            Else
                Throw New Exception("Se debe especificar la fecha de emisión (dd/mm/aaaa).")
            End If


            ' Accepts 1 to 4 and stores the zero-based position; field "3" becomes 2.
            If Val(s_buffer(4)) > 0 And Val(s_buffer(4)) < 5 Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.IndServicio = Val(s_buffer(4)) - 1
            Else
                Throw New Exception("Se debe especificar el Indicador de Servicio (1,2,3 o 4).")
            End If


            If s_buffer(5) <> "" Then
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.IndMntNeto = s_buffer(5)
            End If


            ' On the optional dates, the *Specified flags tell the XML serializer whether to emit
            ' the element, so an empty field omits it.
            If s_buffer(6) <> "" Then
                If IsDate(s_buffer(6)) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoDesde = Format(CDate(s_buffer(6)), "yyyy-MM-dd")
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoDesdeSpecified = True
                Else
                    Throw New Exception("La fecha de Periodo Desde es erronea (dd/mm/aaaa).")
                End If
            Else
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoDesdeSpecified = False
            End If


            If s_buffer(7) <> "" Then
                If IsDate(s_buffer(7)) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoHasta = Format(CDate(s_buffer(7)), "yyyy-MM-dd")
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoHastaSpecified = True
                Else
                    Throw New Exception("La fecha de Periodo Hasta es erronea (dd/mm/aaaa).")
                End If
            Else
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.PeriodoHastaSpecified = False
            End If


            If s_buffer(8) <> "" Then
                If IsDate(s_buffer(8)) Then
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchVenc = Format(CDate(s_buffer(8)), "yyyy-MM-dd")
                    _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchVencSpecified = True
                Else
                    Throw New Exception("La fecha de Periodo Hasta es erronea (dd/mm/aaaa).")
                End If
            Else
                _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.FchVencSpecified = False
            End If


            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoEmisor

            ' Fields 9, 10, 11, 13, 14 and 15 are mandatory; the branch office code in field 12 is
            ' optional.
            With _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Emisor

                If s_buffer(9) <> "" Then
                    If _RUTEmisor = s_buffer(9) Then
                        .RUTEmisor = s_buffer(9)
                    Else
                        Throw New Exception("R.U.T. del emisor informado en el archivo, no corresponde.")
                    End If
                Else
                    Throw New Exception("No se ha especificado el R.U.T. del emisor del documento.")
                End If


                If s_buffer(10) <> "" Then
                    .RznSocEmisor = s_buffer(10)
                Else
                    Throw New Exception("No se ha especificado la razon social del emisor del documento.")
                End If


                If s_buffer(11) <> "" Then
                    .GiroEmisor = s_buffer(11)
                Else
                    Throw New Exception("No se ha especificado el giro del emisor del documento.")
                End If


                If s_buffer(12) <> "" Then
                    .CdgSIISucur = s_buffer(12)
                End If


                If s_buffer(13) <> "" Then
                    .DirOrigen = s_buffer(13)
                Else
                    Throw New Exception("No se ha especificado la dirección origen del emisor del documento.")
                End If


                If s_buffer(14) <> "" Then
                    .CmnaOrigen = s_buffer(14)
                Else
                    Throw New Exception("No se ha especificado la comuna origen del emisor del documento.")
                End If


                If s_buffer(15) <> "" Then
                    .CiudadOrigen = s_buffer(15)
                Else
                    Throw New Exception("No se ha especificado la ciudad origen del emisor del documento.")
                End If

            End With

            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoReceptor

            ' Every receptor field is optional; only a missing name for the fixed consumer RUT is
            ' filled in.
            With _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Receptor

                If s_buffer(16) <> "" Then
                    .RUTRecep = s_buffer(16)
                End If

                If s_buffer(17) <> "" Then
                    .CdgIntRecep = s_buffer(17)
                End If


                If s_buffer(18) <> "" Then
                    .RznSocRecep = s_buffer(18)
                Else


                    '*****Cuando es consumidor final 
                    If .RUTRecep = "66666666-6" Then
                        .RznSocRecep = "CLIENTE GENERICO"
                    End If
                End If


                If s_buffer(19) <> "" Then
                    .Contacto = s_buffer(19)
                End If
                If s_buffer(20) <> "" Then
                    .DirRecep = s_buffer(20)
                End If

                If s_buffer(21) <> "" Then
                    .CmnaRecep = s_buffer(21)
                End If
                If s_buffer(22) <> "" Then
                    .CiudadRecep = s_buffer(22)
                End If

                If s_buffer(23) <> "" Then
                    .DirPostal = s_buffer(23)
                End If
                If s_buffer(24) <> "" Then
                    .CmnaPostal = s_buffer(24)
                End If
                If s_buffer(25) <> "" Then
                    .CiudadPostal = s_buffer(25)
                End If

            End With


            _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoTotales

            ' Totals other than MntTotal are assigned as the raw text, leaving conversion to the
            ' property types.
            With _clsBoleta.SetDTE.DTE(0).Documento.Encabezado.Totales
                If s_buffer(26) <> "" Then
                    .MntNeto = s_buffer(26)
                End If
                If s_buffer(27) <> "" Then
                    .MntExe = s_buffer(27)
                End If
                If s_buffer(28) <> "" Then
                    .IVA = s_buffer(28)
                End If
                ' MntTotal must be numeric and positive; "###0" rounds to a whole number, so
                ' 1500.4 becomes "1500".
                If IsNumeric(s_buffer(29)) Then
                    If Val(s_buffer(29)) > 0 Then
                        .MntTotal = Format(Val(s_buffer(29)), "###0")
                    Else

                        Throw New Exception("No se ha especificado Monto Total del Documento (numerico de 10 digitos sin decimales).")

                    End If
                Else

                    Throw New Exception("El Monto Total debe ser numerico de 10 digitos sin decimales.")

                End If

                If s_buffer(30) <> "" Then
                    .MontoNF = s_buffer(30)
                End If
                If s_buffer(31) <> "" Then
                    .TotalPeriodo = s_buffer(31)
                End If
                If s_buffer(32) <> "" Then
                    .SaldoAnterior = s_buffer(32)
                End If
                If s_buffer(33) <> "" Then
                    .VlrPagar = s_buffer(33)
                End If

            End With

        Catch ex As Exception
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Procesar_Encabezado")
            Else
                Mensaje = "eBoleta.DTEBoleta.Procesar_Encabezado" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try

    End Sub

    ''' <summary>
    ''' Fills one Detalle entry from a DETBOL record. A 26th field is allowed for a trailing "|",
    ''' which adds one empty field.
    ''' </summary>
    Private Sub Procesar_Detalle(ByRef s_buffer() As String, ByRef _Detalle As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalle)
        Try
            ''''''''''''     VALIDAR '''''''''''''''

            If s_buffer.Length <> 25 And s_buffer.Length <> 26 Then
                Throw New Exception("Detalle del documento mal formado (debe contener 25 campos).")
            End If

            _Detalle.NroLinDet = LTrim(RTrim(s_buffer(1)))


            If s_buffer(2) <> "" Then
                ' Code fields are stored as the value minus 1, so "1" becomes 0.
                _Detalle.IndExe = Val(s_buffer(2)) - 1
                _Detalle.IndExeSpecified = True
            End If

            If s_buffer(3) <> "" Then
                _Detalle.ItemEspectaculo = Val(s_buffer(3)) - 1
                _Detalle.ItemEspectaculoSpecified = True
            End If

            If s_buffer(4) <> "" Then
                _Detalle.RUTMandante = s_buffer(4)
            End If

            _Detalle.NmbItem = s_buffer(5)

            ' String.Join with an empty separator over fields 6 to 15 is non-empty only if some
            ' field is. InfoTicket is created only then, and every later ticket assignment runs
            ' only for a non-empty field.
            If _Detalle.InfoTicket Is Nothing AndAlso String.Join("", s_buffer, 6, 10) <> "" Then _Detalle.InfoTicket = New xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleInfoTicket


            If s_buffer(6) <> "" Then
                _Detalle.InfoTicket.FolioTicket = s_buffer(6)
            End If


            If s_buffer(7) <> "" Then
                ' The ticket timestamps are parsed by the current culture and stored with a "T"
                ' between date and time.
                _Detalle.InfoTicket.FchGenera = Format(CDate(s_buffer(7)), "yyyy-MM-ddTHH:mm:ss")
            End If

            If s_buffer(8) <> "" Then
                _Detalle.InfoTicket.NmbEvento = s_buffer(8)
            End If

            If s_buffer(9) <> "" Then
                _Detalle.InfoTicket.TpoTiket = s_buffer(9)
            End If


            If s_buffer(10) <> "" Then
                _Detalle.InfoTicket.CdgEvento = s_buffer(10)
            End If


            If s_buffer(11) <> "" Then
                _Detalle.InfoTicket.FchEvento = Format(CDate(s_buffer(11)), "yyyy-MM-ddTHH:mm:ss")
            End If


            If s_buffer(12) <> "" Then
                _Detalle.InfoTicket.LugarEvento = s_buffer(12)
            End If


            If s_buffer(13) <> "" Then
                _Detalle.InfoTicket.UbicEvento = s_buffer(13)
            End If


            If s_buffer(14) <> "" Then
                _Detalle.InfoTicket.FilaUbicEvento = s_buffer(14)
            End If


            If s_buffer(15) <> "" Then
                _Detalle.InfoTicket.AsntoUbicEvento = s_buffer(15)
            End If

            If s_buffer(16) <> "" Then
                _Detalle.DscItem = s_buffer(16)
            End If
            If s_buffer(17) <> "" Then
                ' nVal swaps the foreign decimal separator for the culture's own; under a ","
                ' culture, "1.5" becomes "1,5" and then 1.5. Passing -1 skips rounding.
                _Detalle.QtyItem = nVal(s_buffer(17), False, -1)
                _Detalle.QtyItemSpecified = True
            End If
            If s_buffer(18) <> "" Then
                _Detalle.UnmdItem = s_buffer(18)
            End If
            If s_buffer(19) <> "" Then
                _Detalle.PrcItem = nVal(s_buffer(19), False, -1)
                _Detalle.PrcItemSpecified = True
            End If
            If s_buffer(20) <> "" Then
                _Detalle.DescuentoPct = nVal(s_buffer(20), False, -1)
                _Detalle.DescuentoPctSpecified = True
            End If
            If s_buffer(21) <> "" Then
                ' The money fields are assigned as the raw text, unlike quantity, price and
                ' percentages, which go through nVal.
                _Detalle.DescuentoMonto = s_buffer(21)
            End If
            If s_buffer(22) <> "" Then
                _Detalle.RecargoPct = nVal(s_buffer(22), False, -1)
                _Detalle.RecargoPctSpecified = True
            End If
            If s_buffer(23) <> "" Then
                _Detalle.RecargoMonto = s_buffer(23)
            End If
            If s_buffer(24) <> "" Then
                _Detalle.MontoItem = LTrim(RTrim(s_buffer(24)))
            End If

        Catch ex As Exception
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Detalle")
            Else
                Mensaje = "eBoleta.DTEBoleta.Detalle" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try
    End Sub

    ''' <summary>
    ''' Fills one CdgItem from an ITEM record: field 1 is the code type and field 2 the code value;
    ''' a 4th field is allowed for a trailing "|".
    ''' </summary>
    Private Sub Procesar_CodigoItem(ByRef s_buffer() As String, ByRef _CodItem As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalleCdgItem)
        Try
            If s_buffer.Length <> 3 And s_buffer.Length <> 4 Then
                Throw New Exception("Codigo de Item mal formado (debe contener 3 campos).")
            End If
            _CodItem.TpoCodigo = s_buffer(1)
            _CodItem.VlrCodigo = s_buffer(2)
        Catch ex As Exception
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Procesar_CodigoItem")
            Else
                Mensaje = "eBoleta.DTEBoleta.Procesar_CodigoItem" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try
    End Sub
    ''' <summary>
    ''' Fills one SubTotInfo from a SUBTOT record. NroSTI is always set; the amount fields set their
    ''' *Specified flags so that empty ones are left out of the XML.
    ''' </summary>
    Private Sub Procesar_SubTotales(ByRef s_buffer() As String, ByRef _SubTotInfo As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoSubTotInfo)
        Try
            If s_buffer.Length <> 9 And s_buffer.Length <> 10 Then
                Throw New Exception("Subtotales Informados mal formado (debe contener 9 campos).")
            End If

            _SubTotInfo.NroSTI = s_buffer(1)
            If s_buffer(2) <> "" Then
                _SubTotInfo.GlosaSTI = s_buffer(2)
            End If

            If s_buffer(3) <> "" Then
                _SubTotInfo.OrdenSTI = s_buffer(3)
            End If

            If s_buffer(4) <> "" Then
                _SubTotInfo.SubTotNetoSTI = s_buffer(4)
                _SubTotInfo.SubTotNetoSTISpecified = True
            End If

            If s_buffer(5) <> "" Then
                _SubTotInfo.SubTotIVASTI = s_buffer(5)
                _SubTotInfo.SubTotIVASTISpecified = True
            End If

            If s_buffer(6) <> "" Then
                _SubTotInfo.SubTotAdicSTI = s_buffer(6)
                _SubTotInfo.SubTotAdicSTISpecified = True
            End If

            If s_buffer(7) <> "" Then
                _SubTotInfo.SubTotExeSTI = s_buffer(7)
                _SubTotInfo.SubTotExeSTISpecified = True
            End If

            If s_buffer(8) <> "" Then
                _SubTotInfo.ValSubtotSTI = s_buffer(8)
                _SubTotInfo.ValSubtotSTISpecified = True
            End If


        Catch ex As Exception
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Procesar_SubTotales")
            Else
                Mensaje = "eBoleta.DTEBoleta.Procesar_SubTotales" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try
    End Sub
    ''' <summary>
    ''' Only field 2 is stored; it goes through the ByRef string into the LineasDeta slot that
    ''' Procesar_Archivo passes in.
    ''' </summary>
    Private Sub Procesar_Detalle_SubTot(ByRef s_buffer() As String, ByRef _DetSubTot As String)
        Try
            If s_buffer.Length <> 3 And s_buffer.Length <> 4 Then
                Throw New Exception("Linea de Detalle Subtotales Informados mal formado (debe contener 3 campos).")
            End If

            _DetSubTot = s_buffer(2)

        Catch ex As Exception
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Procesar_Detalle_SubTot")
            Else
                Mensaje = "eBoleta.DTEBoleta.Procesar_Detalle_SubTot" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try
    End Sub

    ''' <summary>
    ''' Fills one global discount or surcharge from a DSCRCG record; 7 fields, or 8 with a trailing
    ''' "|".
    ''' </summary>
    Private Sub Procesar_Descuento_Recargo_Global(ByRef s_buffer() As String, ByRef _DescRec As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDscRcgGlobal)
        Try

            If s_buffer.Length <> 7 And s_buffer.Length <> 8 Then
                Throw New Exception("Descuentos o Recargos mal formado (debe contener 7 campos).")
            End If

            _DescRec.NroLinDR = s_buffer(1)
            ' The movement and value type codes are stored minus 1, so "1" becomes 0, as with
            ' IndExe.
            _DescRec.TpoMov = Val(s_buffer(2)) - 1
            If s_buffer(3) <> "" Then
                _DescRec.GlosaDR = s_buffer(3)
            End If
            _DescRec.TpoValor = Val(s_buffer(4)) - 1
            _DescRec.ValorDR = s_buffer(5)
            If s_buffer(6) <> "" Then
                _DescRec.IndExeDR = Val(s_buffer(6)) - 1
                _DescRec.IndExeDRSpecified = True
            End If

        Catch ex As Exception
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Procesar_Descuento_Recargo_Global")
            Else
                Mensaje = "eBoleta.DTEBoleta.Procesar_Descuento_Recargo_Global" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try
    End Sub

    ''' <summary>
    ''' Fills one Referencia from a REF record. Only the line number is mandatory; fields 2 to 5 are
    ''' set only when they are not empty.
    ''' </summary>
    Private Sub Procesar_Referencia(ByRef s_buffer() As String, ByRef _Referencia As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoReferencia)
        Try
            If s_buffer.Length <> 6 And s_buffer.Length <> 7 Then
                Throw New Exception("Referencia mal formado (debe contener 6 campos).")
            End If

            _Referencia.NroLinRef = s_buffer(1)
            If s_buffer(2) <> "" Then
                _Referencia.CodRef = s_buffer(2)
            End If
            If s_buffer(3) <> "" Then
                _Referencia.RazonRef = s_buffer(3)
            End If
            If s_buffer(4) <> "" Then
                _Referencia.CodVndor = s_buffer(4)
            End If
            If s_buffer(5) <> "" Then
                _Referencia.CodCaja = s_buffer(5)
            End If


        Catch ex As Exception
            Dim Mensaje As String

            Mensaje = ex.Message
            If InStr(Mensaje, "DTEBoleta") > 0 Then
                Mensaje = Mensaje.Replace("DTEBoleta", "DTEBoleta.Procesar_Referencia")
            Else
                Mensaje = "eBoleta.DTEBoleta.Procesar_Referencia" & vbCrLf & Mensaje
            End If

            Throw New Exception(Mensaje)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Finds the CAF row that covers the requested folio, or the next free folio when Folio is 0.
    ''' It stores that row's private key and CAF XML in the fields used later for stamping, advances
    ''' the row's counter in CAF.xml and returns the folio.
    ''' </summary>
    Private Function Buscar_Folio(ByVal TipoDocto As String, ByVal Folio As Integer, ByVal ControlFolio As String) As Integer
        Try
            Dim dt As New DataTable
            Dim rowEncontrado As Data.DataRow()
            Dim dsCaf As DataSet

            Try
                dsCaf = New DataSet

                ' Any failure to read the file is reported as "no folios available".
                dsCaf.ReadXml(_DirectorioCaf & "\CAF.xml")
                dt = dsCaf.Tables(0)
            Catch ex As Exception
                Folio = Nothing
                Throw New Exception("No existen folios disponibles para este tipo de documentos.")
            End Try


            ' TipoDocto is inserted unquoted into the filter, so it must be numeric. Only rows
            ' whose expiry value sorts after today's yyyy-MM-dd are considered, and the first
            ' matching row wins.
            If Folio = 0 Then
                rowEncontrado = dt.Select("DTET_Tipo_Documento =" & TipoDocto & " and convert(CAF_Folio_Disponible, 'System.Int32') <= convert(CAF_Folio_Termino, 'System.Int32') and CAF_Fecha_Vencimiento > '" & Format(Now.Date, "yyyy-MM-dd") & "'")
            Else
                ' With a range of 1 to 100 and a counter of 40, folio 50 matches the row, and so
                ' does folio 30.
                rowEncontrado = dt.Select("DTET_Tipo_Documento =" & TipoDocto & " and convert(CAF_Folio_Inicio, 'System.Int32') <= " & Folio & " AND " & vbTab & "convert(CAF_Folio_Termino, 'System.Int32') >= " & Folio & " and CAF_Fecha_Vencimiento > '" & Format(Now.Date, "yyyy-MM-dd") & "'")
            End If


            If rowEncontrado.Length > 0 Then

                _privateKey = rowEncontrado(0).Item("CAF_PrivateKey")
                _xmlCaf = rowEncontrado(0).Item("CAF_XML")

                ' For folio 0, the counter value is returned and stored plus one; a counter of 40
                ' returns 40 and leaves 41 in the file.
                If Folio = 0 Then
                    Folio = rowEncontrado(0).Item("CAF_Folio_Disponible")
                    rowEncontrado(0).Item("CAF_Folio_Disponible") = Folio + 1
                    dt.WriteXml(_DirectorioCaf & "\CAF.xml")
                Else
                    ' A given folio only moves the counter forward: folio 50 with a counter of 40
                    ' leaves 51, while folio 30 leaves the counter at 40 and still returns 30.
                    If rowEncontrado(0).Item("CAF_Folio_Disponible") = Folio Or rowEncontrado(0).Item("CAF_Folio_Disponible") < Folio Then
                        rowEncontrado(0).Item("CAF_Folio_Disponible") = Folio + 1
                        dt.WriteXml(_DirectorioCaf & "\CAF.xml")
                    End If
                End If
            Else
                Throw New Exception("No existen folios disponibles para este tipo de documentos.")
            End If

        Catch ex As Exception
            Folio = Nothing
            ' Only the message is kept; the original exception type is lost.
            Throw New Exception(ex.Message)
        End Try
        Buscar_Folio = Folio
    End Function

    '******************'
    '*  FUNCION nVAL  *'
    '*             *'
    '*  fData As Variable with Numeric Data *'
    '*  fBlanco as Optional Boolean - Indicates if the blank value is replaced by "" or 0.  Default = "0"
    '*******************'
    Function nVal(ByVal fData As Object, Optional ByVal fBlanco As Boolean = False, Optional ByVal fRound As Integer = -1)
        ' Funcion que arregla si es de Chile en que los puntos son miles y las comas separar los decimales

        Dim cultureSeparator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' The decimal separator the culture does not use; under a "," culture, "." is treated as
        ' the decimal mark and swapped in.
        Dim newSep As String

        'valida y genera la coma/punto en la coneversion
        If cultureSeparator = "," Then
            newSep = "."
        Else
            newSep = ","
        End If

        ' The late-bound Replace call needs fData to be a String.
        fData = fData.replace(newSep, cultureSeparator)

        ' si al reemplazo el valor no es posible revertirlo a cero o vacio.  Pero la coma o punto debe quedar igual.
        If Not IsNumeric(fData) Then
            ' Non-numeric input falls back to "0", or to "" when fBlanco is True.
            fData = IIf(fBlanco, "", "0")
        End If

        ' Si el valor es nulo debo devolver "" en vez de cero si es true
        If fData Is Nothing Then
            fData = IIf(fBlanco, "", "0")
        End If

        ' Si el valor es espacios en blanco se revierte a "" o 0 segun el parametro fBlanco
        If Trim(fData) = "" Then
            fData = IIf(fBlanco, "", "0")
        End If

        ' Si el valor es cero y el parametro fBlanco es True el dato es nulo ("")
        If Trim(fData) = "0" And fBlanco Then
            fData = ""
        End If

        ' Returns a Double for numeric input, or "" when blank, since the function has no declared
        ' return type.
        If Trim(fData) <> "" Then
            nVal = CDbl(fData)
            ' Rounding happens only when fRound is 0 or more.
            If fRound > -1 Then nVal = Math.Round(CDbl(fData), fRound)
        Else
            nVal = ""
        End If

    End Function

#Region "Funciones de XML "

    ''' <summary>
    ''' Builds the envelope skeleton in xmlEnvioDTE, with the root, SetDTE carrying the envelope ID
    ''' and a Caratula filled from the RUT and resolution fields, but no DTE yet. The signed DTE and
    ''' SubTotDTE are appended afterwards.
    ''' </summary>
    Private Sub xmlBaseEnvio_xml()
        Try

            Dim xmlTemp As String = ""
            ' The values are concatenated unescaped, so a value containing & or < would make
            ' LoadXml fail.
            xmlTemp = "<?xml version='1.0'?>" & ControlChars.Lf
            xmlTemp = xmlTemp & "<EnvioBOLETA version=""1.0"">" & ControlChars.Lf

            xmlTemp = xmlTemp & "<SetDTE ID=""" & _clsBoleta.SetDTE.ID & """>" & ControlChars.Lf


            xmlTemp = xmlTemp & "<Caratula version='1.0'>" & ControlChars.Lf
            xmlTemp = xmlTemp & "<RutEmisor>" & _RUTEmisor & "</RutEmisor>" & ControlChars.Lf
            xmlTemp = xmlTemp & "<RutEnvia>" & _RUTEnvia & "</RutEnvia>" & ControlChars.Lf
            xmlTemp = xmlTemp & "<RutReceptor>" & _RUTSII & "</RutReceptor>" & ControlChars.Lf
            xmlTemp = xmlTemp & "<FchResol>" & _FchResol & "</FchResol>" & ControlChars.Lf
            xmlTemp = xmlTemp & "<NroResol>" & _NroResol & "</NroResol>" & ControlChars.Lf
            xmlTemp = xmlTemp & "<TmstFirmaEnv>" & Format(Now, "yyyy-MM-ddTHH:mm:ss") & "</TmstFirmaEnv>" & ControlChars.Lf
            xmlTemp = xmlTemp & "</Caratula>" & ControlChars.Lf

            xmlTemp = xmlTemp & "</SetDTE>" & ControlChars.Lf


            xmlTemp = xmlTemp & "</EnvioBOLETA>" & ControlChars.Lf

            ' PreserveWhitespace must be set before LoadXml to take effect on the parsed text.
            xmlEnvioDTE.PreserveWhitespace = True '' necesario para que no altere el DTE
            xmlEnvioDTE.LoadXml(xmlTemp)
            xmlEnvioDTE.PreserveWhitespace = True '' necesario para que no altere el DTE


            ' FirstChild is the declaration because the text starts with it; its encoding is set
            ' to ISO-8859-1 here.
            Dim xmlDeclara As XmlDeclaration = CType(xmlEnvioDTE.FirstChild, XmlDeclaration)
            xmlDeclara.Encoding = "ISO-8859-1"

            Dim RootNode As System.Xml.XmlElement = xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA")

            Dim xmlVersion As XmlAttribute = xmlEnvioDTE.CreateAttribute("version")
            xmlVersion.Value = "1.0"
            RootNode.Attributes.Append(xmlVersion)

            ' The namespace attributes are added after parsing, so the parsed elements keep an
            ' empty namespace; this is why the unprefixed XPath "/EnvioBOLETA/SetDTE" still finds
            ' them.
            Dim xmlns As XmlAttribute = xmlEnvioDTE.CreateAttribute("xmlns")
            xmlns.Value = "http://www.sii.cl/SiiDte"
            RootNode.Attributes.Append(xmlns)

            Dim xmlns_xsi As XmlAttribute = xmlEnvioDTE.CreateAttribute("xmlns:xsi")
            xmlns_xsi.Value = "http://www.w3.org/2001/XMLSchema-instance"
            RootNode.Attributes.Append(xmlns_xsi)

            Dim xsi_schemaLocation As XmlAttribute = xmlEnvioDTE.CreateAttribute("xsi", "schemaLocation", "http://www.w3.org/2001/XMLSchema-instance")
            xsi_schemaLocation.Value = "http://www.sii.cl/SiiDte EnvioBOLETA_v11.xsd"
            RootNode.Attributes.Append(xsi_schemaLocation)
        Catch ex As Exception
            ' Errors are shown in a message box instead of being thrown, so Procesar_Archivo
            ' carries on with whatever state xmlEnvioDTE is left in.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one SubTotDTE to the envelope's Caratula; (39, 1) adds TpoDTE 39 with NroDTE 1. A
    ''' count of 0 or less adds nothing. It must run after xmlBaseEnvio_xml and before the envelope
    ''' is signed.
    ''' </summary>
    Private Sub Total_Documentos_xml(ByVal _tpoDoc As Integer, ByVal _Cant As Integer)
        Try
            Dim xmlSubTot As New XmlDocument
            ' Raiz del documento XML    

            xmlSubTot.PreserveWhitespace = True
            If _Cant > 0 Then
                xmlSubTot.LoadXml("<SubTotDTE>" & ControlChars.Lf & "<TpoDTE>" & _tpoDoc & "</TpoDTE>" & ControlChars.Lf & "<NroDTE>" & _Cant & "</NroDTE>" & ControlChars.Lf & "</SubTotDTE>" & ControlChars.Lf)
                xmlSubTot.PreserveWhitespace = True
                Dim docImport As XmlNode = xmlEnvioDTE.ImportNode(xmlSubTot.SelectSingleNode("/SubTotDTE"), True)
                xmlEnvioDTE.SelectSingleNode("/EnvioBOLETA/SetDTE/Caratula").AppendChild(docImport)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

#End Region

End Class
