' Builds the printable form of an electronic tax document from its XML by choosing a layout class
' and passing it this object's settings. The write-only properties only store values in fields;
' GeneraPDF reads those fields when it runs, so every setter must be called before it. GeneraPDF
' deserializes the XML once to read the document type, transfer indicator and issuer RUT, then
' uses them to pick the generator. The generator gets the adjusted XML string, not the
' deserialized object. Option Strict Off is required because each generator is held as Object and
' its members are bound by name at run time.
Option Strict Off
Imports System.Xml.Serialization
Imports xsdDTE_V10

Public Class GenPDF
    Dim _DirPlantilla As String = ""
    Dim _NroResol As Integer = 0
    Dim _FechaRes As String = "1900-01-01"
    ''' <summary>
    ''' Decimal places of the quantity format string built for several generators, for example 2
    ''' gives "##0.00".
    ''' </summary>
    Dim _CantDec As Integer = 2
    Dim _cantDecPrecio As Integer = 3
    Dim _cantDecCantidad As Integer = 2

    ''' <summary>
    ''' The setter takes a String but stores it in an Integer field, so "3" becomes 3, and text that
    ''' is not numeric throws InvalidCastException as soon as it is set.
    ''' </summary>
    WriteOnly Property CantDecPrecio As String
        Set(value As String)
            _cantDecPrecio = value
        End Set
    End Property
    WriteOnly Property CantDecCantidad As String
        Set(value As String)
            _cantDecCantidad = value
        End Set
    End Property

    WriteOnly Property Decimales_en_Cantidad As Integer
        Set(value As Integer)
            _CantDec = value
        End Set
    End Property

    WriteOnly Property DirPlantilla As String
        Set(value As String)
            _DirPlantilla = value
        End Set
    End Property
    ''' <summary>
    ''' The String value is converted to the Integer field on assignment, so a value that is not
    ''' numeric fails here rather than in GeneraPDF.
    ''' </summary>
    WriteOnly Property Numero_Resolucion As String
        Set(value As String)
            _NroResol = value
        End Set
    End Property

    Dim _Logo As String = ""
    WriteOnly Property Logo As String
        Set(value As String)
            _Logo = value
        End Set
    End Property

    Dim _Giro As String = ""
    WriteOnly Property Giro As String
        Set(value As String)
            _Giro = value
        End Set
    End Property

    Dim _SuscripcionSII As String = ""
    WriteOnly Property Suscripcion_SII As String
        Set(value As String)
            _SuscripcionSII = value
        End Set
    End Property

    WriteOnly Property Fecha_Resolucion As String
        Set(value As String)
            _FechaRes = value
        End Set
    End Property
    Dim v_Ciudad As String = "Santiago, "
    WriteOnly Property Ciudad_Fecha As String
        Set(value As String)
            v_Ciudad = value
        End Set
    End Property
    ''' <summary>
    ''' GeneraPDF may clear this flag for some document types, and the cleared value stays on the
    ''' instance for later calls until the property is set again.
    ''' </summary>
    Dim v_Cedible As Boolean = False
    WriteOnly Property PDF_Cedible As Boolean
        Set(value As Boolean)
            v_Cedible = value
        End Set
    End Property
    ''' <summary>
    ''' Default tax rate, passed unchanged to every generator configured through the shared block or
    ''' the thermal 8 cm and 10 cm branches.
    ''' </summary>
    Dim v_IVA As Double = 19
    WriteOnly Property Porcentaje_IVA As Double
        Set(value As Double)
            v_IVA = value
        End Set
    End Property
    ''' <summary>
    ''' The backslash escapes %, so the value is not multiplied by 100 when formatted: 19 prints as
    ''' "19%" instead of "1900%".
    ''' </summary>
    Dim f_IVA As String = "##\%"

    WriteOnly Property Formato_IVA As String
        Set(value As String)
            f_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' PDFArray and NombreImp/NroCopias belong to different paths: the GeneraPDF-style generators
    ''' receive PDFArray, while the Comprobante-style thermal ones (formats 1, 2 and 5) receive the
    ''' printer name and copy count and never touch PDFArray.
    ''' </summary>
    Public Sub GeneraPDF(xmlDoc As String, Optional ByRef PDFArray() As Byte = Nothing, Optional NombreImp As String = "", Optional EsTermica As Boolean = False, Optional Formato As Integer = 1, Optional NroCopias As Integer = 1)
        Dim doc As New xsdDTE_V10.DTEDefType
        ' Turns version "1" into "1.0" first so the next Replace, which only matches "1.0", adds
        ' the namespaces to both forms; without the SiiDte default namespace the serializer would
        ' not map the elements onto DTEDefType.
        xmlDoc = xmlDoc.Replace("<DTE version=""1"">", "<DTE version=""1.0"">")
        xmlDoc = xmlDoc.Replace("<DTE version=""1.0"">", "<DTE version=""1.0"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns=""http://www.sii.cl/SiiDte"">")
        doc = clsValviria.Serializar.DesSerializeObjeto(Of xsdDTE_V10.DTEDefType)(xmlDoc)
        ' The enum name carries an "Item" prefix, so a value such as Item33 becomes "33", then 33
        ' through Val, which lets it be compared with e_TipoDTE.
        Dim TipoDoc = CInt(Val(Replace(doc.Item.Encabezado.IdDoc.TipoDTE.ToString, "Item", "")))
        Select Case TipoDoc
            Case e_TipoDTE.NotaDebElect, e_TipoDTE.NotaCredElect
                v_Cedible = False
            Case e_TipoDTE.GuiaDespachoElect
                ' The transfer indicator goes through the same prefix stripping; with Option
                ' Strict Off the resulting string such as "5" is compared numerically with the
                ' Case values, and only 3 to 8 clear the cedible flag.
                Select Case CStr(Val(Replace(doc.Item.Encabezado.IdDoc.IndTraslado.ToString, "Item", "")))
                    Case 3, 4, 5, 6, 7, 8
                        v_Cedible = False
                End Select
        End Select

        ' The RUT body is the part before the hyphen, so "12345678-9" compares as "12345678"; for
        ' this issuer the caller's thermal flag and format are overridden.
        If doc.Item.Encabezado.Emisor.RUTEmisor.Split("-")(0) = "78444724" Then
            EsTermica = True
            Formato = 13
        End If

        If EsTermica Then
            Select Case Formato
                Case 1
                    Dim c As Object = New Doc_Termica
                    c.Giro = _Giro
                    c.Logo = _Logo
                    c.Fecha_Resolucion = _FechaRes
                    c.Numero_Resolucion = _NroResol
                    c.Suscripcion_SII = _SuscripcionSII
                    c.CantDecPrecio = _cantDecPrecio
                    c.CantDecCantidad = _cantDecCantidad
                    ' With _CantDec = 2 this produces "##0.00".
                    c.Formato_Cantidad = "##0." & New String("0", _CantDec)
                    c.PDF_Cedible = v_Cedible
                    c.Comprobante(xmlDoc, NombreImp, NroCopias)
                Case 2
                    Dim c As Object = New Doc_Termica_10cm
                    c.Giro = _Giro
                    c.Logo = _Logo
                    c.Fecha_Resolucion = _FechaRes
                    c.Numero_Resolucion = _NroResol
                    c.Suscripcion_SII = _SuscripcionSII
                    ' This layout always receives True, whatever v_Cedible holds, and gets no
                    ' decimal settings.
                    c.PDF_Cedible = True
                    c.Comprobante(xmlDoc, NombreImp, NroCopias)
                Case 13
                    Dim x As Object = New GenPDF_Termica_8cm
                    x.Giro = _Giro
                    x.Logo = _Logo
                    x.Suscripcion_SII = _SuscripcionSII
                    x.PDF_Cedible = True
                    x.Ciudad_Fecha = v_Ciudad
                    x.DirPlantilla = _DirPlantilla
                    x.Fecha_Resolucion = _FechaRes
                    x.Numero_Resolucion = _NroResol
                    x.Porcentaje_IVA = v_IVA
                    x.Formato_IVA = f_IVA
                    x.PDF_Cedible = v_Cedible
                    x.Formato_Cantidad = "##0." & New String("0", _CantDec)
                    x.GeneraPDF(xmlDoc, PDFArray)
                ' The 58 mm layout, like format 2, is always marked cedible and prints through
                ' Comprobante.
                Case 5
                    Dim c As Object = New Doc_Termica_58mm
                    c.Giro = _Giro
                    c.Logo = _Logo
                    c.Fecha_Resolucion = _FechaRes
                    c.Numero_Resolucion = _NroResol
                    c.Suscripcion_SII = _SuscripcionSII
                    c.PDF_Cedible = True
                    c.Comprobante(xmlDoc, NombreImp, NroCopias)
                ' Any other thermal format number, 3 or 4 included, falls back to the 10 cm PDF
                ' generator.
                Case Else
                    Dim x As Object = New GenPDF_Termica_10cm
                    x.Suscripcion_SII = _SuscripcionSII
                    x.Logo = _Logo
                    x.Formato_Cantidad = "##0." & New String("0", _CantDec)
                    x.Giro = _Giro
                    x.Suscripcion_SII = _SuscripcionSII
                    x.Ciudad_Fecha = v_Ciudad
                    x.DirPlantilla = _DirPlantilla
                    x.Fecha_Resolucion = _FechaRes
                    x.Numero_Resolucion = _NroResol
                    x.Porcentaje_IVA = v_IVA
                    x.Formato_IVA = f_IVA
                    x.PDF_Cedible = v_Cedible
                    x.GeneraPDF(xmlDoc, PDFArray)
            End Select
        Else
            ' Declared as Object so that all the unrelated generator classes can share the
            ' configuration block after the Select.
            Dim x As Object
            ' Format 4 skips the RUT dispatch entirely and always uses the standard IMP layout.
            If Formato = 4 Then
                x = New GenPDF_Standard_IMP
            Else
                ' Select Case takes the first Case that matches, so a RUT body listed under more
                ' than one Case always goes to the earliest one.
                Select Case doc.Item.Encabezado.Emisor.RUTEmisor.Split("-")(0)
                    Case "76152271", "4019973", "77044556"
                        ' Only the thermal generators in this group are given Giro,
                        ' Suscripcion_SII, Logo and the quantity format; every other generator
                        ' chosen here gets just the settings in the shared block below.
                        x = New GenPDF_Termica_10cm
                        x.Giro = _Giro
                        x.Suscripcion_SII = _SuscripcionSII
                        x.Logo = _Logo
                        x.Formato_Cantidad = "##0." & New String("0", _CantDec)
                    Case "76217439", "78444724"
                        x = New GenPDF_Termica_8cm
                        x.Giro = _Giro
                        x.Suscripcion_SII = _SuscripcionSII
                        x.Logo = _Logo
                        x.Formato_Cantidad = "##0." & New String("0", _CantDec)
                    Case "76399550"
                        x = New GenPDF_Termica_8cm_codigo
                        x.Giro = _Giro
                        x.Suscripcion_SII = _SuscripcionSII
                        x.Logo = _Logo
                        x.Formato_Cantidad = "##0." & New String("0", _CantDec)
                    Case "4185412"
                        x = New GenPDF_WelvaVia
                    Case "79555020"
                        x = New GenPDF_ALI
                    Case "53110730"
                        x = New GenPDF_Ralrerio
                    Case "77314220"
                        x = New GenPDF_Fashion
                    Case "77947560"
                        x = New GenPDF_Cronos
                    Case "83891300"
                        x = New GenPDF_RetailServices
                    Case "77512150"
                        x = New GenPDF_Bravotia
                    Case "79789700"
                        x = New GenPDF_Gallenia
                    Case "83491800"
                        x = New GenPDF_Dravoza
                    Case "99591510"
                        x = New GenPDF_IFS
                    Case "96892840"
                        x = New GenPDF_SELSALIX
                    Case "96763280"
                        x = New GenPDF_TORMEBEX
                    Case "81643200"
                        x = New GenPDF_OBDELIO
                    Case "76209066"
                        x = New GenPDF_EvvaRix
                    Case "85120600"
                        x = New GenPDF_FITTINGS
                    Case "76362119"
                        x = New GenPDF_FenriLor
                    Case "79510510"
                        x = New GenPDF_DalnoTo
                    Case "78852480", "76075760"
                        x = New GenPDF_Cymeza
                    Case "78023550"
                        x = New GenPDF_Privetix
                    Case "77665150"
                        x = New GenPDF_Escocia
                    Case "99526420"
                        x = New GenPDF_BelveFen
                    Case "82606800"
                        x = New GenPDF_18Septiembre
                    Case "76660180"
                        x = New GenPDF_Lanlelio
                    Case "59077290", "77314220", "76219048", "76685610", "96817490", "76153983", "78833390", "76675170", "76128445", "76078082", "99578980", "78819630"
                        x = New GenPDF_OBLETEC
                    Case "77247870"
                        x = New GenPDF_Obsanix()
                    Case "89293800", "76061008"
                        x = New GenPDF_VelbeVex
                    Case "77793380"
                        x = New GenPDF_NorleRex()
                    Case "76430724"
                        x = New GenPDF_Lannevex()
                    Case "81238500"
                        x = New GenPDF_MileLin

                    Case "79610020", "79793410", "76395980", "76795250", "88416800", "76062357", "77079050", "76169243", "6205901", "6215817", "76500241", "77544610", "76197274", "76553689", "7528684", "76466437", "6048018", "8940584", "76103978", "76171260", "9458465", "80152300", "84932500", "76753988", "77675620", "76357709", "6931516", "78494010", "76739260", "12557816", "5064954", "76558493", "76787159", "76879652", "77180289", "77069727", "10932383", "76216402", "76069703", "77286743", "76652730", "76072681"
                        x = New GenPDF_Standard_IMP
                    Case "11554740"
                        x = New GenPDF_Standard_Combustible()
                    Case "89784800"
                        x = New GenPDF_Delgado()
                    Case "76367050"
                        x = New GenPDF_Selecta()
                    Case "71250500"
                        x = New GenPDF_Planetario()
                    Case "78230230"
                        x = New GenPDF_Clever()
                    ' Issuers with no dedicated layout use the standard generator.
                    Case Else
                        x = New GenPDF_Standard
                End Select
            End If
            ' Each generator chosen in this branch gets these settings before rendering, so each
            ' class must expose all of these members, or the late-bound call fails at run time.
            x.Ciudad_Fecha = v_Ciudad
            x.DirPlantilla = _DirPlantilla
            x.Fecha_Resolucion = _FechaRes
            x.Numero_Resolucion = _NroResol
            x.Porcentaje_IVA = v_IVA
            x.Formato_IVA = f_IVA
            x.PDF_Cedible = v_Cedible
            ' The adjusted XML string is passed on, and the generator returns its output through
            ' PDFArray by reference.
            x.GeneraPDF(xmlDoc, PDFArray)
        End If

    End Sub

End Class
