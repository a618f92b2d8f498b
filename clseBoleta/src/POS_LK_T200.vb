Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Xml
Imports xsdenvioBOLETA_V11
Imports xsdLibroBoleta
Imports ClsValviria
Imports System.Xml.Serialization
Imports System.Text

''' <summary>
''' Prints the first electronic receipt in an EnvioBOLETA as a text ticket on the device that
''' ImpresoraPOS.Abrir opens, so PuertoImpresora and Bits must be set before
''' Imprime_Boleta_Electronica runs. It prints the emitter header, then the labelled entries that
''' Buscar_Referencia finds by CodRef, then the item lines in fixed columns built by XFormato and
''' Formato, then the totals. Last comes the TED stamp, serialized and sent as a two-dimensional
''' code. Chr(27) sequences switch alignment and emphasis on and off around the text, and the device
''' is closed in Finally whatever happens.
''' </summary>
Public Class POS_LK_T200

    Private _PuertoImpresora As String
    Private _Bits As Integer

    Public WriteOnly Property Bits As String
        Set(value As String)
            ' CInt raises an error on the set itself when the text is not numeric.
            _Bits = CInt(value)
        End Set
    End Property

    Public WriteOnly Property PuertoImpresora() As String
        Set(value As String)
            _PuertoImpresora = value
        End Set
    End Property

    ''' <summary>
    ''' Only DTE(0) is printed. www is only printed as the address for checking the document.
    ''' </summary>
    Sub Imprime_Boleta_Electronica(ByVal _clsboleta As EnvioBOLETA, www As String)
        Dim _Rut As New ClsValviria.RUT
        Dim timbre As String


        ' Abrir returns Object, so WriteLine and Close are resolved at run time against either a
        ' serial port or a StreamWriter. It is opened before the Try, so a failure to open never
        ' reaches the Close in Finally.
        Dim objCom1 As Object = ImpresoraPOS.Abrir(_PuertoImpresora, _Bits)


        Dim SubTotal As Decimal
        Dim CodigoSaliente As String = ""
        Dim CodigoEntrante As String = ""
        Try
            '1 Encabezado

            With _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Emisor
                ' The emitter name is printed between Chr(27) "G" Chr(1) and Chr(27) "G" Chr(0),
                ' the pair this method uses throughout to open and close emphasised text.
                objCom1.WriteLine(Chr(27) & "R" & Chr(11) & Chr(27) & "M1" & Chr(27) & "G" & Chr(1) & Chr(27) & "a" & Chr(1) & .RznSocEmisor & Chr(27) & "G" & Chr(0))
                _Rut.Rut_Sin_Formato = .RUTEmisor
                objCom1.WriteLine("R.U.T. " & _Rut.Rut_Con_Formato)
                objCom1.WriteLine(Chr(27) & "a" & Chr(0) & "GIRO: " & .GiroEmisor)
                objCom1.WriteLine("Sucursal: " & .DirOrigen)
                objCom1.WriteLine("Comuna: " & .CmnaOrigen & " Ciudad: " & .CiudadOrigen)
            End With


            objCom1.WriteLine("Fecha: " & Format(_clsboleta.SetDTE.Caratula.TmstFirmaEnv, "dd/MM/yyyy \HORA: HH:mm:ss"))
            objCom1.WriteLine(Chr(27) & "a" & Chr(1) & Chr(27) & "G" & Chr(1) & "Boleta Electronica: " & _clsboleta.SetDTE.DTE(0).Documento.Encabezado.IdDoc.Folio & Chr(27) & "G" & Chr(0))
            ' 56 is the ticket width. The item columns below add up to it: 12 + 1 + 32 + 1 + 10.
            objCom1.WriteLine(Chr(27) & "a" & Chr(0) & New String("-"c, 56))


            objCom1.WriteLine("LOCAL: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "SALON") & " CAJA: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAJA"))

            objCom1.WriteLine("CAJERA: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAJERA"))

            ' Buscar_Referencia returns "" for a missing code, so these optional lines are skipped
            ' when no such reference exists.
            If Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "PASE") <> "" Then objCom1.WriteLine(" PASE: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "PASE"))
            If Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "VENDEDOR") <> "" Then objCom1.WriteLine("VENDEDOR: " & Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "VENDEDOR"))
            ' Val of non-numeric text is 0, so "ABC" is skipped and "123" is printed.
            If Val(Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAMBIO DE ARTICULO")) > 5 Then objCom1.WriteLine(Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CAMBIO DE ARTICULO"))


            '1.1 Receptor
            objCom1.WriteLine(New String("-"c, 56))
            With _clsboleta.SetDTE.DTE(0).Documento.Encabezado.Receptor
                ' The generic receiver RUT 66666666-6 skips the whole customer block and its
                ' separator.
                If .RUTRecep <> "66666666-6" Then

                    _Rut.Rut_Sin_Formato = .RUTRecep
                    objCom1.WriteLine("Clte: " & .RUTRecep)
                    objCom1.WriteLine(.RznSocRecep)
                    objCom1.WriteLine("Direccion: " & .DirRecep)
                    objCom1.WriteLine("Comuna: " & .CmnaRecep & " Ciudad: " & .CiudadRecep)

                    objCom1.WriteLine(New String("-"c, 56))

                End If
            End With
            objCom1.WriteLine(Chr(27) & "G" & Chr(1) & "CODIGO PROD. DESCRIPCION                           VALOR")
            objCom1.WriteLine("CANT. /UN/ PRECIO UNITARIO" & Chr(27) & "G" & Chr(0))
            objCom1.WriteLine(New String("-"c, 56))

            '1.2 Detalle
            SubTotal = 0


            ' A code is kept only when it is longer than 5 characters. CodigoSaliente then
            ' prefixes every item code, for example "SAL-001" & "ABC" gives "SAL-001ABC", padded
            ' to 12.
            If Len(Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CODIGO SALIENTE")) > 5 Then CodigoSaliente = Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CODIGO SALIENTE")
            If Len(Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CODIGO ENTRANTE")) > 5 Then CodigoEntrante = Buscar_Referencia(_clsboleta.SetDTE.DTE(0).Documento, "CODIGO ENTRANTE")

            For Each Detalle As BOLETADefTypeDocumentoDetalle In _clsboleta.SetDTE.DTE(0).Documento.Detalle

                If Not IsNothing(Detalle) Then
              
                    ' The amount column is QtyItem * PrcItem, for example 2 * 1500 gives six
                    ' spaces then "3000". Items without CdgItem still print the prefix and the
                    ' name.
                    If Not IsNothing(Detalle.CdgItem) Then objCom1.WriteLine(XFormato(CodigoSaliente & Detalle.CdgItem(0).VlrCodigo, 12) & " " & XFormato(Detalle.NmbItem, 32) & " " & Formato(Detalle.QtyItem * Detalle.PrcItem, "###0", 10))
                    If IsNothing(Detalle.CdgItem) Then objCom1.WriteLine(XFormato(CodigoSaliente & "", 12) & " " & XFormato(Detalle.NmbItem, 32) & " " & Formato(Detalle.QtyItem * Detalle.PrcItem, "###0", 10))
                    ' The quantity-times-price line appears only for quantities above 1.
                    If Detalle.QtyItem > 1 Then objCom1.WriteLine(Formato(Detalle.QtyItem, "###0", 5) & Space(5) & "X" & Space(2) & Formato(Detalle.PrcItem, "###0", 10))
                    If Detalle.DescuentoMonto > 0 Then objCom1.WriteLine(Chr(27) & "G" & Chr(1) & "DESCUENTO" & Space(37) & Formato(CDec(Detalle.DescuentoMonto), "###0", 10) & Chr(27) & "G" & Chr(0))

                    ' SubTotal adds MontoItem, not the printed QtyItem * PrcItem.
                    SubTotal += CDec(Detalle.MontoItem)

                End If
            Next
          
            objCom1.WriteLine(Space(35) & Chr(27) & "G" & Chr(1) & "Subtotal   " & Formato(SubTotal, "###0", 10) & Chr(27) & "G" & Chr(0))

            ' Descuentos GLobales
       
            If Not IsNothing(_clsboleta.SetDTE.DTE(0).Documento.DscRcgGlobal) Then
                For Each Descuento As BOLETADefTypeDocumentoDscRcgGlobal In _clsboleta.SetDTE.DTE(0).Documento.DscRcgGlobal
                    ' CodigoEntrante is printed before every global discount, as a blank line when
                    ' it was not set.
                    objCom1.WriteLine(CodigoEntrante)
                    objCom1.WriteLine(Descuento.GlosaDR & Space(2) & Formato(Descuento.ValorDR, "#0,00", 10))
                Next
            End If
           
            objCom1.WriteLine(Space(35) & Chr(27) & "G" & Chr(1) & "Total      " & Formato(CDec(_clsboleta.SetDTE.DTE(0).Documento.Encabezado.Totales.MntTotal), "###0", 10) & Chr(27) & "G" & Chr(0))

            '1.4 Referencias
            objCom1.WriteLine("")

           
            If Not IsNothing(_clsboleta.SetDTE.DTE(0).Documento.Referencia) Then
                For Each Referencia As BOLETADefTypeDocumentoReferencia In _clsboleta.SetDTE.DTE(0).Documento.Referencia
                   
                    If Not IsNothing(Referencia) Then
                        ' Payment and change lines come out in the order the references are
                        ' stored.
                        If Referencia.CodRef = "FORMAPAGO" Then objCom1.WriteLine(Referencia.RazonRef)
                        If Referencia.CodRef = "VUELTO" Then objCom1.WriteLine(Space(23) & "Vuelto     " & Referencia.RazonRef)
                    End If
                Next
            End If


            '1.5 Timbre
            objCom1.WriteLine(Chr(27) & "a" & Chr(1))
            ' The prolog, namespaces and line breaks are stripped and the root is renamed TED, so
            ' the symbol holds a single-line TED element.
            timbre = Conection.Serializar.SerializeObjeto(Of BOLETADefTypeDocumentoTED)(_clsboleta.SetDTE.DTE(0).Documento.TED)
            timbre = timbre.Replace("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "iso-8859-1" & Chr(34) & "?>", "")
            timbre = timbre.Replace("BOLETADefTypeDocumentoTED", "TED")
            timbre = timbre.Replace(" xmlns:xsd=" & Chr(34) & "http://www.w3.org/2001/XMLSchema" & Chr(34), "")
            timbre = timbre.Replace(" xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34), "")
            timbre = timbre.Replace(" xmlns=" & Chr(34) & "http://www.sii.cl/SiiDte" & Chr(34), "")
            timbre = timbre.Replace(vbCrLf, "")
           
            'Query Qr
            Dim DataLenghtTemp As Integer = timbre.Length + 3
            ' The byte count is the stamp length plus 3, for the three bytes Chr(&H30) "P0" that
            ' come before the data. It is split into a low and a high byte: a 700-character stamp
            ' gives 703, so pH = 2 and pL = 703 - 512 = 191.
            Dim pH As Integer = (Int(DataLenghtTemp / 256))
            ' The first Chr(&H1D) "(k" sequence stores the stamp. The second, with a fixed length
            ' of 3 and ending in Chr(&H51) Chr(&H30), is sent right after it in the same line.
            Dim pL As Integer = DataLenghtTemp - 256 * pH
            'Query Qr
            objCom1.WriteLine(Chr(&H1D) & "(k" & Chr(pL) & Chr(pH) & Chr(&H30) & "P0" & timbre & Chr(&H1D) & "(k" & Chr(&H3) & Chr(&H0) & Chr(&H30) & Chr(&H51) & Chr(&H30))
           
            objCom1.WriteLine("Timbre Electronico SII")
            ' FechaResolucion spells out the resolution date. Day 5 of month 3, for example, gives
            ' "05 DE MARZO DE " followed by the four-digit year.
            objCom1.WriteLine(Chr(27) & "G" & Chr(1) & "RES. NRO " & _clsboleta.SetDTE.Caratula.NroResol & " DEL " & FechaResolucion(_clsboleta.SetDTE.Caratula.FchResol) & Chr(27) & "G" & Chr(0))
            objCom1.WriteLine("Verifique documento: " & www)
            objCom1.WriteLine("GRACIAS POR PREFERIRNOS")

            objCom1.WriteLine(Chr(27) & "a" & Chr(0))

            objCom1.WriteLine("")
            objCom1.WriteLine("")
            objCom1.WriteLine(Chr(27) & "i")
        Catch ex As Exception

            ' Only the message carries over into the new exception.
            Throw New Exception(ex.Message)
        Finally
            ' Closing in Finally releases the port or file even when printing failed.
            objCom1.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the RazonRef of the first non-null reference whose CodRef matches exactly, case
    ''' included. Without Referencia or a match it returns "".
    ''' </summary>
    Private Function Buscar_Referencia(ByVal _Documento As BOLETADefTypeDocumento, ByVal RefaBuscar As String) As String
        Buscar_Referencia = ""
        If Not IsNothing(_Documento.Referencia) Then
            For Each Referencia As BOLETADefTypeDocumentoReferencia In _Documento.Referencia
                If Not IsNothing(Referencia) Then
                    If Referencia.CodRef = RefaBuscar Then
                        Buscar_Referencia = Referencia.RazonRef
                        Exit For
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Non-numeric or Nothing input prints as 0. The formatted text is left-padded to largo, so
    ''' 3000 with "###0" and 10 gives six spaces and "3000". Text longer than largo gives Space a
    ''' negative count, which raises an error.
    ''' </summary>
    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Integer)

        If Not IsNumeric(fData) Then
            fData = 0
        End If

        If fData Is Nothing Then
            fData = 0
        End If
        fData = Format(CDec(fData), Estilo)

        fData = Space(largo - Len(fData)) & fData

        Return fData

    End Function

    ''' <summary>
    ''' Cuts the text to largo or right-pads it with spaces. "Camisa" with 12 gives "Camisa" plus
    ''' six spaces.
    ''' </summary>
    Private Function XFormato(ByVal fData As String, ByVal largo As Integer)

        If Len(fData) > largo Then
            fData = Mid(fData, 1, largo)
        End If
        fData = fData & Space(largo - Len(fData))

        Return fData

    End Function

    ''' <summary>
    ''' Month 1 to 12 indexes Meses from 0, and the day is written with two digits.
    ''' </summary>
    Private Function FechaResolucion(ByVal FecResol As Date)
        Dim Meses() As String
        FechaResolucion = ""

        Meses = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}


        FechaResolucion = FechaResolucion & Format(Day(FecResol), "00") & " DE "
        FechaResolucion = FechaResolucion & Meses(Month(FecResol) - 1) & " DE "
        FechaResolucion = FechaResolucion & Format(Year(FecResol), "0000")

    End Function

End Class
