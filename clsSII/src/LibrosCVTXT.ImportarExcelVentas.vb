' Reads a monthly sales ledger from the Excel sheet "Detalle Ventas" over an OLE DB connection,
' builds a xsdLibroCV_v10.LibroCompraVenta object from it, and returns that object serialized as
' XML text. Three queries feed it: one row per document, totals per period and document type, and
' other-tax totals per document type, code and rate. The per-type summaries (ResumenPeriodo) are
' built first, including their other-tax entries. The per-document loop then appends Detalle
' entries and also adds to the annulled and IVA-operation counters in those summaries, so the
' summary loop must run before the detail loop. Option Compare Text makes every = and <> string
' comparison in the file case-insensitive, so an Anulado mark of "a" matches "A".
Option Compare Text
Imports xsdLibroCV_v10
Partial Public Class LibrosCVTXT
    ''' <summary>
    ''' Builds the whole sales book in memory and returns it as XML. _RutEmisor becomes the book's
    ''' RutEmisorLibro. cn must reach a workbook that has a sheet named "Detalle Ventas" with the
    ''' column headers used in the queries below. A missing column or sheet makes Fill throw. Every
    ''' failure reaches the caller as a plain Exception.
    ''' </summary>
    Function Importar_desde_Excel_Ventas(ByVal _xlsArchivo As String, ByVal _sExt As String, ByVal _RutEmisor As String, ByVal cn As OleDb.OleDbConnection) As String
        ' resp is set only after serialization succeeds. Any failure is rethrown by the Catch, so
        ' a failed run never returns this empty value.
        Dim resp As String = ""
        ' dt holds one row per document, dtR one row per period and document type, and dtRD one
        ' row per document type, other-tax code and rate.
        Dim dt, dtR, dtRD As New DataTable()

        Try

            Dim LibroVenta As xsdLibroCV_v10.LibroCompraVenta
            dt.Clear()
            dtR.Clear()
            dtRD.Clear()

            Dim cmd As New OleDb.OleDbCommand
            ' Detail query. Each nullable amount becomes 0 and is rounded to whole units, and each
            ' nullable text becomes '', so later tests such as <> 0 or <> "" never meet DBNull. A
            ' blank tax rate defaults to 19, and every row gets TpoImp 1. The aliases are the
            ' column names the detail loop reads. Rows with no Periodo, such as blank trailing
            ' lines, are dropped, and so are document types 35, 38, 39, 41 and 48.
            cmd.CommandText = "SELECT [Periodo] " & _
                                ",[Tipo Doc]                                                                                as TpoDoc" & _
                                ",1                                                                                          as TpoImp " & _
                                ",[Folio]                                                                                   as NroDoc" & _
                                ",[Rut Contraparte]                                                                         as RUTDoc" & _
                                ",iif(isnull([Tasa Impuesto]),19,[Tasa Impuesto]) 						                    as tasaImp " & _
                                ",[Razón Social Contraparte]                                                                as RznSoc" & _
                                ",[Fecha Emisión]                                                                           as FchDoc " & _
                                ",[Anulado(A)]                                                                              as Anulado " & _
                                ",iif(isnull([Monto Exento]),0,Round([Monto Exento],0)) 						            as MntExe " & _
                                ",iif(isnull([Monto Neto]),0,Round([Monto Neto],0))									        as MntNeto " & _
                                ",iif(isnull([Monto IVA (Recuperable)]),0,Round([Monto IVA (Recuperable)],0)) 	            as MntIVA " & _
                                ",iif(isnull([IVA Fuera Plazo (Nota Credito)]),0,Round([IVA Fuera Plazo (Nota Credito)],0))  as IVAFueraPlazo" & _
                                ",iif(isnull([Cod Otro Imp (Con Crédito)]),0,[Cod Otro Imp (Con Crédito)])                   as CodImp" & _
                                ",iif(isnull([Tasa Otro Imp (Con Crédito)]),0,[Tasa Otro Imp (Con Crédito)])                 as TasaImpo" & _
                                ",iif(isnull([Monto Otro Imp (Con Crédito)]),0,Round([Monto Otro Imp (Con Crédito)],0))      as MntImp " & _
                                ",iif(isnull([Monto IVA Propio]),0,Round([Monto IVA Propio],0))						        as IVAPropio " & _
                                ",iif(isnull([Monto IVA Terceros]),0,Round([Monto IVA Terceros],0))					        as IVATerceros " & _
                                ",iif(isnull([IVA Retenido Total]),0,Round([IVA Retenido Total],0)) 			            as IVARetTotal " & _
                                ",iif(isnull([IVA Retenido Parcial]),0,Round([IVA Retenido Parcial],0))                      as IVARetParcial" & _
                                ",iif(isnull([IVA No Retenido]),0,Round([IVA No Retenido],0))							    as IVANoRetenido " & _
                                ",iif(isnull([Ley 18211]),0,Round([Ley 18211],0))                                            as Ley18211" & _
                                ",iif(isnull([Credito Constructoras]),0,Round([Credito Constructoras],0))                    as CredEC" & _
                                ",iif(isnull([Tipo Doc Referencia]),'',[Tipo Doc Referencia])                                as TpoDocRef" & _
                                ",iif(isnull([Folio Documento Referencia]),'',[Folio Documento Referencia])                  as FolioDocRef" & _
                                ",iif(isnull([Depósito por Envase]),0,Round([Depósito por Envase],0))                        as DepEnvase" & _
                                ",iif(isnull([Monto No Facturable]),0,Round([Monto No Facturable],0))						as MntNoFact " & _
                                ",iif(isnull([Monto Periodo]),0,Round([Monto Periodo],0))									as MntPeriodo " & _
                                ",iif(isnull([Venta Pasaje Nacional]),0,Round([Venta Pasaje Nacional],0))                    as PsjNac" & _
                                ",iif(isnull([Venta Pasaje Internacional]),0,Round([Venta Pasaje Internacional],0))          as PsjInt" & _
                                ",iif(isnull([Numero Id Receptor Extranjero]),0,[Numero Id Receptor Extranjero])             as NumId" & _
                                ",iif(isnull([Nacionalidad]),'',[Nacionalidad])                                              as Nacionalidad" & _
                                ",iif(isnull([Indicador de Servicio]),0,[Indicador de Servicio])                             as IndServicio" & _
                                ",iif(isnull([Indicador sin Costo]),0,[Indicador sin Costo])                                 as IndSinCosto" & _
                                ",iif(isnull([Rut Liquidador]),'',[Rut Liquidador])                                          as RutEmisor" & _
                                ",iif(isnull([Valor Neto Comisiones]),0,Round([Valor Neto Comisiones],0))					as ValComNeto " & _
                                ",iif(isnull([Valor Comisiones Exentos]),0,Round([Valor Comisiones Exentos],0))	            as ValComExe " & _
                                ",iif(isnull([Valor IVA Comisiones]),0,Round([Valor IVA Comisiones],0))						as ValComIVa " & _
                                ",iif(isnull([Codigo sucursal SII]),0,[Codigo sucursal SII])                                 as CdgSIISucur" & _
                                ",iif(isnull([Numero Interno]),0,[Numero Interno])                                           as NumInt" & _
                                ",iif(isnull([Emisor/Receptor]),'',[Emisor/Receptor])                                        as Emisor" & _
                                ",iif(isnull([Monto Total]),0,Round([Monto Total],0))										as MntTotal" & _
                                " FROM [Detalle Ventas$] where not [Periodo] is null " & _
                                "and not [Tipo Doc] in (35, 38, 39, 41, 48) "
            cmd.Connection = cn
            Dim da As New OleDb.OleDbDataAdapter(cmd)
            ' Fill runs the query against cn and loads the result into dt.
            da.Fill(dt)

            ' Summary query, one row per Periodo and Tipo Doc pair. TotDoc counts the folios.
            ' TotOpExe counts the rows whose exempt amount is present and nonzero: exempt amounts
            ' of 0, blank and 500 give 1. Unlike the detail query, no document types are excluded
            ' here, so the five types left out of the detail still get summary entries.
            Dim str As New Text.StringBuilder
            str.AppendLine("select [Periodo]")
            str.AppendLine(",[Tipo Doc]																	as	TpoDoc")
            str.AppendLine(",count(Folio) 																as	TotDoc")
            str.AppendLine(",1                                                                                          as TpoImp ")
            str.AppendLine(",SUM(iif(isnull([Monto Exento]),0,iif([Monto Exento]=0,0,1)))			            as	TotOpExe")
            str.AppendLine(",SUM(iif(isnull([Monto Exento]),0,Round([Monto Exento],0)))									as	TotMntExe")
            str.AppendLine(",SUM(iif(isnull([Monto Neto]),0,Round([Monto Neto],0))) 							as	TotMntNeto")
            str.AppendLine(",SUM(iif(isnull([Monto IVA (Recuperable)]),0,Round([Monto IVA (Recuperable)],0)))  	as	TotMntIVA")
            str.AppendLine(",SUM(iif(isnull([IVA Fuera Plazo (Nota Credito)]),0,Round([IVA Fuera Plazo (Nota Credito)],0)))  	as	TotIVAFueraPlazo")
            str.AppendLine(",SUM(iif(isnull([Monto IVA Propio]),0,Round([Monto IVA Propio],0)))  				as	TotIVAPropio")
            str.AppendLine(",SUM(iif(isnull([Monto IVA Terceros]),0,Round([Monto IVA Terceros],0)))  	     	as	TotIVATerceros")
            str.AppendLine(",SUM(iif(isnull([Ley 18211]),0,Round([Ley 18211],0)))  							    as	TotLey18211")
            str.AppendLine(",SUM(iif(isnull([IVA Retenido Total]),0,Round([IVA Retenido Total],0)))  			    as	TotIVARetTotal")
            str.AppendLine(",SUM(iif(isnull([IVA Retenido Parcial]),0,Round([IVA Retenido Parcial],0)))  	    	as	TotIVARetParcial")
            str.AppendLine(",SUM(iif(isnull([Credito Constructoras]),0,Round([Credito Constructoras],0)))  		    as	TotCredEC")
            str.AppendLine(",SUM(iif(isnull([Depósito por Envase]),0,Round([Depósito por Envase],0)))  		  	as	TotDepEnvase")
            str.AppendLine(",SUM(iif(isnull([Valor Neto Comisiones]),0,Round([Valor Neto Comisiones],0)))  	    as	TotValComNeto")
            str.AppendLine(",SUM(iif(isnull([Valor Comisiones Exentos]),0,Round([Valor Comisiones Exentos],0)))  	as	TotValComExe")
            str.AppendLine(",SUM(iif(isnull([Valor IVA Comisiones]),0,Round([Valor IVA Comisiones],0)))  		    as	TotValComIVA")
            str.AppendLine(",SUM(iif(isnull([Monto Total]),0,Round([Monto Total],0)))  						        as	TotMntTotal")
            str.AppendLine(",SUM(iif(isnull([IVA No Retenido]),0,Round([IVA No Retenido],0)))  					    as	TotIVANoRetenido")
            str.AppendLine(",SUM(iif(isnull([Monto No Facturable]),0,Round([Monto No Facturable],0)))  	        as	TotMntNoFact")
            str.AppendLine(",SUM(iif(isnull([Monto Periodo]),0,Round([Monto Periodo],0)))  					    as	TotMntPeriodo")
            str.AppendLine(",SUM(iif(isnull([Venta Pasaje Nacional]),0,Round([Venta Pasaje Nacional],0)))  	    as	TotPsjNac")
            str.AppendLine(",SUM(iif(isnull([Venta Pasaje Internacional]),0,Round([Venta Pasaje Internacional],0))) 				as	TotPsjInt")
            str.AppendLine("from [Detalle Ventas$] ")
            str.AppendLine("where not [Periodo] is null ")
            str.AppendLine("group by [Periodo], [Tipo Doc]")


            ' A fresh command is created for each query. The adapters built earlier keep their own
            ' commands.
            cmd = New OleDb.OleDbCommand
            cmd.CommandText = str.ToString
            cmd.Connection = cn
            Dim daR As New OleDb.OleDbDataAdapter(cmd)
            daR.Fill(dtR)

            ' Other-tax totals grouped by document type, tax code and rate. No null replacement is
            ' done here, so a row without a code yields DBNull, whose ToString is "" and is
            ' skipped in the matching loop. No grouping by Periodo, so each total covers every
            ' period in the sheet.
            str = New Text.StringBuilder
            str.AppendLine("select [Tipo Doc]                         as TpoDoc ")
            str.AppendLine(",1                                          as TpoImp ")
            str.AppendLine(",[Cod Otro Imp (Con Crédito)]               as CodImp")
            str.AppendLine(",[Tasa Otro Imp (Con Crédito)]              as TasaImp")
            str.AppendLine(",sum([Monto Otro Imp (Con Crédito)])        as TotMntImp")
            str.AppendLine("from [Detalle Ventas$] ")
            str.AppendLine("where not [Periodo] is null")
            str.AppendLine("group by [Tipo Doc],[Cod Otro Imp (Con Crédito)],[Tasa Otro Imp (Con Crédito)]")


            cmd = New OleDb.OleDbCommand
            cmd.CommandText = str.ToString
            cmd.Connection = cn
            Dim daRD As New OleDb.OleDbDataAdapter(cmd)
            daRD.Fill(dtRD)


            LibroVenta = New xsdLibroCV_v10.LibroCompraVenta

            '###########Encabezado#############

            '###########################Inicio#Encabezado########################
            LibroVenta.EnvioLibro = New xsdLibroCV_v10.LibroCompraVentaEnvioLibro


            LibroVenta.EnvioLibro.Caratula = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratula

            ' The issuer RUT comes from the caller, not from the sheet.
            LibroVenta.EnvioLibro.Caratula.RutEmisorLibro = _RutEmisor

            ' Only the first summary row's Periodo is used. "-01" is appended so CDate can parse a
            ' year-month value as a day, and Format turns it back into year-month text. The sheet
            ' is therefore expected to hold a single period. If dtR has no rows, Rows(0) throws
            ' and the import fails.
            Dim lim As String = Format(CDate(dtR.Rows(0).Item("Periodo") & "-01"), "yyyy-MM")

            LibroVenta.EnvioLibro.Caratula.PeriodoTributario = lim

            ' The envelope ID joins the period with the current time down to ten-thousandths of a
            ' second, so repeated runs for the same period get different IDs.
            LibroVenta.EnvioLibro.ID = "LCV_" & dtR.Rows(0).Item("Periodo") & "_" & Format(Now(), "yyyyMMddHHmmssffff")

            ' The book is declared a sales book, monthly, and sent as a total submission.
            LibroVenta.EnvioLibro.Caratula.TipoOperacion = LibroCompraVentaEnvioLibroCaratulaTipoOperacion.VENTA

            Dim LibroVenta1 As New xsdLibroCV_v10.LibroCompraVenta

            LibroVenta.EnvioLibro.Caratula.TipoLibro = xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratulaTipoLibro.MENSUAL

            LibroVenta.EnvioLibro.Caratula.TipoEnvio = xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratulaTipoEnvio.TOTAL

            Dim xRes As Integer

            Dim rowD As DataRow

            '### Resumen por libro ###

            If LibroVenta.EnvioLibro.ResumenPeriodo Is Nothing Then
                ' Starting from an empty array rather than Nothing lets the loop below read Length
                ' on the first pass.
                LibroVenta.EnvioLibro.ResumenPeriodo = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo() {}
            End If

            '### Resumen por de Otros Impuestos Adicionales ###

            Dim TotOtrosImp As Integer

            Dim NomImp As String = ""

            ' Each summary row grows ResumenPeriodo by one slot. Array.Resize copies the array,
            ' and the new last slot is xRes - 1. On the third row, for example, Length is 2, xRes
            ' becomes 3 and the entry is written to slot 2.
            For Each rowD In dtR.Rows
                xRes = LibroVenta.EnvioLibro.ResumenPeriodo.Length + 1


                Array.Resize(LibroVenta.EnvioLibro.ResumenPeriodo, xRes)


                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo

                ' The numeric document type is mapped to the enum by name with the "Item" prefix,
                ' so type 33 parses "Item33", ignoring case. A type with no matching member makes
                ' Enum.Parse throw, which aborts the whole import.
                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TpoDoc = CType(System.Enum.Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & rowD("TpoDoc").ToString, True), xsdLibroCV_v10.DoctoType)


                ' TpoImp is always 1 from the query, so this always parses "Item1". The Specified
                ' flag is what lets the serializer emit the value.
                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TpoImp = CType(System.Enum.Parse(GetType(xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp), "Item" & rowD("TpoImp").ToString, True), xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp)
                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TpoImpSpecified = True

                ' TotDoc, the exempt, net and IVA totals below, and TotMntTotal at the end are
                ' always written. The optional totals that follow are written only when positive
                ' or nonzero, and the rest stay at their defaults.
                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotDoc = rowD("TotDoc")

                If rowD("TotOpExe") <> 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOpExe = rowD("TotOpExe")
                End If

                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotMntExe = rowD("TotMntExe")
                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotMntNeto = rowD("TotMntNeto")
                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotMntIVA = rowD("TotMntIVA")

                If rowD("TotIVAFueraPlazo") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotIVAFueraPlazo = rowD("TotIVAFueraPlazo")
                End If

                If rowD("TotIVAPropio") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotIVAPropio = rowD("TotIVAPropio")
                End If

                If rowD("TotIVATerceros") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotIVATerceros = rowD("TotIVATerceros")
                End If


                If rowD("TotLey18211") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotLey18211 = rowD("TotLey18211")
                End If

                If rowD("TotIVARetTotal") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotIVARetTotal = rowD("TotIVARetTotal")
                End If

                If rowD("TotIVARetParcial") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotIVARetParcial = rowD("TotIVARetParcial")
                End If

                If rowD("TotDepEnvase") Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotDepEnvase = rowD("TotDepEnvase")
                End If

                ' TotLiquidaciones is always created, even when all three commission totals are
                ' zero and none of its fields get set.
                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotLiquidaciones = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotLiquidaciones

                If rowD("TotValComNeto") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotLiquidaciones.TotValComNeto = rowD("TotValComNeto")
                End If

                If rowD("TotValComExe") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotLiquidaciones.TotValComExe = rowD("TotValComExe")
                End If

                If rowD("TotValComIVA") Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotLiquidaciones.TotValComIVA = rowD("TotValComIVA")
                End If


                If rowD("TotIVANoRetenido") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotIVANoRetenido = rowD("TotIVANoRetenido")
                End If


                If rowD("TotMntNoFact") <> 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotMntNoFact = rowD("TotMntNoFact")
                End If

                If rowD("TotMntPeriodo") <> 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotMntPeriodo = rowD("TotMntPeriodo")
                End If


                If rowD("TotPsjNac") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotPsjNac = rowD("TotPsjNac")
                End If

                If rowD("TotPsjInt") > 0 Then
                    LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotPsjInt = rowD("TotPsjInt")
                End If

                ' Looks for other-tax rows of the same document type. TpoImp is 1 on both sides,
                ' so the match is by type alone. Each matching row whose code is neither blank nor
                ' "0" appends one TotOtrosImp entry. dtRD is not split by period, so every summary
                ' row of that type would get the same entries.
                Dim rowDI As DataRow
                For Each rowDI In dtRD.Rows

                    If (rowDI("TpoDoc").ToString = rowD("TpoDoc").ToString And rowD("TpoImp").ToString = rowDI("TpoImp").ToString) Then

                        If rowDI("CodImp").ToString <> "" And rowDI("CodImp").ToString <> "0" Then
                            If (rowDI("CodImp") Is Nothing) Then
                                Throw New Exception("Falta ingresar Código Otros Impuestos")
                            End If


                            ' Created lazily, so a summary with no other taxes keeps TotOtrosImp
                            ' as Nothing.
                            If LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOtrosImp Is Nothing Then
                                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOtrosImp = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp() {}
                            End If

                            ' Same grow-by-one pattern as ResumenPeriodo: the new entry is always
                            ' the last slot.
                            TotOtrosImp = LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOtrosImp.Length + 1

                            Array.Resize(LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOtrosImp, TotOtrosImp)


                            LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOtrosImp(TotOtrosImp - 1) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp


                            ' The tax code is mapped with the "Item" prefix, as the document type
                            ' is. A code with no enum member throws. Only the code and the summed
                            ' amount are copied; the grouped rate is not used here.
                            LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOtrosImp(TotOtrosImp - 1).CodImp = CType(System.Enum.Parse(GetType(xsdLibroCV_v10.ImptoType), "Item" & rowDI("CodImp").ToString, True), xsdLibroCV_v10.ImptoType)
                            LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotOtrosImp(TotOtrosImp - 1).TotMntImp = rowDI("TotMntImp")

                        End If


                    End If

                Next

                LibroVenta.EnvioLibro.ResumenPeriodo(xRes - 1).TotMntTotal = rowD("TotMntTotal")


            Next


            '############################Fin#Encabezado#####################################################






            '###########################Inicio#Detalle########################
            If LibroVenta.EnvioLibro.Detalle Is Nothing Then
                ' Empty array so the detail loop can read Length on its first pass.
                LibroVenta.EnvioLibro.Detalle = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalle() {}
            End If

            '###########################Fin#Detalle########################

            Dim xDet As Integer
            Dim xResD As Integer
            Dim xItemD As Integer
            Dim xDetImp As Integer
            Dim row As DataRow


            ' One Detalle entry per detail row, in sheet order. Summary counters are also updated
            ' from here.
            For Each row In dt.Rows

                If row("TpoDoc").ToString <> 35 Or row("TpoDoc").ToString <> 38 Or row("TpoDoc").ToString <> 39 Or _
                   row("TpoDoc").ToString <> 39 Then

                    ' Grow by one: xDet - 1 is the slot of the new entry.
                    xDet = LibroVenta.EnvioLibro.Detalle.Length + 1


                    Array.Resize(LibroVenta.EnvioLibro.Detalle, xDet)


                    LibroVenta.EnvioLibro.Detalle(xDet - 1) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalle

                    ' Same "Item" prefix mapping as the summary. A document type without a member
                    ' throws.
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).TpoDoc = CType(System.Enum.Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & row("TpoDoc").ToString, True), xsdLibroCV_v10.DoctoType)

                    LibroVenta.EnvioLibro.Detalle(xDet - 1).NroDoc = row("NroDoc") '### Folio
                    ' Value-type members are only written by the XML serializer when their
                    ' matching Specified flag is True.
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).FchDoc = row("FchDoc") '### Fecha de emision año/mes/dia
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).FchDocSpecified = True
                    ' Any non-blank Anulado cell marks the document. "A", in either case under
                    ' Option Compare Text, gives the enum value A, and any other mark gives 0.
                    ' Every summary entry of the same document type then has its TotAnulado raised
                    ' by one.
                    If row("Anulado").ToString <> "" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).Anulado = IIf(row("Anulado") = "A", xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleAnulado.A, 0)
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).AnuladoSpecified = True
                        For z As Integer = 0 To LibroVenta.EnvioLibro.ResumenPeriodo.Length - 1
                            ' The numeric type is recovered from the enum name: Item33 loses
                            ' "Item", leaving "33", and Val gives 33, which is compared with the
                            ' row's type.
                            If row("TpoDoc") = Val(LibroVenta.EnvioLibro.ResumenPeriodo(z).TpoDoc.ToString.Replace("Item", "")) Then

                                ' An unset counter equals Nothing (zero), so the first annulled
                                ' document sets it to 1 and each later one adds 1.
                                If LibroVenta.EnvioLibro.ResumenPeriodo(z).TotAnulado = Nothing Then
                                    LibroVenta.EnvioLibro.ResumenPeriodo(z).TotAnulado = 1
                                Else
                                    LibroVenta.EnvioLibro.ResumenPeriodo(z).TotAnulado = LibroVenta.EnvioLibro.ResumenPeriodo(z).TotAnulado + 1
                                End If


                            End If
                        Next
                    End If
                    ' The query already put 19 in place of a blank rate, so a value is always
                    ' present here.
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).TasaImp = row("TasaImp") '### tasa dentro del periodo
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).TasaImpSpecified = True

                    ' Internal number and branch code are copied only when present and nonzero.
                    ' The query turns blanks into 0.
                    If row("NumInt").ToString <> "" And row("NumInt").ToString <> "0" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).NumInt = row("NumInt")
                    End If

                    LibroVenta.EnvioLibro.Detalle(xDet - 1).FchDoc = row("FchDoc") '### Fecha de emision año/mes/dia


                    If row("CdgSIISucur").ToString <> "" And row("CdgSIISucur").ToString <> "0" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).CdgSIISucur = row("CdgSIISucur")
                    End If

                    ' The counterpart RUT is trimmed, given to the class's _RUT helper through
                    ' Rut_Con_Formato, and read back through Rut_Con_Guion. _RUT is class state,
                    ' so it holds the last row's RUT after the loop.
                    _RUT.Rut_Con_Formato = Trim(RTrim(row("RUTDoc")))
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).RUTDoc = _RUT.Rut_Con_Guion
                    If row("RznSoc").ToString <> "" Then
                        ' The business name is cut to its first 40 characters; a shorter name is
                        ' kept whole.
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).RznSoc = Mid(row("RznSoc"), 1, 40)
                    End If

                    ' Amounts were already replaced by 0 when null and rounded in the query, so
                    ' Convert.ToDecimal never meets DBNull here.
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).MntExe = Convert.ToDecimal(row("MntExe"))


                    LibroVenta.EnvioLibro.Detalle(xDet - 1).MntNeto = Convert.ToDecimal(row("MntNeto"))
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).MntIVA = Convert.ToDecimal(row("MntIVA"))

                    ' TotOpIVARec in each summary entry of this document type goes up by one for
                    ' every detail row of that type, whatever its IVA amount. The match is made
                    ' through the same "Item" stripping as above.
                    For z As Integer = 0 To LibroVenta.EnvioLibro.ResumenPeriodo.Length - 1
                        If row("TpoDoc") = Val(LibroVenta.EnvioLibro.ResumenPeriodo(z).TpoDoc.ToString.Replace("Item", "")) Then

                            If LibroVenta.EnvioLibro.ResumenPeriodo(z).TotOpIVARec = Nothing Then
                                LibroVenta.EnvioLibro.ResumenPeriodo(z).TotOpIVARec = 1
                            Else
                                LibroVenta.EnvioLibro.ResumenPeriodo(z).TotOpIVARec = LibroVenta.EnvioLibro.ResumenPeriodo(z).TotOpIVARec + 1
                            End If

                        End If
                    Next


                    ' A document carries at most one other-tax entry, built from its single code,
                    ' rate and amount columns. A code of 0, which is also what the query puts in
                    ' place of a blank, adds none.
                    If row("CodImp").ToString <> "" And row("CodImp").ToString <> "0" Then

                        LibroVenta.EnvioLibro.Detalle(xDet - 1).OtrosImp = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp() {}


                        Array.Resize(LibroVenta.EnvioLibro.Detalle(xDet - 1).OtrosImp, 1)


                        LibroVenta.EnvioLibro.Detalle(xDet - 1).OtrosImp(0) = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp


                        ' A code with no ImptoType member throws, as in the summary.
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).OtrosImp(0).CodImp = CType(System.Enum.Parse(GetType(xsdLibroCV_v10.ImptoType), "Item" & row("CodImp").ToString, True), xsdLibroCV_v10.ImptoType)
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).OtrosImp(0).TasaImp = row("TasaImpo")
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).OtrosImp(0).TasaImpSpecified = True
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).OtrosImp(0).MntImp = Convert.ToDecimal(row("MntImp"))

                    End If


                    ' The total comes straight from the sheet and is not recomputed from the
                    ' component amounts.
                    LibroVenta.EnvioLibro.Detalle(xDet - 1).MntTotal = Convert.ToDecimal(row("MntTotal"))

                    ' The optional amounts below are assigned only when nonzero, or positive in a
                    ' few cases. The query's 0 defaults make these comparisons safe on blank
                    ' cells.
                    If row("IVAFueraPlazo") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IVAFueraPlazo = row("IVAFueraPlazo")
                    End If

                    If row("IVAPropio") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IVAPropio = row("IVAPropio")
                    End If

                    If row("IVATerceros") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IVATerceros = row("IVATerceros")
                    End If

                    If row("IVARetTotal") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IVARetTotal = row("IVARetTotal")
                    End If

                    If row("IVARetParcial") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IVARetParcial = row("IVARetParcial")
                    End If

                    If row("IVANoRetenido") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IVANoRetenido = row("IVANoRetenido")
                    End If

                    If row("Ley18211") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).Ley18211 = row("Ley18211")
                    End If

                    If row("CredEC") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).CredEC = row("CredEC")
                    End If

                    ' The query turns blank references into '', so these fields stay unset when
                    ' the reference columns are empty.
                    If row("TpoDocRef") <> "" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).TpoDocRef = row("TpoDocRef")
                    End If

                    If row("FolioDocRef") <> "" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).FolioDocRef = row("FolioDocRef")
                    End If


                    If row("DepEnvase") > 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).DepEnvase = row("DepEnvase")
                    End If

                    If row("MntNoFact") > 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).MntNoFact = row("MntNoFact")
                    End If

                    If row("MntPeriodo") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).MntPeriodo = row("MntPeriodo")
                    End If

                    If row("PsjNac") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).PsjNac = row("PsjNac")
                    End If

                    If row("PsjInt") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).PsjInt = row("PsjInt")
                    End If

                    ' The foreign-receiver block is created only when an ID number is present,
                    ' since the query turns a blank into 0. Nationality is added only when it is
                    ' non-blank.
                    If row("NumId") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).Extranjero = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleExtranjero
                        If row("NumId") <> 0 Then
                            LibroVenta.EnvioLibro.Detalle(xDet - 1).Extranjero.NumId = row("NumId")
                        End If

                        If row("Nacionalidad") <> "" Then
                            LibroVenta.EnvioLibro.Detalle(xDet - 1).Extranjero.Nacionalidad = row("Nacionalidad")
                        End If
                    End If

                    If row("IndServicio") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IndServicio = row("IndServicio")
                    End If

                    ' Any nonzero no-cost indicator is written as the single enum value Item1,
                    ' with its Specified flag.
                    If row("IndSinCosto") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IndSinCosto = xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleIndSinCosto.Item1
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IndSinCostoSpecified = True
                    End If

                    ' The settlement block exists only when a liquidator RUT is given. Each
                    ' commission value inside it is added only when nonzero.
                    If row("RutEmisor") <> "" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).Liquidaciones = New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleLiquidaciones
                        If row("RutEmisor") <> "" Then
                            LibroVenta.EnvioLibro.Detalle(xDet - 1).Liquidaciones.RutEmisor = row("RutEmisor")
                        End If

                        If row("ValComNeto") <> 0 Then
                            LibroVenta.EnvioLibro.Detalle(xDet - 1).Liquidaciones.ValComNeto = row("ValComNeto")
                        End If

                        If row("ValComExe") <> 0 Then
                            LibroVenta.EnvioLibro.Detalle(xDet - 1).Liquidaciones.ValComExe = row("ValComExe")
                        End If

                        If row("ValComIVa") <> 0 Then
                            LibroVenta.EnvioLibro.Detalle(xDet - 1).Liquidaciones.ValComIVA = row("ValComIVa")
                        End If
                    End If

                    If row("NumInt") <> 0 Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).NumInt = row("NumInt")
                    End If

                    ' The query turns a blank Emisor/Receptor cell into '', so Emisor is set only
                    ' when the sheet has a value.
                    If row("Emisor") <> "" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).Emisor = row("Emisor")
                    End If

                    If row("IVANoRetenido").ToString <> "" And row("IVANoRetenido").ToString <> "0" Then
                        LibroVenta.EnvioLibro.Detalle(xDet - 1).IVANoRetenido = Convert.ToDecimal(row("IVANoRetenido"))
                    End If

                End If

            Next
            Dim objDOM As New System.Xml.XmlDocument
            ' The finished root object is passed to Serializar.SerializeObjeto, and the XML text
            ' it returns is the method's result.
            Dim strxml As String = Serializar.SerializeObjeto(Of LibroCompraVenta)(LibroVenta)
            resp = strxml

        Catch ex As Exception
            ' Only the message is kept, so callers always get a plain Exception whatever the
            ' original error type was.
            Throw New Exception(ex.Message)
        End Try

        Return resp
    End Function

End Class
