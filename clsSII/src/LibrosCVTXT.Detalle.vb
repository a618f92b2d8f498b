' Turns split text lines of a purchase or sales book into detail records of a LibroCompraVenta
' object, and reads and writes books through stored procedures. ProcesaDetalle appends a new entry
' to EnvioLibro.Detalle for each detail line. ProcesaOtrosImp and ProcesaDetalleIvaNoRec attach
' sub-rows to whichever entry is currently last, so they must run after the ProcesaDetalle call
' for their parent line. Element 0 of every buffer is never read. Option Compare Text makes every
' string comparison here case-insensitive, so "venta" selects the sales layout just as "VENTA"
' does.
Option Compare Text

Imports System.Data.OleDb
Imports clsDTOs
Imports xsdLibroCV_v10
Imports System.Xml.Serialization
Imports System.Math

Partial Public Class LibrosCVTXT


#Region "Procesar Libros"

    ''' <summary>
    ''' Grows Detalle by one and fills the new last entry from s_buffer, using the field layout
    ''' chosen by OperacionLibro; for example, with 3 existing entries J becomes 4, the array is
    ''' resized to 4 and index 3 is populated.
    ''' </summary>
    Private Sub ProcesaDetalle(ByVal s_buffer() As String)
        Try
            'Detalle del Libro
            If _clsLibroDTE.EnvioLibro.Detalle Is Nothing Then ReDim _clsLibroDTE.EnvioLibro.Detalle(-1)
            Dim J As Integer = _clsLibroDTE.EnvioLibro.Detalle.Length + 1
            Dim I As Integer = J - 1
            Dim J2 As Integer

            With _clsLibroDTE.EnvioLibro
                ' Array.Resize builds a new array, copies the old entries into it and assigns it
                ' back to Detalle, so references taken before this point do not see the new slot.
                Array.Resize(.Detalle, J)
            End With
            ' The entry is created before the element-count check, so a line rejected by that
            ' check still leaves this default entry at the end of Detalle.
            _clsLibroDTE.EnvioLibro.Detalle(I) = New LibroCompraVentaEnvioLibroDetalle
            'DATOS DEL DETALLE
            If OperacionLibro = "VENTA" Then
                ' Sales lines must have exactly 36 elements (indexes 0 to 35); indexes 2, 14, 15
                ' and 35 are not read in this branch.
                If s_buffer.Length <> 36 Then
                    Throw New System.Exception("Detalle del Libro mal formado: numero de elementos = " & s_buffer.Length & " incorrecto. Debe ser = 35")
                End If

                ' The document type is looked up as the enum member named "Item" plus the field,
                ' ignoring case; a field of 33 selects Item33, and an unknown code throws, which
                ' the Catch below wraps.
                _clsLibroDTE.EnvioLibro.Detalle(I).TpoDoc = [Enum].Parse(GetType(DoctoType), "Item" & s_buffer(1), True)
                _clsLibroDTE.EnvioLibro.Detalle(I).NroDoc = s_buffer(3)
                ' Any non-empty text marks the document as annulled with the single value A; the
                ' Specified flag is what makes the XML serializer write this optional element.
                If s_buffer(4) <> "" Then
                    _clsLibroDTE.EnvioLibro.Detalle(I).Anulado = LibroCompraVentaEnvioLibroDetalleAnulado.A
                    _clsLibroDTE.EnvioLibro.Detalle(I).AnuladoSpecified = True
                End If
                If s_buffer(5) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).Operacion = s_buffer(5)
                ' Both '.' and ',' become _SepDecimal, so either separator parses: "19.5" with
                ' _SepDecimal "," becomes "19,5". A value with grouping, such as "1.234,5", ends
                ' up with two separators and fails, and an empty rate throws.
                _clsLibroDTE.EnvioLibro.Detalle(I).TasaImp = Convert.ToDecimal(s_buffer(6).Replace(".", _SepDecimal).Replace(",", _SepDecimal))
                _clsLibroDTE.EnvioLibro.Detalle(I).TasaImpSpecified = True
                If s_buffer(7) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).NumInt = s_buffer(7)
                If s_buffer(8) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IndServicio = s_buffer(8)
                ' Any non-empty text sets the indicator to Item1; the field's content is otherwise
                ' ignored.
                If s_buffer(9) <> "" Then
                    _clsLibroDTE.EnvioLibro.Detalle(I).IndSinCosto = LibroCompraVentaEnvioLibroDetalleIndSinCosto.Item1
                    _clsLibroDTE.EnvioLibro.Detalle(I).IndSinCostoSpecified = True
                End If
                ' The date is always flagged as specified, so this field is required in every
                ' sales line.
                _clsLibroDTE.EnvioLibro.Detalle(I).FchDoc = s_buffer(10)
                _clsLibroDTE.EnvioLibro.Detalle(I).FchDocSpecified = True

                If s_buffer(11) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).CdgSIISucur = s_buffer(11)
                _clsLibroDTE.EnvioLibro.Detalle(I).RUTDoc = s_buffer(12)
                ' Mid is 1-based, so a 60-character name keeps characters 1 to 50; an empty name
                ' leaves RznSoc unset.
                If s_buffer(13) <> "" Then
                    If s_buffer(13).Length > 50 Then
                        _clsLibroDTE.EnvioLibro.Detalle(I).RznSoc = Mid(s_buffer(13), 1, 50)
                    Else
                        _clsLibroDTE.EnvioLibro.Detalle(I).RznSoc = s_buffer(13)
                    End If
                End If
                If _clsLibroDTE.EnvioLibro.Detalle(I).TpoDoc = 18 Then
                    J2 = 0
                End If
                If s_buffer(16) <> "" Then
                    _clsLibroDTE.EnvioLibro.Detalle(I).TpoDocRef = s_buffer(16)
                    _clsLibroDTE.EnvioLibro.Detalle(I).TpoDocRefSpecified = True
                End If
                If s_buffer(17) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).FolioDocRef = s_buffer(17)
                If s_buffer(18) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).MntExe = s_buffer(18)

                ' Val reads the leading numeric part and returns 0 for empty or non-numeric text
                ' ("12abc" gives 12), so the net and IVA amounts are always set, unlike the
                ' optional amounts around them.
                _clsLibroDTE.EnvioLibro.Detalle(I).MntNeto = Val(s_buffer(19))
                _clsLibroDTE.EnvioLibro.Detalle(I).MntIVA = Val(s_buffer(20))

                If s_buffer(21) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVAFueraPlazo = s_buffer(21)
                If s_buffer(22) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVAPropio = s_buffer(22)
                If s_buffer(23) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVATerceros = s_buffer(23)
                If s_buffer(24) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).Ley18211 = s_buffer(24)
                If s_buffer(25) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVARetTotal = s_buffer(25)
                If s_buffer(26) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVARetParcial = s_buffer(26)
                If s_buffer(27) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).CredEC = s_buffer(27)
                If s_buffer(28) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).DepEnvase = s_buffer(28)
                ' MntTotal is assigned without an emptiness check, unlike the optional amounts, so
                ' the field must be present.
                _clsLibroDTE.EnvioLibro.Detalle(I).MntTotal = s_buffer(29)

                If s_buffer(30) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVANoRetenido = s_buffer(30)
                If s_buffer(31) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).MntNoFact = s_buffer(31)
                If s_buffer(32) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).MntPeriodo = s_buffer(32)
                If s_buffer(33) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).PsjNac = s_buffer(33)
                If s_buffer(34) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).PsjInt = s_buffer(34)
            Else
                ' Purchase lines must have exactly 27 elements (indexes 0 to 25 are read except 2;
                ' index 26 is ignored).
                If OperacionLibro = "COMPRA" Then
                    If s_buffer.Length <> 27 Then
                        Throw New System.Exception("Detalle del Libro mal formado: numero de elementos = " & s_buffer.Length & " incorrecto. Debe ser = 26")
                    End If
                    _clsLibroDTE.EnvioLibro.Detalle(I).TpoDoc = [Enum].Parse(GetType(DoctoType), "Item" & s_buffer(1), True)
                    _clsLibroDTE.EnvioLibro.Detalle(I).NroDoc = s_buffer(3)
                    If s_buffer(4) <> "" Then
                        _clsLibroDTE.EnvioLibro.Detalle(I).Anulado = LibroCompraVentaEnvioLibroDetalleAnulado.A
                        _clsLibroDTE.EnvioLibro.Detalle(I).AnuladoSpecified = True
                    End If
                    If s_buffer(5) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).Operacion = s_buffer(5)
                    If s_buffer(6) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).TpoImp = s_buffer(6)
                    ' An empty rate defaults TasaImp to 19; any other value is parsed with the
                    ' same separator replacement as the sales branch.
                    If s_buffer(7) = "" Then
                        _clsLibroDTE.EnvioLibro.Detalle(I).TasaImp = CType("19", Long)
                        _clsLibroDTE.EnvioLibro.Detalle(I).TasaImpSpecified = True
                    Else
                        _clsLibroDTE.EnvioLibro.Detalle(I).TasaImp = Convert.ToDecimal(s_buffer(7).Replace(".", _SepDecimal).Replace(",", _SepDecimal))
                        _clsLibroDTE.EnvioLibro.Detalle(I).TasaImpSpecified = True
                    End If
                    If s_buffer(8) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).NumInt = s_buffer(8)
                    _clsLibroDTE.EnvioLibro.Detalle(I).FchDoc = s_buffer(9)
                    _clsLibroDTE.EnvioLibro.Detalle(I).FchDocSpecified = True
                    If s_buffer(10) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).CdgSIISucur = s_buffer(10)
                    _clsLibroDTE.EnvioLibro.Detalle(I).RUTDoc = s_buffer(11)
                    If s_buffer(12) <> "" Then
                        If s_buffer(12).Length > 50 Then
                            _clsLibroDTE.EnvioLibro.Detalle(I).RznSoc = Mid(s_buffer(12), 1, 50)
                        Else
                            _clsLibroDTE.EnvioLibro.Detalle(I).RznSoc = s_buffer(12)
                        End If
                    End If
                    ' Column positions differ from sales from here on: exempt, net and IVA amounts
                    ' sit at 13 to 15 instead of 18 to 20.
                    If s_buffer(13) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).MntExe = s_buffer(13)
                    _clsLibroDTE.EnvioLibro.Detalle(I).MntNeto = Val(s_buffer(14))
                    _clsLibroDTE.EnvioLibro.Detalle(I).MntIVA = Val(s_buffer(15))

                    If s_buffer(16) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).MntActivoFijo = s_buffer(16)
                    If s_buffer(17) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).MntIVAActivoFijo = s_buffer(17)
                    If s_buffer(18) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVAUsoComun = s_buffer(18)
                    If s_buffer(19) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).MntSinCred = s_buffer(19)
                    _clsLibroDTE.EnvioLibro.Detalle(I).MntTotal = s_buffer(20)

                    If s_buffer(21) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).IVANoRetenido = s_buffer(21)
                    If s_buffer(22) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).TabPuros = s_buffer(22)
                    If s_buffer(23) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).TabCigarrillos = s_buffer(23)
                    If s_buffer(24) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).TabElaborado = s_buffer(24)
                    If s_buffer(25) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I).ImpVehiculo = s_buffer(25)

                Else
                    ' Any value other than VENTA or COMPRA, in any letter case, is rejected, and
                    ' the Catch below wraps this message as well.
                    Throw New System.Exception("Error, operacion Libro de Caratula no es el correcto: " & OperacionLibro)
                End If
            End If
        Catch ex As System.Exception
            ' ex.ToString puts the inner exception type and stack trace into the message text; the
            ' original exception is not attached as InnerException.
            Throw New System.Exception("Detalle del Libro mal formado error local: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one other-tax row to the last Detalle entry; the line must have exactly 5 elements,
    ''' of which only indexes 1 to 3 are read.
    ''' </summary>
    Private Sub ProcesaOtrosImp(ByVal s_buffer() As String)
        Try
            If s_buffer.Length <> 5 Then Throw New System.Exception("Otro Impuestos del Detalle del Libro mal formado")
            ' With no detail line yet, Detalle becomes empty, I2 is -1 and the next access throws,
            ' which ends up as the wrapped "mal formado" error.
            If _clsLibroDTE.EnvioLibro.Detalle Is Nothing Then
                ReDim _clsLibroDTE.EnvioLibro.Detalle(-1)
            End If
            Dim I2 As Integer = _clsLibroDTE.EnvioLibro.Detalle.Length - 1
            ' The OtrosImp array is created on first use, then grows by one per call through the
            ' same Resize-and-append pattern as ProcesaDetalle.
            If _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp Is Nothing Then
                ReDim _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp(-1)
            End If
            Dim J As Integer = _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp.Length + 1
            Dim I As Integer = J - 1

            Array.Resize(_clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp, J)

            _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp(I) = New LibroCompraVentaEnvioLibroDetalleOtrosImp
            ' The tax code is parsed as the enum member "Item" plus the field, like TpoDoc; each
            ' empty field leaves its property unset.
            If s_buffer(1) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp(I).CodImp = [Enum].Parse(GetType(ImptoType), "Item" & s_buffer(1), True)
            If s_buffer(2) <> "" Then
                ' Uses the same '.' and ',' replacement as the detail rate, so the same grouping
                ' limits apply.
                _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp(I).TasaImp = Convert.ToDecimal(s_buffer(2).Replace(".", _SepDecimal).Replace(",", _SepDecimal))
                _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp(I).TasaImpSpecified = True
            End If
            If s_buffer(3) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I2).OtrosImp(I).MntImp = s_buffer(3)

        Catch ex As System.Exception
            Throw New System.Exception("Otro Impuestos del Detalle del Libro mal formado error local: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one non-recoverable IVA row to the last Detalle entry; the line must have exactly 4
    ''' elements, and only indexes 1 and 2 are read.
    ''' </summary>
    Private Sub ProcesaDetalleIvaNoRec(ByVal s_buffer() As String)
        Try
            'Tabla de IVA NO recuperable del Detalle
            If s_buffer.Length <> 4 Then
                Throw New System.Exception("Tabla de IVA no Recuperable del Detalle del Libro mal formado: numero de elementos = " & s_buffer.Length & " incorrecto. Debe ser = 3")
            End If
            If _clsLibroDTE.EnvioLibro.Detalle Is Nothing Then ReDim _clsLibroDTE.EnvioLibro.Detalle(-1)
            ' As in ProcesaOtrosImp, calling this before any detail line leaves I2 at -1 and the
            ' next access throws.
            Dim I2 As Integer = _clsLibroDTE.EnvioLibro.Detalle.Length - 1
            If _clsLibroDTE.EnvioLibro.Detalle(I2).IVANoRec Is Nothing Then
                ReDim _clsLibroDTE.EnvioLibro.Detalle(I2).IVANoRec(-1)
            End If
            Dim J As Integer = _clsLibroDTE.EnvioLibro.Detalle(I2).IVANoRec.Length + 1
            Dim I As Integer = J - 1

            Array.Resize(_clsLibroDTE.EnvioLibro.Detalle(I2).IVANoRec, J)

            _clsLibroDTE.EnvioLibro.Detalle(I2).IVANoRec(I) = New LibroCompraVentaEnvioLibroDetalleIVANoRec
            ' The code is parsed as the enum member "Item" plus the field, ignoring case; an
            ' unknown code throws and is wrapped below.
            If s_buffer(1) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I2).IVANoRec(I).CodIVANoRec = [Enum].Parse(GetType(LibroCompraVentaEnvioLibroDetalleIVANoRecCodIVANoRec), "Item" & s_buffer(1), True)
            If s_buffer(2) <> "" Then _clsLibroDTE.EnvioLibro.Detalle(I2).IVANoRec(I).MntIVANoRec = s_buffer(2)
        Catch ex As System.Exception
            Throw New System.Exception("Tabla de IVA no Recuperable del Detalle del Libro mal formado error local: " & ex.ToString)
        End Try
    End Sub
#End Region

#Region "Acceso a Datos"

    ''' <summary>
    ''' Runs the search procedure for the book described by the cover data, leaves the rows in
    ''' dsLibros and sets _Existe to whether the first result table has any rows.
    ''' </summary>
    Public Sub BuscarLibros(ByVal LibrosDte As LibroCompraVenta)
        dsLibros.Clear()
        Dim ObjConn As Conection.Conexion = Nothing
        Dim conAbierta As Boolean = False
        Try
            ObjConn = New Conection.Conexion
            ObjConn.Str_Conexion = _strConexion
            _Conn = ObjConn.AbrirConexion()
            conAbierta = True

            ' RutEmisorLibro must contain a hyphen: "123-4" gives @RutEmisor='123' and
            ' @DigEmisor='4', while a value without one makes Split(...)(1) throw. Single quotes
            ' in text values are doubled, and the enum fields are sent as their integer values.
            Dim objCmd As New OleDbDataAdapter("Fact_BUSCAR_LIBRO_PERIODO_TIPO " _
                    & "@RutEmisor='" & Replace(LibrosDte.EnvioLibro.Caratula.RutEmisorLibro.Split("-"c)(0), "'", "''") _
                    & "', @DigEmisor='" & Replace(LibrosDte.EnvioLibro.Caratula.RutEmisorLibro.Split("-"c)(1), "'", "''") _
                    & "', @Periodo='" & Replace(LibrosDte.EnvioLibro.Caratula.PeriodoTributario, "'", "''") _
                    & "', @TipoOperacion='" & CType(LibrosDte.EnvioLibro.Caratula.TipoOperacion, Integer) _
                    & "', @TipoLibro='" & CType(LibrosDte.EnvioLibro.Caratula.TipoLibro, Integer) _
                    & "', @TipoEnvio='" & CType(LibrosDte.EnvioLibro.Caratula.TipoEnvio, Integer) _
                    & "', @NumeroSegmento='" & Replace(LibrosDte.EnvioLibro.Caratula.NroSegmento, "'", "''") _
                    & "'", _Conn)
            dsLibros.Clear()
            objCmd.Fill(dsLibros)
            ' Tables(0) is the first result set returned by the procedure.
            If dsLibros.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            ' The flag is cleared before closing, so if CerrarConexion throws, the Catch does not
            ' try to close the connection a second time.
            conAbierta = False
            ObjConn.CerrarConexion(_Conn)
            objCmd.Dispose()
            dsLibros.Dispose()
        Catch ex As Exception
            If conAbierta Then ObjConn.CerrarConexion(_Conn)
            ' Only the message text is kept; the exception type and stack trace of the original
            ' error are dropped.
            Throw New System.Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as BuscarLibros, but the procedure takes no parameters; the latest book's rows are
    ''' left in dsLibros and _Existe is set from their count.
    ''' </summary>
    Public Sub BuscarUltimoLibro()
        dsLibros.Clear()
        Dim ObjConn As Conection.Conexion = Nothing
        Dim conAbierta As Boolean = False
        Try
            ObjConn = New Conection.Conexion
            ObjConn.Str_Conexion = _strConexion
            _Conn = ObjConn.AbrirConexion()
            conAbierta = True

            Dim objCmd As New OleDbDataAdapter("Fact_BUSCAR_ULTIMO_LIBRO ", _Conn)
            dsLibros.Clear()
            objCmd.Fill(dsLibros)
            If dsLibros.Tables(0).Rows.Count > 0 Then
                _Existe = True
            Else
                _Existe = False
            End If

            conAbierta = False
            ObjConn.CerrarConexion(_Conn)
            objCmd.Dispose()
            dsLibros.Dispose()
        Catch ex As Exception
            If conAbierta Then ObjConn.CerrarConexion(_Conn)
            Throw New System.Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the generated book XML and its source text through the insert procedure, marking it
    ''' with the _STD_LIBRO_GENERADO state.
    ''' </summary>
    Public Sub GrabarLibros(ByVal LibrosDte As String, ByVal txtArchivo As String)
        Dim strComando As String = "Fact_Inserta_Libros_IECV "
        Try
            Dim mObj2 As New Conection.Conexion
            ' Single quotes are doubled inside both text arguments; the state value is appended
            ' without quotes.
            strComando &= "@xml='" & Replace(LibrosDte, "'", "''") & "'"
            strComando &= ", @Archivotxt='" & Replace(txtArchivo, "'", "''") & "'"
            strComando &= ", @EstadoXML=" & _STD_LIBRO_GENERADO
            mObj2.Execute(strComando, "", _strConexion)
            ' Execute reports failures through getError rather than by throwing, so a non-empty
            ' getError is raised here as an exception.
            If mObj2.getError <> "" Then
                Throw New System.Exception(mObj2.getError)
            End If
        Catch Ex As System.Exception
            Throw New System.Exception(Ex.Message)
        End Try
    End Sub


#End Region

End Class
