' Turns the split fields of summary lines from a purchase or sales book into the period and
' segment summary objects under _clsLibroDTE.EnvioLibro. Index 0 of s_buffer holds the line's
' label and is never read. ProcesaTotalesPeriodo appends a new ResumenPeriodo entry and fills it
' using the column layout chosen by OperacionLibro. The other-tax and non-recoverable VAT methods
' append child rows to the last ResumenPeriodo or ResumenSegmento entry, so the parent line must
' be processed before its child lines. Option Compare Text makes the string tests
' case-insensitive, and Option Strict Off lets text fields be assigned straight to typed
' properties. Every method wraps any failure in a new Exception carrying the inner exception's
' full text.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.Security.Cryptography.X509Certificates

Partial Public Class LibrosCVTXT

    ''' <summary>
    ''' Appends the new entry before the layout is checked, so a line that fails the length check or
    ''' a later parse still leaves a partly filled or empty entry at the end of ResumenPeriodo.
    ''' </summary>
    Private Sub ProcesaTotalesPeriodo(ByVal s_buffer() As String)
        Dim i_cantdetcomentarios, i_cc As Integer
        Try

            ' Starting from an empty array lets the same growth steps below handle the first
            ' totals line.
            If _clsLibroDTE.EnvioLibro.ResumenPeriodo Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenPeriodo = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo() {}
            End If
            ' With two entries already present, i_cantdetcomentarios is 3 and i_cc is 2, so the
            ' array grows to three and the new entry sits at index 2.
            i_cantdetcomentarios = _clsLibroDTE.EnvioLibro.ResumenPeriodo.Length + 1
            i_cc = i_cantdetcomentarios - 1
            ' ReDim Preserve keeps the existing entries. The new slot stays Nothing until the next
            ' line fills it.
            ReDim Preserve _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc)
            _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo

            ' Under Option Compare Text, "venta" or "Venta" also selects this branch. Any value
            ' other than VENTA or COMPRA falls through to the Else throw.
            If OperacionLibro = "VENTA" Then
                'Formato con 25 columnas:
                '<0> TOTALES PERIODO
                '<1> TIPO DOCTO
                '<2> TOTAL DOCTO
                '<3> TOTAL MONTO ANULADO
                '<4> TOTOTAL MONTO EXENTO
                '<5> TOTOTAL MONTO EXCENTO
                '<6> TOTAL MONTO NETO
                '<7> TOTAL MONTO IVA
                '<8> TOTAL MONTO IVA FUERA DE PLAZO
                '<9> TOTAL MONTO IVA PROPIO
                '<10> TOTAL MONTO IVA TERCEROS
                '<11> TOTAL UTILIDADES POR IMP 18211
                '<12> TOTOTAL MONTO OP SIN IVA RETENIDO TOTAL
                '<13> TOTAL MONTO IVA RETENIDO TOTAL
                '<14> TOTAL MONTO OP SIN IVA RETENIDO PARCIAL
                '<15> TOTAL MONTO IVA RETENIDO PARCIAL
                '<16> TOTAL MONTO IVA CREDITO EMPRESA CONSTRUC.
                '<17> TOTAL DEP. ENVASES
                '<18> TOTAL MONTO TOTAL
                '<19> TOTAL OP. IVA NO RETENIDO
                '<20> TOTAL PERDIDAS POR IVA NO RETENIDO
                '<21> TOTAL MONTO NO FACTRADO
                '<22> TOTAL MONTO PERIODO
                '<23> TOTAL PSJ NAC
                '<24> TOTAL PSJ INT
                'Si es Venta: son 25
                If s_buffer.Length <> 26 Then
                    ' The listed layout covers indices 0 to 24, but the check requires 26
                    ' elements. An element at index 25 must therefore be present, and nothing
                    ' reads it.
                    Throw New Exception("Total Periodo del Libro mal formado: numero de elementos = " & s_buffer.Length & " incorrecto. Debe ser = 25")
                End If
                ' END: Resumen

                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TpoDoc = System.Enum.Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & s_buffer(1), True)

                ' TotDoc and, further down, TotMntTotal are assigned without an empty check. Their
                ' columns must hold text that converts to the property's type, or the implicit
                ' conversion throws.
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotDoc = s_buffer(2)
                If s_buffer(3) <> "" Then
                    ' Both "." and "," are replaced by _SepDecimal before Convert.ToDecimal parses
                    ' with the current culture. This only decides whether the value is zero: with
                    ' "0,00" the result is 0, and TotAnulado is left unset. Text holding both
                    ' separators, such as "1.234,5", ends up with two separators and fails to
                    ' parse.
                    If Convert.ToDecimal(s_buffer(3).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotAnulado = s_buffer(3)
                    End If
                End If
                ' TotOpExe follows the same rule as TotAnulado: it is written only when nonzero,
                ' and the original text is stored rather than the parsed decimal.
                If s_buffer(4) <> "" Then
                    If Convert.ToDecimal(s_buffer(4).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpExe = s_buffer(4)
                    End If
                End If
                ' Val never throws on text. It returns 0 for an empty column, always reads "." as
                ' the decimal point and stops at the first other character. So "12.5" gives 12.5,
                ' but "12,5" gives 12.
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntExe = Val(s_buffer(5))
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntNeto = Val(s_buffer(6))
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntIVA = Val(s_buffer(7))
                ' The optional columns from here on are stored whenever they are non-empty, so a
                ' literal "0" is still written, unlike the zero-filtered TotAnulado and TotOpExe.
                If s_buffer(8) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVAFueraPlazo = s_buffer(8)
                End If
                If s_buffer(9) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVAPropio = s_buffer(9)
                End If
                If s_buffer(10) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVATerceros = s_buffer(10)
                End If
                If s_buffer(11) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotLey18211 = s_buffer(11)
                End If

                If s_buffer(12) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpIVARetTotal = s_buffer(12)
                End If
                If s_buffer(13) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVARetTotal = s_buffer(13)
                End If
                If s_buffer(14) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpIVARetParcial = s_buffer(14)
                End If
                If s_buffer(15) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVARetParcial = s_buffer(15)
                End If

                If s_buffer(16) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotCredEC = s_buffer(16)
                End If
                If s_buffer(17) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotDepEnvase = s_buffer(17)
                End If
                ' Column 18 is required. An empty value reaches the implicit conversion and the
                ' catch below.
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntTotal = s_buffer(18)

                ' Columns 19 to 24 are optional, and each is copied as text only when present.
                If s_buffer(19) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpIVANoRetenido = s_buffer(19)
                End If
                If s_buffer(20) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVANoRetenido = s_buffer(20)
                End If

                If s_buffer(21) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntNoFact = s_buffer(21)
                End If
                If s_buffer(22) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntPeriodo = s_buffer(22)
                End If

                If s_buffer(23) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotPsjNac = s_buffer(23)
                End If
                If s_buffer(24) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotPsjInt = s_buffer(24)
                End If

            ElseIf OperacionLibro = "COMPRA" Then
                'Formato con 24 columnas:
                '<0> TOTALES PERIODO
                '<1> TIPO DOCTO
                '<2> TIPO IMPRESION
                '<3> TOTAL DOCTO
                '<4> TOTAL ANULADO
                '<5> TOTAL OP EXENTO
                '<6> TOTAL EXENTO
                '<7> TOTAL NETO
                '<8> TOTAL OP AFECTO A I.V.A. RECUPER.
                '<9> TOTAL I.V.A.
                '<10> TOTAL OP. F.A.
                '<11> TOTAL MONTO NETO F.A.
                '<12> TOTAL I.V.A. F.A.
                '<13> TOTAL OP. USO COMUN
                '<14> TOTAL I.V.A. USO COMUN
                '<15> FACTOR PROPORCIONALIDAD
                '<16> TOTAL CREDITO I.V.A. COMUN
                '<17> TOTAL IMPUESTO SIN CREDITO
                '<18> TOTAL MONTO TOTAL
                '<19> TOTAL PERDIDA I.V.A. NO RETENIDO
                '<20> TOTAL I.M.P. PUROS
                '<21> TOTAL I.M.P. CIGARRILLOS
                '<22> TOTAL I.M.P. TABACO ELABORADO
                '<23> TOTAL I.M.P. VEHICULOS
                If s_buffer.Length <> 25 Then
                    ' The listed layout covers indices 0 to 23, but the check requires 25
                    ' elements. Index 24 must exist and is never read.
                    Throw New Exception("Total Periodo del Libro mal formado: numero de elementos = " & s_buffer.Length & " incorrecto. Debe ser = 24")
                End If
                ' END: Resumen

                If s_buffer(1) <> "" Then _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TpoDoc = System.Enum.Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & s_buffer(1), True)

                If s_buffer(2) <> "" Then
                    ' Enum.Parse is called with ignoreCase True and looks up the column text
                    ' prefixed with "Item": a value of 1 looks for a member named Item1, and a
                    ' code with no matching member throws. TpoImpSpecified must be set because
                    ' XmlSerializer writes a value-type element only when its matching Specified
                    ' flag is True.
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TpoImp = System.Enum.Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTpoImp), "Item" & s_buffer(2), True)
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TpoImpSpecified = True
                End If
                ' Every column after TpoImp sits one index further along than in the VENTA layout,
                ' so TotDoc is read from index 3 here.
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotDoc = s_buffer(3)
                If s_buffer(4) <> "" Then
                    If Convert.ToDecimal(s_buffer(4).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotAnulado = s_buffer(4)
                    End If
                End If
                If s_buffer(5) <> "" Then
                    If Convert.ToDecimal(s_buffer(5).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpExe = s_buffer(5)
                    End If
                End If
                If s_buffer(6) <> "" Then
                    ' Unlike the VENTA branch, TotMntExe is optional here and is assigned from the
                    ' raw text instead of through Val.
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntExe = s_buffer(6)
                End If
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntNeto = Val(s_buffer(7))
                ' VB's And evaluates both sides, which is harmless because Val("") is 0. A column
                ' of "0" or a negative amount leaves TotOpIVARec unset, while "15" stores it.
                If s_buffer(8) <> "" And Val(s_buffer(8)) > 0 Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpIVARec = s_buffer(8)
                End If
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntIVA = Val(s_buffer(9))

                If s_buffer(10) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpActivoFijo = s_buffer(10)
                End If
                If s_buffer(11) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntActivoFijo = s_buffer(11)
                End If
                If s_buffer(12) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntIVAActivoFijo = s_buffer(12)
                End If
                ' Common-use operations are zero-filtered like TotAnulado, while the matching
                ' TotIVAUsoComun amount below is stored whenever it is non-empty.
                If s_buffer(13) <> "" Then
                    If Convert.ToDecimal(s_buffer(13).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) <> 0 Then
                        _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotOpIVAUsoComun = s_buffer(13)
                    End If
                End If
                If s_buffer(14) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVAUsoComun = s_buffer(14)
                End If
                If s_buffer(15) <> "" Then
                    ' The factor keeps its decimals, unlike the amounts. With _SepDecimal equal to
                    ' ",", "0.60" becomes "0,60" and parses to 0.6 only if the current culture
                    ' uses a comma. FctPropSpecified is needed for the element to be serialized.
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).FctProp = Convert.ToDecimal(s_buffer(15).Replace(".", _SepDecimal).Replace(",", _SepDecimal))
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).FctPropSpecified = True
                End If

                If s_buffer(16) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotCredIVAUsoComun = s_buffer(16)
                End If
                If s_buffer(17) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotImpSinCredito = s_buffer(17)
                End If

                ' As in VENTA, the total amount is mandatory and has no empty check.
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotMntTotal = s_buffer(18)
                If s_buffer(19) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotIVANoRetenido = s_buffer(19)
                End If

                If s_buffer(20) <> "" Then
                    ' Columns 20 to 23 hold the tobacco and vehicle tax totals, each optional and
                    ' stored as text.
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotTabPuros = s_buffer(20)
                End If
                If s_buffer(21) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotTabCigarrillos = s_buffer(21)
                End If
                If s_buffer(22) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotTabElaborado = s_buffer(22)
                End If
                If s_buffer(23) <> "" Then
                    _clsLibroDTE.EnvioLibro.ResumenPeriodo(i_cc).TotImpVehiculo = s_buffer(23)
                End If

            Else
                ' The operation name is appended to the message, so an empty or unexpected
                ' OperacionLibro is visible in the wrapped error.
                Throw New Exception("Error, operacion Libro de Caratula no es el correcto: " + Me.OperacionLibro)
            End If

        Catch ex As Exception
            ' This also catches the length and operation exceptions thrown above. The caller
            ' therefore sees this outer message with the inner message and stack trace embedded as
            ' text.
            Throw New Exception("Total Periodo del Libro mal formado error local: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one other-tax row to the most recently appended ResumenPeriodo entry, so it must follow
    ''' the ProcesaTotalesPeriodo call for the same period.
    ''' </summary>
    Private Sub ProcesaTotOtrosImpuestos_ResumenPeriodo(ByVal s_buffer() As String)
        Dim i_cantdetcomentarios, i_cc, _Largo As Integer
        Try

            ' Six elements are required, but only indices 1 to 4 are read.
            If s_buffer.Length <> 6 Then
                Throw New Exception("Tipo de Impuesto del Resumen Periodo del Libro mal formado")
            End If

            If _clsLibroDTE.EnvioLibro.ResumenPeriodo Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenPeriodo = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo() {}
            End If
            ' If no period entry exists yet, the array is empty, _Largo is -1, and the next line's
            ' index access throws. That exception is then rewrapped by the catch at the end of
            ' this method.
            _Largo = _clsLibroDTE.EnvioLibro.ResumenPeriodo.Length - 1

            If _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp() {}
            End If
            ' This uses the same grow-by-one step as the period entries, applied to the child
            ' array of the last period entry.
            i_cantdetcomentarios = _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp.Length + 1
            i_cc = i_cantdetcomentarios - 1

            ReDim Preserve _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp(i_cc)
            _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp(i_cc) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp

            ' Each field is optional. A missing tax code leaves CodImp at its default value
            ' instead of throwing.
            If s_buffer(1) <> "" Then _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp(i_cc).CodImp = System.Enum.Parse(GetType(xsdLibroCV_v10.ImptoType), "Item" & s_buffer(1), True)
            If s_buffer(2) <> "" Then _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp(i_cc).TotMntImp = s_buffer(2)
            If s_buffer(3) <> "" Then
                ' FctImpAdicSpecified is raised together with the value so that XmlSerializer
                ' emits the factor. Without it, the factor would be dropped from the output.
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp(i_cc).FctImpAdic = s_buffer(3)
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp(i_cc).FctImpAdicSpecified = True
            End If
            If s_buffer(4) <> "" Then _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotOtrosImp(i_cc).TotCredImp = s_buffer(4)

        Catch ex As Exception
            Throw New Exception("Tipo de Impuesto del Resumen Segmento o Resumen Periodo del Libro mal formado error local: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one other-tax row to the last ResumenSegmento entry. No method here creates segment
    ''' entries, so one must already exist, or the index of -1 throws.
    ''' </summary>
    Private Sub ProcesaTotOtrosImpuestos_ResumenSegmento(ByVal s_buffer() As String)
        Dim i_cantdetcomentarios, i_cc, _largo As Integer
        Try

            ' Only indices 1 and 2 are read from the four required elements.
            If s_buffer.Length <> 4 Then
                Throw New Exception("Tipo de Impuesto del Resumen Segmento del Libro mal formado")
            End If

            If _clsLibroDTE.EnvioLibro.ResumenSegmento Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenSegmento = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmento() {}
            End If
            _largo = _clsLibroDTE.EnvioLibro.ResumenSegmento.Length - 1


            If _clsLibroDTE.EnvioLibro.ResumenSegmento(_largo).TotOtrosImp Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenSegmento(_largo).TotOtrosImp = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTotOtrosImp() {}
            End If


            ' When the segment has two other-tax rows, i_cc is 2 and the new row is appended at
            ' index 2.
            i_cantdetcomentarios = _clsLibroDTE.EnvioLibro.ResumenSegmento(_largo).TotOtrosImp.Length + 1
            i_cc = i_cantdetcomentarios - 1

            ReDim Preserve _clsLibroDTE.EnvioLibro.ResumenSegmento(_largo).TotOtrosImp(i_cc)
            _clsLibroDTE.EnvioLibro.ResumenSegmento(_largo).TotOtrosImp(i_cc) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTotOtrosImp

            ' Unlike the period variant, both the code and the amount are mandatory here. An empty
            ' code becomes "Item", which fails unless the enum has a member with that name.
            _clsLibroDTE.EnvioLibro.ResumenSegmento(_largo).TotOtrosImp(i_cc).CodImp = System.Enum.Parse(GetType(xsdLibroCV_v10.ImptoType), "Item" & s_buffer(1), True)
            _clsLibroDTE.EnvioLibro.ResumenSegmento(_largo).TotOtrosImp(i_cc).TotMntImp = s_buffer(2)


        Catch ex As Exception
            Throw New Exception("Tipo de Impuesto del Resumen Segmento o Resumen Periodo del Libro mal formado error local: " + ex.ToString)
        End Try
    End Sub

    'Procesa Resumen por Iva no RECUPERABLE

    Private Sub ProcesaIvaNoRecuperable_ResumenSegmento(ByVal s_buffer() As String)
        ' Appends one non-recoverable VAT row to the last ResumenSegment entry, which must already
        ' exist, as in the segment other-tax method.
        Dim i_detalles, cc As Integer
        Dim _Largo As Integer

        Try
            If s_buffer.Length <> 5 Then
                ' The message states 4, but the check requires 5 elements. Indices 1 to 3 are
                ' read.
                Throw New Exception("Tabla Total IVA No Recuperable del Resumen[Segmento] del Libro mal formado, largo = " & s_buffer.Length & " debe ser = 4")
            End If
            If _clsLibroDTE.EnvioLibro.ResumenSegmento Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenSegmento = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmento() {}
            End If
            ' An empty segment array gives -1 here, and the Is Nothing test on the next line then
            ' fails with an index error.
            _Largo = _clsLibroDTE.EnvioLibro.ResumenSegmento.Length - 1

            If _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRec() {}
            End If

            i_detalles = _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec.Length + 1
            cc = i_detalles - 1

            ' After growing the array, the code is parsed with the "Item" prefix and ignoreCase,
            ' the same way as the other enum columns. An empty code column leaves CodIVANoRec at
            ' its default.
            ReDim Preserve _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec(cc)
            _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec(cc) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRec

            If s_buffer(1) <> "" Then _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec(cc).CodIVANoRec = System.Enum.Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec), "Item" & s_buffer(1), True)
            'No viene el Otro Elemento
            If s_buffer(2) <> "" Then _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec(cc).TotOpIVANoRec = s_buffer(2)
            If s_buffer(3) <> "" Then _clsLibroDTE.EnvioLibro.ResumenSegmento(_Largo).TotIVANoRec(cc).TotMntIVANoRec = s_buffer(3)
            'END: Totales Segmentos Iva No Recuperable


        Catch ex As Exception
            Throw New Exception("Tabla Total IVA No Recuperable del Resumen[Segmento] del Libro mal formado error local: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This is the period counterpart of the method above. It attaches the row to the last
    ''' ResumenPeriodo entry, so the matching totals line must come first.
    ''' </summary>
    Private Sub ProcesaIvaNoRecuperable_ResumenPeriodo(ByVal s_buffer() As String)
        Dim i_detalles, cc As Integer
        Dim _Largo As Integer

        Try
            ' As with the segment version, five elements are required and indices 1 to 3 are used.
            If s_buffer.Length <> 5 Then
                Throw New Exception("Tabla Total IVA No Recuperable del Resumen[Periodo] del Libro mal formado, largo = " & s_buffer.Length & " debe ser = 4")
            End If
            If _clsLibroDTE.EnvioLibro.ResumenPeriodo Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenPeriodo = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo() {}
            End If
            ' With no period entry yet, _Largo is -1 and the following access throws, which
            ' reaches the catch at the end.
            _Largo = _clsLibroDTE.EnvioLibro.ResumenPeriodo.Length - 1

            If _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec Is Nothing Then
                _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec() {}
            End If

            ' This uses the same grow-by-one step: with one existing row, cc becomes 1 and the
            ' array grows to two.
            i_detalles = _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec.Length + 1
            cc = i_detalles - 1

            ReDim Preserve _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec(cc)
            _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec(cc) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec

            If s_buffer(1) <> "" Then _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec(cc).CodIVANoRec = System.Enum.Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRecCodIVANoRec), "Item" & s_buffer(1), True)
            'No viene el Otro Elemento
            If s_buffer(2) <> "" Then _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec(cc).TotOpIVANoRec = s_buffer(2)
            ' Amounts are copied as text and converted implicitly to the property's type, so a
            ' non-numeric value throws here.
            If s_buffer(3) <> "" Then _clsLibroDTE.EnvioLibro.ResumenPeriodo(_Largo).TotIVANoRec(cc).TotMntIVANoRec = s_buffer(3)
            'END: Totales Periodo Iva No Recuperable


        Catch ex As Exception
            ' The message names both period and segment, even though this method only handles the
            ' period.
            Throw New Exception("Tabla Total IVA No Recuperable del Resumen[Periodo-Segmento] del Libro mal formado error local: " + ex.ToString)
        End Try
    End Sub

End Class
