' Builds a monthly purchase ledger from the "Detalle Compras" worksheet read through the caller's
' OleDb connection and returns it as serialized XML text. Four queries load the sheet: one row per
' document, totals per period and document type, other-tax totals per type, code and rate, and
' non-recoverable VAT totals per type and code. The summary section (ResumenPeriodo) is built
' first from the totals tables, then the detail section (Detalle) from the document rows, because
' each detail row increments operation counters on the summary entries whose document type
' matches. Option Compare Text makes every string comparison here case-insensitive.
Option Compare Text

Imports System.Text

Partial Public Class LibrosCVTXT
    ''' <summary>
    ''' The connection must already be open, since each query runs through ExecuteReader on it.
    ''' _sExt and _xlsArchivo are not read here; only the open connection supplies data, and
    ''' _RutEmisor becomes the ledger's issuer on the cover.
    ''' </summary>
    Public Function Importar_desde_Excel(_xlsArchivo As String,
                                         _sExt As String,
                                         _RutEmisor As String,
                                         cn As System.Data.OleDb.OleDbConnection) As String
        Dim XML As String = ""
        ' d holds the document rows, t2 the per-period, per-type totals, t3 the other-tax totals
        ' and t4 the non-recoverable VAT totals; each is filled once and read only afterwards.
        Dim d As New DataTable
        Dim t2 As New DataTable
        Dim t3 As New DataTable
        Dim t4 As New DataTable

        ' Any failure, from a bad query to an enum value that does not parse, reaches the caller
        ' as a plain Exception carrying only the original message.
        Try
            d.Clear()
            t2.Clear()
            t3.Clear()
            t4.Clear()

            Dim cmd As New OleDb.OleDbCommand
            ' Blank amounts come back as 0 and a blank VAT rate as 19, so later checks can treat
            ' zero and blank alike. Codes, rates, name, branch and internal number are not
            ' defaulted and may arrive as DBNull. Rows without a Periodo are skipped, which drops
            ' empty trailing spreadsheet rows.
            cmd.CommandText = ("SELECT [Periodo], [RUT_Emisor], [Tipo_Docto], [Folio_Docto], [Fecha_Emision], iif(isnull([Tasa_IVA]),19,[Tasa_IVA]) as [Tasa_IVA], [Nombre_Emisor], iif(isnull([Monto_Exento]),0,[Monto_Exento]) as [Monto_Exento], iif(isnull([Monto_Afecto]),0,[Monto_Afecto]) as [Monto_Afecto], iif(isnull([Monto_IVA]),0,[Monto_IVA]) as [Monto_IVA], [Codigo_IVA_No_Recuperable], iif(isnull([Monto_IVA_no_Recuperable]),0,[Monto_IVA_no_Recuperable]) as [Monto_IVA_no_Recuperable], iif(isnull([IVA_Uso_Comun]),0,[IVA_Uso_Comun]) as [IVA_Uso_Comun], [Codigo_Otro_Impuesto], [Tasa_Otro_Impuesto], iif(isnull([Monto_Otros_Impuestos_Con_Credito]),0,[Monto_Otros_Impuestos_Con_Credito]) as [Monto_Otros_Impuestos_Con_Credito], iif(isnull([Monto_Otros_Impuestos_Sin_Credito]),0,[Monto_Otros_Impuestos_Sin_Credito]) as [Monto_Otros_Impuestos_Sin_Credito], iif(isnull([Monto_Activo_Fijo]),0,[Monto_Activo_Fijo]) as [Monto_Activo_Fijo], iif(isnull([Monto_IVA_Activo_Fijo]),0,[Monto_IVA_Activo_Fijo]) as [Monto_IVA_Activo_Fijo], iif(isnull([IVA_No_Retenido]),0,[IVA_No_Retenido]) as [IVA_No_Retenido], iif(isnull([Tabacos_Puros]),0,[Tabacos_Puros]) as [Tabacos_Puros], iif(isnull([Tabacos_Cigarrillos]),0,[Tabacos_Cigarrillos]) as [Tabacos_Cigarrillos], iif(isnull([Tabacos_Elaborados]),0,[Tabacos_Elaborados]) as [Tabacos_Elaborados], iif(isnull([Impuestos_Automoviles]),0,[Impuestos_Automoviles]) as [Impuestos_Automoviles], [Codigo_Sucursal], iif(isnull([Monto_Total]),0,[Monto_Total]) as [Monto_Total], [Nro_Interno], [Ind_IVA_Uso_Comun], [Ind_Otros_Impuestos], [Ind_IVA_No_Recuperable] FROM [Detalle Compras$] where not [Periodo] is null")
            cmd.Connection = cn
            Dim cmd_detalle As OleDb.OleDbCommand = cmd
            ' DataTable.Load reads the whole result and closes the reader before the next command
            ' runs on the same connection.
            d.Load(cmd_detalle.ExecuteReader)

            Dim sSQL As New StringBuilder
            ' One row per Periodo and Tipo_Docto pair, which becomes one summary entry. TpoImp is
            ' fixed at 1 for every group. TotDoc counts non-blank folios only, because COUNT skips
            ' nulls.
            sSQL.AppendLine("select [Periodo]")
            sSQL.AppendLine(",[Tipo_Docto]                               as TpoDoc ")
            sSQL.AppendLine(",1                                          as TpoImp ")
            sSQL.AppendLine(",count(Folio_Docto)                         as TotDoc ")
            sSQL.AppendLine(",SUM(iif(isnull([Monto_Exento]),0,[Monto_Exento]))                       as TotMntExe ")
            sSQL.AppendLine(",SUM(iif(isnull([Monto_Afecto]),0,[Monto_Afecto]))                        as TotMntNeto ")
            sSQL.AppendLine(",SUM(iif(isnull([Monto_IVA]),0,[Monto_IVA]))                              as TotMntIVA ")
            sSQL.AppendLine(",SUM(iif(isnull([Monto_Activo_Fijo]),0,[Monto_Activo_Fijo]))              as TotMntActivoFijo ")
            sSQL.AppendLine(",SUM(iif(isnull([Monto_IVA_Activo_Fijo]),0,[Monto_IVA_Activo_Fijo]))      as TotMntIVAActivoFijo ")
            sSQL.AppendLine(",SUM(iif(isnull([IVA_Uso_Comun]),0,[IVA_Uso_Comun]))                      as TotIVAUsoComun ")
            sSQL.AppendLine(",SUM(iif(isnull([Monto_Otros_Impuestos_Sin_Credito]),0,[Monto_Otros_Impuestos_Sin_Credito]))   as TotImpSinCredito ")
            sSQL.AppendLine(",SUM(iif(isnull([Monto_Total]),0,[Monto_Total]))                          as TotMntTotal ")
            sSQL.AppendLine(",SUM(iif(isnull([IVA_No_Retenido]),0,[IVA_No_Retenido]))                  as TotIVANoRetenido ")
            sSQL.AppendLine(",SUM(iif(isnull([Tabacos_Puros]),0,[Tabacos_Puros]))                      as TotTabPuros ")
            sSQL.AppendLine(",SUM(iif(isnull([Tabacos_Cigarrillos]),0,[Tabacos_Cigarrillos]))          as TotTabCigarrillos ")
            sSQL.AppendLine(",SUM(iif(isnull([Tabacos_Elaborados]),0,[Tabacos_Elaborados]))            as TotTabElaborado ")
            sSQL.AppendLine(",SUM(iif(isnull([Impuestos_Automoviles]),0,[Impuestos_Automoviles]))      as TotImpVehiculo ")
            sSQL.AppendLine("from [Detalle Compras$] ")
            sSQL.AppendLine("where not [Periodo] is null ")
            ' Only this query groups by Periodo; the t3 and t4 totals are per type across the
            ' whole sheet, so with several periods in the sheet each summary entry of a type gets
            ' the same sub-totals.
            sSQL.AppendLine("group by [Periodo], [Tipo_Docto]")

            cmd = New OleDb.OleDbCommand
            cmd.CommandText = sSQL.ToString
            cmd.Connection = cn
            Dim cmd_encabezado As OleDb.OleDbCommand = cmd
            t2.Load(cmd_encabezado.ExecuteReader)

            sSQL = New StringBuilder
            ' Other-tax totals by document type, tax code and rate. The sum of blank amounts is
            ' null, and is taken as 0 below.
            sSQL.AppendLine("select [Tipo_Docto]                         as TpoDoc ")
            sSQL.AppendLine(",1                                          as TpoImp ")
            sSQL.AppendLine(",[Codigo_Otro_Impuesto]                     as CodImp")
            sSQL.AppendLine(",[Tasa_Otro_Impuesto]                       as TasaImp")
            sSQL.AppendLine(",sum([Monto_Otros_Impuestos_Con_Credito])   as TotMntImp")
            sSQL.AppendLine("from [Detalle Compras$] ")
            sSQL.AppendLine("where not [Periodo] is null")
            sSQL.AppendLine("group by [Tipo_Docto],[Codigo_Otro_Impuesto],[Tasa_Otro_Impuesto]")

            cmd = New OleDb.OleDbCommand
            cmd.CommandText = sSQL.ToString
            cmd.Connection = cn
            Dim cmd_totales_segmento As OleDb.OleDbCommand = cmd
            t3.Load(cmd_totales_segmento.ExecuteReader)

            sSQL = New StringBuilder
            ' A sum here can also be null when every amount in the group is blank; the summary
            ' loop then reads it as "" and skips the group.
            sSQL.AppendLine("select [Tipo_Docto]                         as TpoDoc ")
            sSQL.AppendLine(",1                                          as TpoImp ")
            sSQL.AppendLine(",[Codigo_IVA_No_Recuperable]                as CodIVANoRec")
            sSQL.AppendLine(",sum([Monto_IVA_no_Recuperable])            as TotMntIVANoRec")
            sSQL.AppendLine("from [Detalle Compras$] ")
            sSQL.AppendLine("where not [Periodo] is null")
            ' Grouping by code means rows with a blank code form their own group, which the
            ' summary loop checks separately.
            sSQL.AppendLine("group by [Tipo_Docto], [Codigo_IVA_No_Recuperable]")

            cmd = New OleDb.OleDbCommand
            cmd.CommandText = sSQL.ToString
            cmd.Connection = cn
            Dim cmd_subtotales_segmento As OleDb.OleDbCommand = cmd
            t4.Load(cmd_subtotales_segmento.ExecuteReader)

            Dim Libro As New xsdLibroCV_v10.LibroCompraVenta
            Dim iNroSet As Integer = 0
            Dim x As Integer
            Dim iNroFact As Integer
            Dim iNroDet As Integer

            Libro.EnvioLibro = New xsdLibroCV_v10.LibroCompraVentaEnvioLibro
            Libro.EnvioLibro.Caratula = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratula
            Libro.EnvioLibro.Caratula.RutEmisorLibro = _RutEmisor
            ' The period comes from the first totals row only: a year-month value gets "-01"
            ' appended, is parsed as the first day of that month and formatted back as yyyy-MM.
            ' With no qualifying rows, Rows(0) throws and the import fails.
            Dim sPeriodo As String = Format(CDate(t2.Rows(0)("Periodo") & "-01"), "yyyy-MM")
            Libro.EnvioLibro.Caratula.PeriodoTributario = sPeriodo
            ' The ID joins the raw Periodo text with the current time down to ten-thousandths of a
            ' second, so two runs on the same period produce different IDs.
            Libro.EnvioLibro.ID = "LCV_" & t2.Rows(0)("Periodo") & "_" & Format(Now, "yyyyMMddHHmmssffff")
            Libro.EnvioLibro.Caratula.TipoOperacion = Nothing

            Dim L As New xsdLibroCV_v10.LibroCompraVenta
            Libro.EnvioLibro.Caratula.TipoLibro = xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratulaTipoLibro.MENSUAL
            Libro.EnvioLibro.Caratula.TipoEnvio = xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratulaTipoEnvio.TOTAL

            ' Starting from an empty array lets Length give 0 on the first pass, so the loop below
            ' can grow the array one entry at a time.
            If Libro.EnvioLibro.ResumenPeriodo Is Nothing Then
                Libro.EnvioLibro.ResumenPeriodo = {}
            End If

            Dim periodoAnterior As String = ""

            ' Each totals row adds exactly one summary entry: iNroSet is the new 1-based count and
            ' iNroSet - 1 the index just created. Array.Resize copies the array on each call.
            For Each t As DataRow In t2.Rows
                iNroSet = Libro.EnvioLibro.ResumenPeriodo.Length + 1
                With Libro.EnvioLibro
                    Array.Resize(.ResumenPeriodo, iNroSet)
                End With
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo

                ' Enum members are named "Item" plus the code, so a type value of N parses as
                ' member ItemN regardless of case. A value with no such member, or a blank one
                ' that gives just "Item", makes Enum.Parse throw.
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TpoDoc = [Enum].Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & t("TpoDoc").ToString, True)
                ' TpoImp is always 1 from the query, so this always parses as Item1 and is marked
                ' as present for serialization.
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TpoImp = [Enum].Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp), "Item" & t("TpoImp").ToString, True)
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TpoImpSpecified = True
                ' Counts and the three main totals are assigned even when zero; the checks below
                ' leave optional totals unset when zero.
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotDoc = t("TotDoc")
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotMntExe = t("TotMntExe")
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotMntNeto = t("TotMntNeto")
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotMntIVA = t("TotMntIVA")

                ' A DBNull value gives "" from ToString, so this pair of tests skips both blank
                ' and zero sums and leaves the optional field unset.
                If t("TotMntActivoFijo").ToString() <> "" And t("TotMntActivoFijo").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotMntActivoFijo = t("TotMntActivoFijo")
                End If

                If t("TotMntIVAActivoFijo").ToString() <> "" And t("TotMntIVAActivoFijo").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotMntIVAActivoFijo = t("TotMntIVAActivoFijo")
                End If

                ' Matches the non-recoverable VAT groups of this entry's document type by
                ' comparing the values as text, so 33 and "33" match.
                For Each a As DataRow In t4.Rows
                    If a("TpoDoc").ToString() = t("TpoDoc").ToString() And t("TpoImp").ToString() = a("TpoImp").ToString() Then
                        If a("TotMntIVANoRec").ToString() <> "" And a("TotMntIVANoRec").ToString() <> "0" Then
                            ' The code is tested only after a nonzero amount is found, so a blank
                            ' code with an empty amount passes silently. DBNull already gives ""
                            ' here, so the first test covers the null case.
                            If a("CodIVANoRec").ToString() = "" Or IsDBNull(a("CodIVANoRec")) Then
                                Throw New Exception("Falta ingresar Código Iva No Recuperable")
                            Else
                                If Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVANoRec Is Nothing Then
                                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVANoRec = {}
                                End If

                                ' Same grow-by-one pattern as the summary array: the group becomes
                                ' the last element, one element per code with a nonzero total.
                                iNroFact = Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVANoRec.Length + 1
                                With Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1)
                                    Array.Resize(.TotIVANoRec, iNroFact)
                                End With
                                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVANoRec(iNroFact - 1) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec
                                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVANoRec(iNroFact - 1).TotMntIVANoRec = a("TotMntIVANoRec")
                                ' The code parses into the same Item-prefixed enum as the detail
                                ' rows use, which lets the detail loop later match counters by the
                                ' code's text.
                                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVANoRec(iNroFact - 1).CodIVANoRec = [Enum].Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec), "Item" & a("CodIVANoRec").ToString, True)
                            End If
                        End If

                    End If
                Next

                If t("TotIVAUsoComun").ToString() <> "" And t("TotIVAUsoComun").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVAUsoComun = t("TotIVAUsoComun")
                End If

                ' Adds one other-tax entry per code and rate for this type. Two different rates
                ' under one code give two entries with the same CodImp. Groups with a blank or
                ' zero code are skipped.
                For Each a As DataRow In t3.Rows
                    If a("TpoDoc").ToString() = t("TpoDoc").ToString() And t("TpoImp").ToString() = a("TpoImp").ToString() Then
                        If a("CodImp").ToString() <> "" And a("CodImp").ToString() <> "0" Then
                            If a("CodImp") Is Nothing Then
                                Throw New Exception("Falta ingresar Código Otros Impuestos")
                            Else
                                If Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotOtrosImp Is Nothing Then
                                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotOtrosImp = {}
                                End If

                                iNroFact = Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotOtrosImp.Length + 1
                                With Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1)
                                    Array.Resize(.TotOtrosImp, iNroFact)
                                End With
                                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotOtrosImp(iNroFact - 1) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp
                                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotOtrosImp(iNroFact - 1).CodImp = [Enum].Parse(GetType(xsdLibroCV_v10.ImptoType), "Item" & a("CodImp").ToString, True)
                                ' A group whose amounts were all blank sums to DBNull and is
                                ' stored as 0 rather than failing the conversion.
                                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotOtrosImp(iNroFact - 1).TotMntImp = If(IsDBNull(a("TotMntImp")), 0, a("TotMntImp"))
                            End If
                        End If
                    End If
                Next

                If t("TotImpSinCredito").ToString() <> "" And t("TotImpSinCredito").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotImpSinCredito = t("TotImpSinCredito")
                End If

                ' The total is always set, even when zero, unlike the optional totals around it.
                Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotMntTotal = t("TotMntTotal")

                If t("TotIVANoRetenido").ToString() <> "" And t("TotIVANoRetenido").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotIVANoRetenido = t("TotIVANoRetenido")
                End If

                If t("TotTabPuros").ToString() <> "" And t("TotTabPuros").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotTabPuros = t("TotTabPuros")
                End If

                If t("TotTabCigarrillos").ToString() <> "" And t("TotTabCigarrillos").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotTabCigarrillos = t("TotTabCigarrillos")
                End If

                If t("TotTabElaborado").ToString() <> "" And t("TotTabElaborado").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotTabElaborado = t("TotTabElaborado")
                End If

                If t("TotImpVehiculo").ToString() <> "" And t("TotImpVehiculo").ToString() <> "0" Then
                    Libro.EnvioLibro.ResumenPeriodo(iNroSet - 1).TotImpVehiculo = t("TotImpVehiculo")
                End If
            Next

            ' The detail array is grown one row at a time, as the summary array was.
            If Libro.EnvioLibro.Detalle Is Nothing Then
                Libro.EnvioLibro.Detalle = {}
            End If

            ' One detail entry per document row, in the order the reader returned them.
            For Each t As DataRow In d.Rows
                iNroDet = Libro.EnvioLibro.Detalle.Length + 1
                With Libro.EnvioLibro
                    Array.Resize(.Detalle, iNroDet)
                End With
                Libro.EnvioLibro.Detalle(iNroDet - 1) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalle

                Libro.EnvioLibro.Detalle(iNroDet - 1).TpoDoc = [Enum].Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & t("Tipo_Docto").ToString, True)
                ' Folio and date are assigned without checks, so a blank folio or date fails the
                ' implicit conversion and ends the import.
                Libro.EnvioLibro.Detalle(iNroDet - 1).NroDoc = t("Folio_Docto")
                Libro.EnvioLibro.Detalle(iNroDet - 1).FchDoc = t("Fecha_Emision")
                Libro.EnvioLibro.Detalle(iNroDet - 1).FchDocSpecified = True
                ' The rate is never blank here, because the query substitutes 19 when Tasa_IVA is
                ' empty.
                Libro.EnvioLibro.Detalle(iNroDet - 1).TasaImp = t("Tasa_IVA")
                Libro.EnvioLibro.Detalle(iNroDet - 1).TasaImpSpecified = True

                ' The internal number and branch code are optional: a blank or 0 value leaves the
                ' field unset.
                If t("Nro_Interno").ToString() <> "" And t("Nro_Interno").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).NumInt = t("Nro_Interno")
                End If
                Libro.EnvioLibro.Detalle(iNroDet - 1).FchDoc = t("Fecha_Emision")

                If t("Codigo_Sucursal").ToString() <> "" And t("Codigo_Sucursal").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).CdgSIISucur = t("Codigo_Sucursal")
                End If

                ' The trimmed spreadsheet RUT is assigned to _RUT.Rut_Con_Formato and the value
                ' read back from Rut_Con_Guion goes into the document.
                _RUT.Rut_Con_Formato = Trim(RTrim(t("RUT_Emisor")))
                Libro.EnvioLibro.Detalle(iNroDet - 1).RUTDoc = _RUT.Rut_Con_Guion
                If t("Nombre_Emisor").ToString() <> "" Then
                    ' Mid keeps at most the first 40 characters; shorter names pass unchanged.
                    Libro.EnvioLibro.Detalle(iNroDet - 1).RznSoc = Mid(t("Nombre_Emisor"), 1, 40)
                End If

                ' Besides the amount, each row with a nonzero exempt amount adds one to TotOpExe
                ' on every summary entry of its type. For example, three rows of type N with
                ' exempt amounts leave TotOpExe at 3 on the type N entry.
                If t("Monto_Exento").ToString() <> "" And t("Monto_Exento").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).MntExe = Convert.ToDecimal(t("Monto_Exento"))

                    For x = 0 To Libro.EnvioLibro.ResumenPeriodo.Length - 1
                        ' The summary entry's type number is recovered by removing "Item" from the
                        ' enum name and applying Val, then compared with the row's Tipo_Docto.
                        ' Period plays no part in the match.
                        If t("Tipo_Docto") = Val(Libro.EnvioLibro.ResumenPeriodo(x).TpoDoc.ToString.Replace("Item", "")) Then
                            ' The counter is set to 1 the first time it is hit and incremented
                            ' after that.
                            If (Libro.EnvioLibro.ResumenPeriodo(x).TotOpExe = Nothing) Then
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpExe = 1
                            Else
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpExe += 1
                            End If
                        End If
                    Next
                End If

                If t("Monto_Afecto").ToString() <> "" And t("Monto_Afecto").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).MntNeto = Convert.ToDecimal(t("Monto_Afecto"))
                End If

                ' Rows with nonzero VAT are counted in TotOpIVARec for their type, the same way
                ' exempt rows are counted.
                If t("Monto_IVA").ToString() <> "" And t("Monto_IVA").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).MntIVA = Convert.ToDecimal(t("Monto_IVA"))

                    For x = 0 To Libro.EnvioLibro.ResumenPeriodo.Length - 1
                        If t("Tipo_Docto") = Val(Libro.EnvioLibro.ResumenPeriodo(x).TpoDoc.ToString.Replace("Item", "")) Then
                            If (Libro.EnvioLibro.ResumenPeriodo(x).TotOpIVARec = Nothing) Then
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpIVARec = 1
                            Else
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpIVARec += 1
                            End If
                        End If
                    Next
                End If

                ' Fixed-asset rows are counted in TotOpActivoFijo. The fixed-asset VAT amount
                ' below adds no counter.
                If t("Monto_Activo_Fijo").ToString() <> "" And t("Monto_Activo_Fijo").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).MntActivoFijo = Convert.ToDecimal(t("Monto_Activo_Fijo"))

                    For x = 0 To Libro.EnvioLibro.ResumenPeriodo.Length - 1
                        If t("Tipo_Docto") = Val(Libro.EnvioLibro.ResumenPeriodo(x).TpoDoc.ToString.Replace("Item", "")) Then
                            If (Libro.EnvioLibro.ResumenPeriodo(x).TotOpActivoFijo = Nothing) Then
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpActivoFijo = 1
                            Else
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpActivoFijo += 1
                            End If
                        End If
                    Next
                End If

                If t("Monto_IVA_Activo_Fijo").ToString() <> "" And t("Monto_IVA_Activo_Fijo").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).MntIVAActivoFijo = Convert.ToDecimal(t("Monto_IVA_Activo_Fijo"))
                End If

                ' A row's code makes the row carry one non-recoverable VAT entry. The query has
                ' already turned a blank amount into 0.
                If t("Codigo_IVA_No_Recuperable").ToString() <> "" And t("Codigo_IVA_No_Recuperable").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).IVANoRec = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleIVANoRec(1) {}
                    ' After the resize the array holds exactly one element, which is filled on the
                    ' next lines.
                    Array.Resize(Libro.EnvioLibro.Detalle(iNroDet - 1).IVANoRec, 1)
                    Libro.EnvioLibro.Detalle(iNroDet - 1).IVANoRec(0) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleIVANoRec
                    Libro.EnvioLibro.Detalle(iNroDet - 1).IVANoRec(0).CodIVANoRec = [Enum].Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec), "Item" & t("Codigo_IVA_No_Recuperable").ToString, True)
                    Libro.EnvioLibro.Detalle(iNroDet - 1).IVANoRec(0).MntIVANoRec = Convert.ToDecimal(t("Monto_IVA_no_Recuperable"))

                    For x = 0 To Libro.EnvioLibro.ResumenPeriodo.Length - 1
                        If t("Tipo_Docto") = Val(Libro.EnvioLibro.ResumenPeriodo(x).TpoDoc.ToString.Replace("Item", "")) Then
                            ' The summary loop creates TotIVANoRec only when the type's
                            ' non-recoverable VAT subtotal is nonzero and has a code. Each row's
                            ' count goes to the entry with the same code, if one exists.
                            If Libro.EnvioLibro.ResumenPeriodo(x).TotIVANoRec IsNot Nothing Then
                                For Each r As xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec In Libro.EnvioLibro.ResumenPeriodo(x).TotIVANoRec
                                    ' Codes are compared by their enum names, so a row counts only
                                    ' toward the summary entry holding the same parsed code.
                                    If r.CodIVANoRec.ToString() = Libro.EnvioLibro.Detalle(iNroDet - 1).IVANoRec(0).CodIVANoRec.ToString() Then
                                        If (r.TotOpIVANoRec = Nothing) Then
                                            r.TotOpIVANoRec = 1
                                        Else
                                            r.TotOpIVANoRec += 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If

                ' Common-use VAT is assigned directly from the row, without the Decimal conversion
                ' used elsewhere, and counted per type in TotOpIVAUsoComun.
                If t("IVA_Uso_Comun").ToString() <> "" And t("IVA_Uso_Comun").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).IVAUsoComun = t("IVA_Uso_Comun")

                    For x = 0 To Libro.EnvioLibro.ResumenPeriodo.Length - 1
                        If t("Tipo_Docto") = Val(Libro.EnvioLibro.ResumenPeriodo(x).TpoDoc.ToString.Replace("Item", "")) Then
                            If (Libro.EnvioLibro.ResumenPeriodo(x).TotOpIVAUsoComun = Nothing) Then
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpIVAUsoComun = 1
                            Else
                                Libro.EnvioLibro.ResumenPeriodo(x).TotOpIVAUsoComun += 1
                            End If
                        End If
                    Next
                End If

                ' A row carries at most one other-tax entry, taken from its own code, rate and
                ' credit amount. A code of 0 counts as no code.
                If t("Codigo_Otro_Impuesto").ToString() <> "" And t("Codigo_Otro_Impuesto").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).OtrosImp = {}
                    Array.Resize(Libro.EnvioLibro.Detalle(iNroDet - 1).OtrosImp, 1)
                    Libro.EnvioLibro.Detalle(iNroDet - 1).OtrosImp(0) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp
                    Libro.EnvioLibro.Detalle(iNroDet - 1).OtrosImp(0).CodImp = [Enum].Parse(GetType(xsdLibroCV_v10.ImptoType), "Item" & t("Codigo_Otro_Impuesto").ToString, True)
                    ' The rate is not defaulted by the query, so a blank rate alongside a code
                    ' fails this assignment.
                    Libro.EnvioLibro.Detalle(iNroDet - 1).OtrosImp(0).TasaImp = t("Tasa_Otro_Impuesto")
                    Libro.EnvioLibro.Detalle(iNroDet - 1).OtrosImp(0).TasaImpSpecified = True
                    Libro.EnvioLibro.Detalle(iNroDet - 1).OtrosImp(0).MntImp = Convert.ToDecimal(t("Monto_Otros_Impuestos_Con_Credito"))
                End If

                ' Tax without credit goes in as a plain amount with no code and, unlike the
                ' credited tax, adds no per-type counter.
                If t("Monto_Otros_Impuestos_Sin_Credito").ToString() <> "" And t("Monto_Otros_Impuestos_Sin_Credito").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).MntSinCred = Convert.ToDecimal(t("Monto_Otros_Impuestos_Sin_Credito"))
                End If

                ' The total is always written, as 0 when the cell was blank.
                Libro.EnvioLibro.Detalle(iNroDet - 1).MntTotal = Convert.ToDecimal(t("Monto_Total"))

                If t("IVA_No_Retenido").ToString() <> "" And t("IVA_No_Retenido").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).IVANoRetenido = Convert.ToDecimal(t("IVA_No_Retenido"))
                End If

                If t("Tabacos_Puros").ToString() <> "" And t("Tabacos_Puros").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).TabPuros = Convert.ToDecimal(t("Tabacos_Puros"))
                End If

                If t("Tabacos_Cigarrillos").ToString() <> "" And t("Tabacos_Cigarrillos").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).TabCigarrillos = Convert.ToDecimal(t("Tabacos_Cigarrillos"))
                End If

                If t("Tabacos_Elaborados").ToString() <> "" And t("Tabacos_Elaborados").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).TabElaborado = Convert.ToDecimal(t("Tabacos_Elaborados"))
                End If

                If t("Impuestos_Automoviles").ToString() <> "" And t("Impuestos_Automoviles").ToString() <> "0" Then
                    Libro.EnvioLibro.Detalle(iNroDet - 1).ImpVehiculo = Convert.ToDecimal(t("Impuestos_Automoviles"))
                End If

            Next

            Dim x1 As New Xml.XmlDocument
            ' Serializing happens only after both loops finish, so the summary counters already
            ' include every detail row.
            XML = Serializar.SerializeObjeto(Of xsdLibroCV_v10.LibroCompraVenta)(Libro)


        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        ' Any failure has already been rethrown in the Catch, so the text returned is the
        ' serialized ledger.
        Return XML
    End Function

End Class
