' Prints a Chilean electronic boleta (receipt) on a receipt printer through LKPrint, using only
' the first DTE of the envelope. Imprime_Boleta_Electronica opens the port, then prints the issuer
' header, the date, the lines found by Buscar_Referencia, an optional customer block, the item
' lines with afecto and exento totals, and the TED stamp as a PDF417 symbol. It then cuts the slip
' and closes the port. Giro and PuertoImpresora must be set before the call. Formato and XFormato
' pad values into the fixed columns the slip layout relies on.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports GDPOS
Imports System.DateTime
Imports itextsharp.text
Imports itextsharp.text.pdf
Imports System.Text

Public Class POS_IMPR

    ''' <summary>
    ''' Port name handed to LKPrint.OpenPort, which always opens it at 9600 baud.
    ''' </summary>
    Dim _PuertoImpresora As String
    Dim _Bits As Integer
    ''' <summary>
    ''' Printed as is after "GIRO: ", so if it is never set the header shows an empty GIRO line.
    ''' </summary>
    Dim _Giro As String = ""

    Public WriteOnly Property Giro As String
        Set(value As String)
            _Giro = value
        End Set
    End Property

    Public WriteOnly Property Bits As String
        Set(value As String)
            _Bits = value
        End Set
    End Property

    Public WriteOnly Property PuertoImpresora As String
        Set(value As String)
            _PuertoImpresora = value
        End Set
    End Property

    Sub Imprime_Boleta_Electronica(_clsboleta As xsdenvioBOLETA_V11.EnvioBOLETA, www As String)

        ' Tells the catch block whether the port still needs closing. It is cleared before the
        ' normal close, so a failed close is not attempted twice.
        Dim puertoAbierto As Boolean = False

        Try
            Dim rut As New clsValviria.RUT
            Dim _XML As String

            Dim ESC As String = ""
            ' Escape character that begins the "|fP" cut sequence sent at the end of the slip.
            ESC = Chr(27)

            Dim imagen As Image
            Dim vl_r As Long
            ' ----------------------------------------------------------
            ' * Open and prepare port for communications and printing.
            ' * This printer buffer will be set to "pause".
            ' * To unpause, use "call LKPrint.ClosePort(PrinterPort)."
            ' ----------------------------------------------------------

            Dim Cant_Letras As Integer

            '=======================================================

            vl_r = LKPrint.OpenPort(_PuertoImpresora, 9600)
            ' LKPrint reports success as 0, and any other code stops the print before any text is
            ' sent.
            If vl_r <> 0 Then Throw New Exception("Open Port Failed")
            puertoAbierto = True


            ' The same RUT helper is reused later for the receptor, each time by assigning the raw
            ' value and reading the formatted one.
            rut.Rut_Sin_Formato = _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.RUTEmisor
            LKPrint.PrintText("R.U.T. " & rut.Rut_Con_Formato & vbNewLine, 1, 0, 16)
            LKPrint.PrintText("BOLETA ELECTRÓNICA" & vbNewLine, 1, 0, 16)
            ' Val then a ten-digit pattern, so folio "123" prints as "N° 0000000123".
            LKPrint.PrintText("N° " & Format(Val(_clsboleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio), "0000000000") & vbNewLine, 1, 0, 16)

            Dim ss As String
            ss = ""
            LKPrint.PrintText("GIRO: " & _Giro & vbNewLine, 0, 0, 0)
            ' The branch line is printed only when the issuer carries a branch code.
            If (Not IsNothing(_clsboleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur)) Then
                LKPrint.PrintText("SUCURSAL: " & _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CdgSIISucur & vbNewLine, 0, 0, 0)
            End If
            LKPrint.PrintText("DIRECCION: " & _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.DirOrigen & vbNewLine, 0, 0, 0)
            LKPrint.PrintText("COMUNA: " & _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CmnaOrigen & vbNewLine, 0, 0, 0)
            LKPrint.PrintText("CIUDAD: " & _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Emisor.CiudadOrigen & vbNewLine, 0, 0, 0)

            LKPrint.PrintText("", 1, 0, 16)
            LKPrint.PrintText("Fecha: " & Format(_clsboleta.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss") & vbNewLine, 0, 0, 0)

            Dim LineFive As String
            ' The result is compared with the bare prefix, so Bodega prints only when a BOR
            ' reference exists with a non-empty RazonRef.
            LineFive = "Bodega: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "BOR")
            If LineFive <> "Bodega: " Then
                LKPrint.PrintText(LineFive & vbNewLine, 0, 0, 0)
            End If
            ' Each reference is looked up twice, once to test for empty and once to print.
            If Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAJA") <> "" Then
                LKPrint.PrintText("Caja: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAJA") & vbNewLine, 0, 0, 0)
            End If
            If Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAJERA") <> "" Then
                LKPrint.PrintText("Cajera: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAJERA") & vbNewLine, 0, 0, 0)
            End If
            If Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "VENDEDOR") <> "" Then
                LKPrint.PrintText("Vendedor: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "VENDEDOR") & vbNewLine, 0, 0, 0)
            End If
            Dim _DTE_Cliente As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoEncabezadoReceptor
            _DTE_Cliente = _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Receptor

            ' The customer block is skipped when the receptor RUT is exactly "66666666-6".
            If _DTE_Cliente.RUTRecep <> "66666666-6" Then
                rut.Rut_Sin_Formato = _DTE_Cliente.RUTRecep
                LKPrint.PrintText(vbNewLine, 0, 0, 0)
                ' vbCr puts the company name on the next line, indented under the RUT.
                LKPrint.PrintText("Clte: " & rut.Rut_Con_Formato & vbCr & _
                            "         " & _DTE_Cliente.RznSocRecep & vbNewLine, 0, 0, 0)
                LKPrint.PrintText("Dirección: " & _DTE_Cliente.DirRecep & vbNewLine, 0, 0, 0)
                LKPrint.PrintText("Comuna: " & _DTE_Cliente.CmnaRecep & "     " & "Ciudad: " & _DTE_Cliente.CiudadRecep & vbNewLine, 0, 0, 0)
            End If
            '-------------------------------------------------------------------------------------------------------------

            LKPrint.PrintText(vbNewLine & vbNewLine & "DESCRIPCION" & vbNewLine & "CODIGO" & "  CANT./ UN / PRECIO UNITARIO", 0, 8, 0)
            LKPrint.PrintText("      VALOR" & vbNewLine, 2, 8, 0)
            LKPrint.PrintText("------------------------------------------------", 0, 8, 0)
            Dim _Afecto As Decimal = Decimal.Zero
            Dim _Exento As Decimal = Decimal.Zero
            ' Nothing entries in Detalle are skipped. Each remaining item prints a 40-column text
            ' part and a right-aligned amount.
            For Each detalle As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoDetalle In _clsboleta.SetDTE.DTE(0).Documento.Detalle
                If Not IsNothing(detalle) Then
                    Dim Cadena As String = ""
                    If (Not IsNothing(detalle.CdgItem)) Then
                        ' Example: code "A1", quantity 2, unit "UN", price 1500 gives "A1" & "
                        ' 2.00" & " UN   x " & "      1500". The 38-character cut below counts the
                        ' whole string, including the item name and the vbCr.
                        Cadena = detalle.NmbItem & vbCr & "   " & detalle.CdgItem(0).VlrCodigo & Formato(detalle.QtyItem, "###0.00", 7) & " " & XFormato(detalle.UnmdItem, 4) & " x " & Formato(detalle.PrcItem, "###0", 10)

                    Else
                        Cadena = detalle.NmbItem & vbCr & "       " & Formato(detalle.QtyItem, "###0.00", 7) & " " & XFormato(detalle.UnmdItem, 4) & " x " & Formato(detalle.PrcItem, "###0", 10)
                    End If
                    If Cadena.Length > 38 Then
                        Cadena = Mid(Cadena, 1, 38)
                    End If

                    ' {0,-40} pads the text part to 40 columns, so the amount printed next lands
                    ' in the same place on every line.
                    LKPrint.PrintText(String.Format("{0,-40}", Cadena), 0, 0, 0)
                    ' The printed amount is quantity times price, right-aligned in 9 characters.
                    LKPrint.PrintText(Formato(detalle.QtyItem * detalle.PrcItem, "#,##0", 9), 2, 0, 0)
                    ' An item counts as exempt only when IndExe is specified and its enum value is
                    ' Item1. The totals add MontoItem, not the printed quantity-times-price.
                    If detalle.IndExeSpecified And detalle.IndExe.ToString = "Item1" Then
                        _Exento = _Exento + CDec(detalle.MontoItem)
                    Else
                        _Afecto = _Afecto + CDec(detalle.MontoItem)
                    End If

                End If

            Next


            LKPrint.PrintText("TOTAL Afecto " & Formato(_Afecto, "#,##0", 12) & vbNewLine, 2, 0, 0)
            LKPrint.PrintText("TOTAL Exento " & Formato(_Exento, "#,##0", 12) & vbNewLine, 2, 0, 0)

            ' The steps below strip the XML declaration, rename the serialized root to TED, remove
            ' the namespace attributes and join the lines, leaving compact TED XML for the
            ' barcode.
            _XML = clsSII.Serializar.SerializeObjeto(Of xsdenvioBOLETA_V11.BOLETADefTypeDocumentoTED)(_clsboleta.SetDTE.DTE(0).Documento.TED)
            _XML = _XML.Replace("<?xml version=""1.0"" encoding=""iso-8859-1""?>", "")

            _XML = _XML.Replace("BOLETADefTypeDocumentoTED", "TED")
            _XML = _XML.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            _XML = _XML.Replace(" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            _XML = _XML.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")
            _XML = _XML.Replace(vbNewLine, "")

            ' Example: 400 characters of XML give 403, sent below as low byte 147 (403 Mod 256)
            ' and high byte 1 (403 \ 256).
            Cant_Letras = _XML.Length + 3

            Dim cbcode As BarcodePDF417 = New BarcodePDF417
            cbcode.CodeColumns = 18
            cbcode.CodeRows = 5
            cbcode.LenCodewords = 999
            cbcode.ErrorLevel = 5

            cbcode.SetText(_XML)

            imagen = cbcode.GetImage

            Dim PicBox As PictureBox
            PicBox = New PictureBox
            ' The TED goes to the printer as a PDF417 symbol (GS ( k): function 080 stores the
            ' text, its length field being Cant_Letras (the text and the command's three bytes),
            ' and function 081 prints it.
            LKPrint.PrintNormal(Chr(29) & "(k" & Chr(Cant_Letras Mod 256) & Chr(Cant_Letras \ 256) & Chr(48) & Chr(80) & Chr(48) & _XML)
            LKPrint.PrintNormal(Chr(29) & "(k" & Chr(3) & Chr(0) & Chr(48) & Chr(81) & Chr(48))
            ' ---------------------------------------------------------------------------
            ' * Cut order slip.
            ' * Note: Most user print operations are limited to the current order slip.
            ' *       Prior orders have been committed to the printer's print buffer.
            LKPrint.PrintNormal(ESC & "|fP")
            LKPrint.PrintText("", 1, 0, 16)


            ' ----------------------------------------------------------------------------
            ' * Close and release port used to communicate with the printer.
            ' * *** FAILURE TO CLOSE YOUR PORTS WILL CAUSE APPLICATION PROBLEMS!
            puertoAbierto = False
            vl_r = LKPrint.ClosePort
            ' A failed close throws. puertoAbierto is already False, so the catch does not call
            ' ClosePort again.
            If vl_r <> 0 Then Throw New Exception("Close Port Failed")

        Catch ex As Exception
            If puertoAbierto Then LKPrint.ClosePort()
            ' The caller receives a plain Exception that carries only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the RazonRef of the first non-Nothing reference whose CodRef equals RefaBuscar. It
    ''' returns "" when Referencia is Nothing or nothing matches, and later matches are ignored.
    ''' </summary>
    Private Function Buscar_Referencia(_Documento As xsdenvioBOLETA_V11.BOLETADefTypeDocumento, RefaBuscar As String) As String
        Buscar_Referencia = ""
        If (Not IsNothing(_Documento.Referencia)) Then
            Dim ref As xsdenvioBOLETA_V11.BOLETADefTypeDocumentoReferencia

            For Each ref In _Documento.Referencia
                If (Not IsNothing(ref)) AndAlso ref.CodRef = RefaBuscar Then
                    Buscar_Referencia = ref.RazonRef
                    Exit Function
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Turns non-numeric or Nothing input into 0, formats it with Estilo and left-pads it to largo.
    ''' Example: 12345 with "#,##0" and 9 gives "   12,345".
    ''' </summary>
    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Integer)
        If IsNumeric(fData) = False Then fData = 0
        If fData Is Nothing Then fData = 0
        fData = Format(CDec(fData), Estilo)
        fData = Space(largo - Len(fData)) & fData
        Return fData
    End Function

    ''' <summary>
    ''' Cuts or right-pads the text to exactly largo characters: "UNIDAD" with 4 gives "UNID", and
    ''' "UN" gives "UN  ".
    ''' </summary>
    Private Function XFormato(ByVal fData As String, ByVal largo As Integer)
        If Len(fData) > largo Then fData = Mid(fData, 1, largo)
        fData = fData & Space(largo - Len(fData))
        Return fData
    End Function

End Class
