''' <summary>
''' BolPDF collects print settings through write-only properties (template folder, business line,
''' resolution number and date, city text, VAT rate and format, web address, logo, tax-service
''' subscription and decimal counts), then GeneraPDF turns a boleta envelope XML into output. It
''' deserializes the XML, picks a renderer class from the thermal flag, the format code or the
''' issuer RUT, copies the stored settings onto it and calls either its printing routine or its PDF
''' routine. The renderer is held as Object, so every property and method call on it is late bound.
''' Each chosen class must expose those members, or the call fails at run time.
''' </summary>
Public Class BolPDF
    Dim _DirPlantilla As String = ""
    Dim _Giro As String = ""
    ''' <summary>
    ''' Numero_Resolucion takes a String but stores it here as Integer, so the text is converted on
    ''' assignment and must be numeric.
    ''' </summary>
    Dim _NroResol As Integer = 0
    Dim _FechaRes As String = "1900-01-01"
    Dim v_Ciudad$ = "Santiago, "
    Dim v_IVA# = 19
    ''' <summary>
    ''' The backslash escapes the percent sign so it prints as a literal character instead of
    ''' scaling by 100; with the default rate, 19 renders as "19%".
    ''' </summary>
    Dim f_IVA As String = "##\%"
    Dim _www As String = ""
    Dim _Logo As String = ""
    Dim _SuscripcionSII As String = ""
    Dim _CantDec As Integer = 2
    Dim xmlDoc As String = ""

    Dim _cantDecPrecio As Integer = 3
    Dim _cantDecCantidad As Integer = 2

    ''' <summary>
    ''' The String value is converted to the Integer field, and it reaches only the ticket renderer
    ''' chosen by format code 1.
    ''' </summary>
    Public WriteOnly Property CantDecPrecio As String
        Set(value As String)
            _cantDecPrecio = value
        End Set
    End Property
    Public WriteOnly Property CantDecCantidad As String
        Set(value As String)
            _cantDecCantidad = value
        End Set
    End Property


    ''' <summary>
    ''' This count builds the quantity pattern for thermal renderers: 2 gives "##0.00" and 3 gives
    ''' "##0.000".
    ''' </summary>
    Public WriteOnly Property Decimales_en_Cantidad As Integer
        Set(value As Integer)
            _CantDec = value
        End Set
    End Property
    Public WriteOnly Property DirPlantilla As String
        Set(ByVal value As String)
            _DirPlantilla = value
        End Set
    End Property
    Public WriteOnly Property Giro As String
        Set(ByVal value As String)
            _Giro = value
        End Set
    End Property

    Public WriteOnly Property Numero_Resolucion As String
        Set(ByVal value As String)
            _NroResol = value
        End Set
    End Property
    Public WriteOnly Property www As String
        Set(ByVal value As String)
            _www = value
        End Set
    End Property
    Public WriteOnly Property Logo As String
        Set(value As String)
            _Logo = value
        End Set
    End Property
    Public WriteOnly Property SuscripcionSII As String
        Set(value As String)
            _SuscripcionSII = value
        End Set
    End Property
    Public WriteOnly Property Fecha_Resolucion As String
        Set(ByVal value As String)
            _FechaRes = value
        End Set
    End Property

    Public WriteOnly Property Ciudad_Fecha() As String
        Set(ByVal value As String)
            v_Ciudad = value
        End Set
    End Property

    Public WriteOnly Property Porcentaje_IVA() As Double
        Set(ByVal value As Double)
            v_IVA = value
        End Set
    End Property

    Public WriteOnly Property Formato_IVA() As String
        Set(ByVal value As String)
            f_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' The xmlDoc parameter shadows the class field of the same name. PDFArray is passed on only
    ''' when the chosen renderer produces a PDF rather than printing.
    ''' </summary>
    Sub GeneraPDF(ByVal xmlDoc As String, Optional ByRef PDFArray As Byte() = Nothing, Optional NombreImp As String = "", Optional ByVal EsTermica As Boolean = False, Optional Formato As Integer = 1, Optional NroCopias As Integer = 1)
        Dim msjerr As String = ""
        Try
            Dim rut As New clsValviria.RUT

            Dim DoctoSerializado As xsdenvioBOLETA_V11.EnvioBOLETA = New xsdenvioBOLETA_V11.EnvioBOLETA
            ' The deserialized envelope is used only to read the issuer RUT; renderers receive the
            ' raw XML string.
            DoctoSerializado = clsValviria.Serializar.DesSerializeObjeto(Of xsdenvioBOLETA_V11.EnvioBOLETA)(xmlDoc)

            Dim PDF As Object = Nothing
            ' Whether Comprobante (print to NombreImp) or GeneraPDF (fill PDFArray) is called
            ' depends on this flag, not on the caller's EsTermica.
            Dim esTernica_aux As Boolean = EsTermica
            If EsTermica Then
                ' Format codes are 100, 1 and 2; any other value falls to a 10 cm class that gets
                ' no logo, subscription or quantity pattern.
                Select Case Formato
                    Case 100
                        PDF = New Bol_Terminca_58mm
                        PDF.Logo = _Logo
                        PDF.Suscripcion_SII = _SuscripcionSII
                        PDF.Formato_Cantidad = "##0." & StrDup(_CantDec, "0")

                        esTernica_aux = True
                    Case 1 'ticket
                        PDF = New Bol_Terminca
                        PDF.Logo = _Logo
                        PDF.Suscripcion_SII = _SuscripcionSII
                        PDF.CantDecPrecio = _cantDecPrecio
                        PDF.CantDecCantidad = _cantDecCantidad
                        PDF.Formato_Cantidad = "##0." & StrDup(_CantDec, "0")
                        esTernica_aux = True
                    Case 2 'carta 10cm
                        PDF = New Bol_Terminca_10
                        PDF.Logo = _Logo
                        PDF.Suscripcion_SII = _SuscripcionSII

                        PDF.Formato_Cantidad = "##0." & StrDup(_CantDec, "0")
                        esTernica_aux = True
                    Case Else
                        PDF = New BolPDF_Termica_10cm
                        esTernica_aux = True
                End Select
            Else
                ' The issuer RUT is matched without its check digit: "12345678-9" splits to
                ' "12345678".
                Select Case DoctoSerializado.SetDTE.Caratula.RutEmisor.Split("-"c)(0)
                    Case "76379738", "76146105", "76660180"
                        PDF = New BolPDF_Carta
                    Case "81643200"
                        If NombreImp = "" Then
                            PDF = New BolPDF_Termica
                        Else
                            ' When a printer name is given for this issuer, the caller's copy
                            ' count is overridden with 3.
                            NroCopias = 3
                            PDF = New Bol_Terminca
                            esTernica_aux = True
                        End If
                    Case "76399550"
                        If NombreImp = "" Then
                            PDF = New BolPDF_Termica_codigo
                        Else
                            NroCopias = 3
                            PDF = New Bol_Terminca
                            esTernica_aux = True
                        End If
                    Case "78230230"
                        PDF = New BolPDF_Carta_Clever
                    Case Else
                        ' For unlisted issuers, an empty printer name yields a thermal-layout PDF;
                        ' otherwise the ticket is printed with the caller's copy count.
                        If NombreImp = "" Then
                            PDF = New BolPDF_Termica
                        Else
                            PDF = New Bol_Terminca
                            esTernica_aux = True
                        End If
                End Select


            End If

            ' These shared settings are set on every renderer after selection, so each branch
            ' above only sets what differs.
            PDF.DirPlantilla = _DirPlantilla
            PDF.Giro = _Giro
            PDF.Numero_Resolucion = _NroResol
            PDF.Fecha_Resolucion = _FechaRes
            PDF.Ciudad_Fecha = v_Ciudad
            PDF.Porcentaje_IVA = v_IVA
            PDF.Formato_IVA = f_IVA
            PDF.www = _www
            If esTernica_aux Then
                PDF.Comprobante(xmlDoc, NombreImp, NroCopias)
            Else
                PDF.GeneraPDF(xmlDoc, PDFArray)
            End If

        Catch ex As Exception
            ' Only the message text is rethrown, and msjerr stays empty, so the original exception
            ' type and stack are not carried along.
            Throw New Exception(ex.Message & msjerr)
        End Try
    End Sub
End Class
