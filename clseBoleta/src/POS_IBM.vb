' Prints the stamp (TED) of a receipt as a two-dimensional symbol on a POS printer using ESC/POS
' GS ( k commands. Imprime_Boleta_Electronica serializes the first document's TED and strips the
' declaration, namespaces and line breaks. It then sends the symbol settings, the data and the
' print command, and finally resets the printer. PuertoImpresora and Bits must be set first,
' because they open the port. The private helpers shape text for fixed-width lines.
Imports xsdenvioBOLETA_V11
Imports clsValviria
Imports xsdLibroBoleta
Imports clsSII
Imports Conection

Public Class POS_IBM

    Private _PuertoImpresora As String
    Private _Bits As Integer

    WriteOnly Property Bits() As String
        Set(ByVal Value As String)
            _Bits = Value
        End Set
    End Property

    WriteOnly Property PuertoImpresora() As String
        Set(ByVal Value As String)
            _PuertoImpresora = Value
        End Set
    End Property


    ''' <summary>
    ''' Expects SetDTE to hold at least one DTE with a TED. Otherwise the indexing below fails, and
    ''' the port is still closed.
    ''' </summary>
    Public Sub Imprime_Boleta_Electronica(ByVal _clsboleta As EnvioBOLETA, ByVal www As String)

        Dim rut As New clsValviria.RUT
        ' The port is opened before the Try block and closed when the block ends, even on error.
        Dim Impresora As Object = ImpresoraPOS.Abrir(_PuertoImpresora, _Bits)

        Try

            'IMPRIME TED
            Dim XMLTimbre As String = Conection.Serializar.SerializeObjeto(Of BOLETADefTypeDocumentoTED)(_clsboleta.SetDTE.DTE(0).Documento.TED)
            XMLTimbre = XMLTimbre.Replace("<?xml version=""1.0"" encoding=""iso-8859-1""?>", "")
            ' Renaming the class element to TED and dropping the namespaces leaves a bare TED
            ' fragment, and that is what the symbol encodes.
            XMLTimbre = XMLTimbre.Replace("BOLETADefTypeDocumentoTED", "TED")
            XMLTimbre = XMLTimbre.Replace(" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""", "")
            XMLTimbre = XMLTimbre.Replace(" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", "")
            XMLTimbre = XMLTimbre.Replace(" xmlns=""http://www.sii.cl/SiiDte""", "")
            XMLTimbre = XMLTimbre.Replace(vbCrLf, "")
            Impresora.WriteLine(Chr(&H10))


            Dim nL As Integer  'Length Low
            Dim nH As Integer  'Length High
            ' The data length plus the three header bytes is split into high and low bytes. For
            ' example, 300 characters gives nH = 1 and nL = 47.
            nH = ((Len(XMLTimbre) + 3) \ 256)
            nL = ((Len(XMLTimbre) + 3) Mod 256)
            Dim m As Integer
            'Número de columnas
            m = 15
            ' Each setting command gives pL as 3, counting the 0x30 byte, the function byte and
            ' one value. The error-correction command gives 4 because it carries two values.
            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(&H3) + Chr(&H0) + Chr(&H30) + Chr(&H41) + Chr(m))

            'Número de filas
            m = 3
            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(&H3) + Chr(&H0) + Chr(&H30) + Chr(&H42) + Chr(m))

            'Ancho del módulo
            m = 2
            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(&H3) + Chr(&H0) + Chr(&H30) + Chr(&H43) + Chr(m))

            'Alto de fila
            m = 8
            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(&H3) + Chr(&H0) + Chr(&H30) + Chr(&H44) + Chr(m))

            'Nivel de corrección de errores
            Dim m1 As Integer
            m1 = 48
            m = 56

            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(&H4) + Chr(&H0) + Chr(&H30) + Chr(&H45) + Chr(m1) + Chr(m))

            'Opciones del símbolo
            m1 = 1
            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(&H3) + Chr(&H0) + Chr(&H30) + Chr(&H46) + Chr(m1))

            'Almacena los datos en el símbolo de la memoria.
            m1 = 48

            ' The length here counts the data plus the three bytes 0x30, 0x50 and m1, which is why
            ' nL and nH add 3.
            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(nL) + Chr(nH) + Chr(&H30) + Chr(&H50) + Chr(m1) + XMLTimbre)

            'Imprime el símbolo almacenado.
            m1 = 48
            Impresora.WriteLine(Chr(&H1D) + "(k" + Chr(&H3) + Chr(&H0) + Chr(&H30) + Chr(&H51) + Chr(m1))

            ' ESC @ resets the printer so the symbol settings do not carry over to later output.
            Impresora.WriteLine((Chr(&H1B)) & ("@"))

        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            Impresora.Close()
        End Try

    End Sub

    Private Function Buscar_Referencia(ByVal _Documento As BOLETADefTypeDocumento, ByVal RefaBuscar As String) As String

        Dim Referencia As String = ""
        ' Returns RazonRef of the first reference whose CodRef equals RefaBuscar. A missing list,
        ' Nothing entries or no match give an empty string.
        If Not IsNothing(_Documento.Referencia) Then
            Dim _Referencia As BOLETADefTypeDocumentoReferencia
            For Each _Referencia In _Documento.Referencia
                If Not IsNothing(_Referencia) Then
                    If _Referencia.CodRef = RefaBuscar Then
                        Referencia = _Referencia.RazonRef
                        Exit For
                    End If
                End If
            Next
        End If

        Return Referencia

    End Function

    Private Function Formato(ByVal fData As Object, ByVal Estilo As String, ByVal largo As Integer)

        If IsNumeric(fData) = False Then fData = 0
        If fData Is Nothing Then fData = 0
        ' A non-numeric value becomes 0, then the text is formatted and left-padded to largo. For
        ' example, "12" with "0.00" and largo 7 gives two spaces before "12.00" in a culture using
        ' a point. largo must be at least the formatted length.
        fData = Format(CDec(fData), Estilo)
        fData = Space(largo - Len(fData)) & fData
        Return (fData)

    End Function

    Private Function XFormato(ByVal fData As String, ByVal largo As Integer)

        ' Cuts to largo, then pads on the right, so "ABCDEF" with 4 gives "ABCD" and "AB" with 4
        ' gives "AB" plus two spaces.
        If Len(fData) > largo Then fData = Mid(fData, 1, largo)
        fData = fData & Space(largo - Len(fData))
        Return (fData)

    End Function

    Private Function FechaResolucion(ByVal FecResol As Date)

        Dim st As String = ""
        Dim Meses() As String = {"ENERO", "FEBRERO", "MARZO", "ABRIL", "MAYO", "JUNIO", "JULIO", "AGOSTO", "SEPTIEMBRE", "OCTUBRE", "NOVIEMBRE", "DICIEMBRE"}

        ' Day 5 of month 3 gives "05 DE MARZO DE " followed by the four-digit year. Month is
        ' 1-based, hence the minus one when indexing Meses.
        st = st & Format(Day(FecResol), "00") & " DE "
        st = st & Meses(Month(FecResol) - 1) & " DE "
        st = st & Format(Year(FecResol), "0000")
        Return st

    End Function


End Class
