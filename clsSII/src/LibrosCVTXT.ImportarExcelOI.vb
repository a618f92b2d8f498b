' Builds a monthly purchase book (operation COMPRA, total submission) from the Detalle_Compras_OI
' sheet of a workbook reached through an OleDb connection, and returns it serialized as text. Four
' queries run in order on the same connection: raw detail rows, totals per Periodo and document
' type, other-tax totals per type and code, and non-recoverable IVA totals per type and code. The
' totals tables become ResumenPeriodo entries first. The later pass over detail rows then fills
' Detalle and also increments operation counters on those existing entries, so that order is
' required. With Option Compare Text, every string equality test in this file ignores case.
Option Compare Text

Imports System.Text
Imports System.Data.OleDb
Imports xsdLibroCV_v10
Imports System.Xml

Partial Public Class LibrosCVTXT

#Region "Importar_desde_ExcelOI"

    ''' <summary>
    ''' Returns the serialized book for the given issuer RUT. The connection must already be open,
    ''' because each command calls ExecuteReader on it. All work happens inside one Try, so the
    ''' first failure stops the whole import and nothing partial is returned.
    ''' </summary>
    Public Function Importar_desde_ExcelOI(_xlsArchivo As String, _sExt As String, _
                                         _RutEmisor As String, cn As OleDbConnection) As String
        ' Holds the serialized book and is only set after serialization succeeds. Because the
        ' Catch rethrows, no failure path reaches the Return with this value.
        Dim sRet As String = ""

        ' tbDet holds one row per document and tbDteRes one row per Periodo and type. tbDetImp
        ' holds other-tax totals per type and code, and tbDetIVANoRec holds non-recoverable IVA
        ' totals per type and code. All four are read only within this call.
        Dim tbDet As New DataTable
        Dim tbDteRes As New DataTable
        Dim tbDetImp As New DataTable
        Dim tbDetIVANoRec As New DataTable

        Try
            tbDet.Clear()

            tbDteRes.Clear()
            tbDetImp.Clear()
            tbDetIVANoRec.Clear()
            Dim cmdDet As New OleDbCommand
            ' Each nullable amount is coerced to 0 in SQL and a missing Tasa_IVA becomes 19, so
            ' the detail loop can convert them without DBNull checks. Code, rate, name, branch and
            ' internal-number columns stay raw and may arrive as DBNull. The Periodo filter drops
            ' rows whose Periodo cell is empty, such as blank lines below the data.
            cmdDet.CommandText = _
            "SELECT [Periodo], [RUT_Emisor], [Tipo_Docto], [Folio_Docto], " & _
            "[Fecha_Emision], iif(isnull([Tasa_IVA]),19,[Tasa_IVA]) as [Tasa_IVA], [Nombre_Emisor], " & _
            "iif(isnull([Monto_Exento]),0,[Monto_Exento]) as [Monto_Exento], " & _
            "iif(isnull([Monto_Afecto]),0,[Monto_Afecto]) as [Monto_Afecto], " & _
            "iif(isnull([Monto_IVA]),0,[Monto_IVA]) as [Monto_IVA], [Codigo_IVA_No_Recuperable], " & _
            "iif(isnull([Monto_IVA_no_Recuperable]),0,[Monto_IVA_no_Recuperable]) as [Monto_IVA_no_Recuperable], " & _
            "iif(isnull([IVA_Uso_Comun]),0,[IVA_Uso_Comun]) as [IVA_Uso_Comun], " & _
            "[Codigo_Otro_Impuesto_1], [Tasa_Otro_Impuesto_1], " & _
            "iif(isnull([Monto_Otros_Impuestos_Con_Credito_1]),0,[Monto_Otros_Impuestos_Con_Credito_1]) as [Monto_Otros_Impuestos_Con_Credito_1], " & _
            "[Codigo_Otro_Impuesto_2], [Tasa_Otro_Impuesto_2], " & _
            "iif(isnull([Monto_Otros_Impuestos_Con_Credito_2]),0,[Monto_Otros_Impuestos_Con_Credito_2]) as [Monto_Otros_Impuestos_Con_Credito_2], " & _
            "[Codigo_Otro_Impuesto_3], [Tasa_Otro_Impuesto_3], " & _
            "iif(isnull([Monto_Otros_Impuestos_Con_Credito_3]),0,[Monto_Otros_Impuestos_Con_Credito_3]) as [Monto_Otros_Impuestos_Con_Credito_3], " & _
            "[Codigo_Otro_Impuesto_4], [Tasa_Otro_Impuesto_4], " & _
            "iif(isnull([Monto_Otros_Impuestos_Con_Credito_4]),0,[Monto_Otros_Impuestos_Con_Credito_4]) as [Monto_Otros_Impuestos_Con_Credito_4], " & _
            "[Codigo_Otro_Impuesto_5], [Tasa_Otro_Impuesto_5], " & _
            "iif(isnull([Monto_Otros_Impuestos_Con_Credito_5]),0,[Monto_Otros_Impuestos_Con_Credito_5]) as [Monto_Otros_Impuestos_Con_Credito_5], " & _
            "iif(isnull([Monto_Otros_Impuestos_Sin_Credito]),0,[Monto_Otros_Impuestos_Sin_Credito]) as [Monto_Otros_Impuestos_Sin_Credito], " & _
            "iif(isnull([Monto_Activo_Fijo]),0,[Monto_Activo_Fijo]) as [Monto_Activo_Fijo], " & _
            "iif(isnull([Monto_IVA_Activo_Fijo]),0,[Monto_IVA_Activo_Fijo]) as [Monto_IVA_Activo_Fijo], " & _
            "iif(isnull([IVA_No_Retenido]),0,[IVA_No_Retenido]) as [IVA_No_Retenido], " & _
            "iif(isnull([Tabacos_Puros]),0,[Tabacos_Puros]) as [Tabacos_Puros], " & _
            "iif(isnull([Tabacos_Cigarrillos]),0,[Tabacos_Cigarrillos]) as [Tabacos_Cigarrillos], " & _
            "iif(isnull([Tabacos_Elaborados]),0,[Tabacos_Elaborados]) as [Tabacos_Elaborados], " & _
            "iif(isnull([Impuestos_Automoviles]),0,[Impuestos_Automoviles]) as [Impuestos_Automoviles], " & _
            "[Codigo_Sucursal], " & _
            "iif(isnull([Monto_Total]),0,[Monto_Total]) as [Monto_Total], " & _
            "[Nro_Interno], [Ind_IVA_Uso_Comun], [Ind_Otros_Impuestos], " & _
            "[Ind_IVA_No_Recuperable] " & _
            "FROM [Detalle_Compras_OI$] where not [Periodo] is null"

            cmdDet.Connection = cn
            With cmdDet
                ' Fills tbDet with one row per document. The detail loop reads these columns by
                ' their alias names, so renaming an alias here breaks that loop at run time.
                tbDet.Load(.ExecuteReader)
            End With


            Dim sQueryDteRes As New StringBuilder

            ' Builds one summary row per Periodo and Tipo_Docto. TpoImp is the constant 1 here and
            ' in the next two queries, so later TpoImp matches between tables always succeed and
            ' only the type decides. Only the exempt amount is rounded to whole units before
            ' summing: two exempt values of 10.4 give TotMntExe 20, while two net values of 10.4
            ' give TotMntNeto 20.8.
            sQueryDteRes.AppendLine("select [Periodo]")
            sQueryDteRes.AppendLine(",[Tipo_Docto]                               as TpoDoc ")
            sQueryDteRes.AppendLine(",1                                          as TpoImp ")
            ' count(Folio_Docto) counts only rows with a non-null folio. A row with a Periodo but
            ' no folio still adds to the amounts but not to TotDoc.
            sQueryDteRes.AppendLine(",count(Folio_Docto)                         as TotDoc ")

            sQueryDteRes.AppendLine(",SUM(iif(isnull([Monto_Exento]),0,round([Monto_Exento],0)))                       as TotMntExe ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Monto_Afecto]),0,[Monto_Afecto]))                        as TotMntNeto ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Monto_IVA]),0,[Monto_IVA]))                              as TotMntIVA ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Monto_Activo_Fijo]),0,[Monto_Activo_Fijo]))              as TotMntActivoFijo ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Monto_IVA_Activo_Fijo]),0,[Monto_IVA_Activo_Fijo]))      as TotMntIVAActivoFijo ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([IVA_Uso_Comun]),0,[IVA_Uso_Comun]))                      as TotIVAUsoComun ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Monto_Otros_Impuestos_Sin_Credito]),0,[Monto_Otros_Impuestos_Sin_Credito]))   as TotImpSinCredito ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Monto_Total]),0,[Monto_Total]))                          as TotMntTotal ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([IVA_No_Retenido]),0,[IVA_No_Retenido]))                  as TotIVANoRetenido ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Tabacos_Puros]),0,[Tabacos_Puros]))                      as TotTabPuros ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Tabacos_Cigarrillos]),0,[Tabacos_Cigarrillos]))          as TotTabCigarrillos ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Tabacos_Elaborados]),0,[Tabacos_Elaborados]))            as TotTabElaborado ")
            sQueryDteRes.AppendLine(",SUM(iif(isnull([Impuestos_Automoviles]),0,[Impuestos_Automoviles]))      as TotImpVehiculo ")

            sQueryDteRes.AppendLine("from [Detalle_Compras_OI$] ")
            sQueryDteRes.AppendLine("where not [Periodo] is null ")
            ' Grouping by Periodo as well as type means a sheet spanning two periods yields two
            ' summary rows for the same type. The detail pass later increments counters on every
            ' summary whose type matches, whatever its period.
            sQueryDteRes.AppendLine("group by [Periodo], [Tipo_Docto]")
            cmdDet = New OleDbCommand
            cmdDet.CommandText = sQueryDteRes.ToString
            cmdDet.Connection = cn
            With cmdDet
                tbDteRes.Load(.ExecuteReader)
            End With


            sQueryDteRes = New StringBuilder
            ' Stacks the five tax slots with UNION ALL, each first grouped by type, code and rate.
            ' It then regroups the stack by type and code, so a code used in several slots or at
            ' several rates collapses into one total. Example: one code summing 100 in slot 1 and
            ' 50 in slot 3 for the same type gives a single row with TotMntImp 150. TasaImp is
            ' selected in the inner queries but is not carried out of the outer select.
            sQueryDteRes.AppendLine("select   TpoDoc ")
            sQueryDteRes.AppendLine("         ,TpoImp ")
            sQueryDteRes.AppendLine("         ,CodImp ")
            sQueryDteRes.AppendLine("         ,sum(TotMntImp) as TotMntImp")

            sQueryDteRes.AppendLine("From( ")
            sQueryDteRes.AppendLine("select [Tipo_Docto]                           as TpoDoc ")
            sQueryDteRes.AppendLine(",1                                            as TpoImp ")
            sQueryDteRes.AppendLine(",[Codigo_Otro_Impuesto_1]                     as CodImp")
            sQueryDteRes.AppendLine(",[Tasa_Otro_Impuesto_1]                       as TasaImp")
            sQueryDteRes.AppendLine(",sum([Monto_Otros_Impuestos_Con_Credito_1])   as TotMntImp")
            sQueryDteRes.AppendLine("from [Detalle_Compras_OI$] ")
            sQueryDteRes.AppendLine("where not [Periodo] is null")
            ' Rows with no code in a slot form their own group with an empty CodImp. The summary
            ' loop skips blank and "0" codes, so those groups add no entries.
            sQueryDteRes.AppendLine("group by [Tipo_Docto],[Codigo_Otro_Impuesto_1],[Tasa_Otro_Impuesto_1]")

            sQueryDteRes.AppendLine("union all")

            sQueryDteRes.AppendLine("select [Tipo_Docto]                           as TpoDoc ")
            sQueryDteRes.AppendLine(",1                                            as TpoImp ")
            sQueryDteRes.AppendLine(",[Codigo_Otro_Impuesto_2]                     as CodImp")
            sQueryDteRes.AppendLine(",[Tasa_Otro_Impuesto_2]                       as TasaImp")
            sQueryDteRes.AppendLine(",sum([Monto_Otros_Impuestos_Con_Credito_2])   as TotMntImp")
            sQueryDteRes.AppendLine("from [Detalle_Compras_OI$] ")
            sQueryDteRes.AppendLine("where not [Periodo] is null")
            sQueryDteRes.AppendLine("group by [Tipo_Docto],[Codigo_Otro_Impuesto_2],[Tasa_Otro_Impuesto_2]")

            sQueryDteRes.AppendLine("union all")

            sQueryDteRes.AppendLine("select [Tipo_Docto]                           as TpoDoc ")
            sQueryDteRes.AppendLine(",1                                            as TpoImp ")
            sQueryDteRes.AppendLine(",[Codigo_Otro_Impuesto_3]                     as CodImp")
            sQueryDteRes.AppendLine(",[Tasa_Otro_Impuesto_3]                       as TasaImp")
            sQueryDteRes.AppendLine(",sum([Monto_Otros_Impuestos_Con_Credito_3])   as TotMntImp")
            sQueryDteRes.AppendLine("from [Detalle_Compras_OI$] ")
            sQueryDteRes.AppendLine("where not [Periodo] is null")
            sQueryDteRes.AppendLine("group by [Tipo_Docto],[Codigo_Otro_Impuesto_3],[Tasa_Otro_Impuesto_3]")

            sQueryDteRes.AppendLine("union all")

            sQueryDteRes.AppendLine("select [Tipo_Docto]                           as TpoDoc ")
            sQueryDteRes.AppendLine(",1                                            as TpoImp ")
            sQueryDteRes.AppendLine(",[Codigo_Otro_Impuesto_4]                     as CodImp")
            sQueryDteRes.AppendLine(",[Tasa_Otro_Impuesto_4]                       as TasaImp")
            sQueryDteRes.AppendLine(",sum([Monto_Otros_Impuestos_Con_Credito_4])   as TotMntImp")
            sQueryDteRes.AppendLine("from [Detalle_Compras_OI$] ")
            sQueryDteRes.AppendLine("where not [Periodo] is null")
            sQueryDteRes.AppendLine("group by [Tipo_Docto],[Codigo_Otro_Impuesto_4],[Tasa_Otro_Impuesto_4]  ")

            sQueryDteRes.AppendLine("union all")

            sQueryDteRes.AppendLine("select [Tipo_Docto]                           as TpoDoc ")
            sQueryDteRes.AppendLine(",1                                            as TpoImp ")
            sQueryDteRes.AppendLine(",[Codigo_Otro_Impuesto_5]                     as CodImp")
            sQueryDteRes.AppendLine(",[Tasa_Otro_Impuesto_5]                       as TasaImp")
            sQueryDteRes.AppendLine(",sum([Monto_Otros_Impuestos_Con_Credito_5])   as TotMntImp")
            sQueryDteRes.AppendLine("from [Detalle_Compras_OI$] ")
            sQueryDteRes.AppendLine("where not [Periodo] is null")
            sQueryDteRes.AppendLine("group by [Tipo_Docto],[Codigo_Otro_Impuesto_5],[Tasa_Otro_Impuesto_5]  ")
            ' TpoImp appears in the outer grouping only so it can be selected; it is always 1.
            sQueryDteRes.AppendLine(") group by [TpoDoc],[CodImp], TpoImp ")

            cmdDet = New OleDbCommand
            cmdDet.CommandText = sQueryDteRes.ToString
            cmdDet.Connection = cn
            With cmdDet
                tbDetImp.Load(.ExecuteReader)
            End With
            sQueryDteRes = New StringBuilder

            ' Totals non-recoverable IVA per type and code. Rows of a type with a blank code form
            ' their own group, and the summary loop throws if such a group has a nonzero total.
            sQueryDteRes.AppendLine("select [Tipo_Docto]                         as TpoDoc ")
            sQueryDteRes.AppendLine(",1                                          as TpoImp ")
            sQueryDteRes.AppendLine(",[Codigo_IVA_No_Recuperable]                as CodIVANoRec")
            sQueryDteRes.AppendLine(",sum([Monto_IVA_no_Recuperable])            as TotMntIVANoRec")
            sQueryDteRes.AppendLine("from [Detalle_Compras_OI$] ")
            sQueryDteRes.AppendLine("where not [Periodo] is null")
            sQueryDteRes.AppendLine("group by [Tipo_Docto], [Codigo_IVA_No_Recuperable]")


            cmdDet = New OleDbCommand
            cmdDet.CommandText = sQueryDteRes.ToString
            cmdDet.Connection = cn
            With cmdDet
                tbDetIVANoRec.Load(.ExecuteReader)
            End With


            ' The whole book is built as an object graph in memory and serialized only at the end.
            ' EnvioLibro and Caratula must exist before any of their fields are set.
            Dim oLibroCV As New xsdLibroCV_v10.LibroCompraVenta


            oLibroCV.EnvioLibro = New xsdLibroCV_v10.LibroCompraVentaEnvioLibro
            oLibroCV.EnvioLibro.Caratula = New LibroCompraVentaEnvioLibroCaratula


            oLibroCV.EnvioLibro.Caratula.RutEmisorLibro = _
                                                                _RutEmisor

            ' The period comes from the first summary row only. Periodo is expected as year-month
            ' text: appending "-01" makes a first-of-month date that CDate can parse, which is
            ' then formatted back as yyyy-MM. If the sheet has no data rows, Rows(0) throws; if
            ' Periodo is in another form, CDate fails. Either way the import stops.
            Dim periodo As String = Format(CDate(tbDteRes.Rows(0).Item("Periodo") & "-01"), _
                                           "yyyy-MM")
            oLibroCV.EnvioLibro.Caratula.PeriodoTributario = _
                                                               periodo

            ' The ID joins "LCV_", the raw Periodo text and the current time down to
            ' ten-thousandths of a second. Two calls for the same period therefore get different
            ' IDs unless they fall in the same tick.
            oLibroCV.EnvioLibro.ID = _
                "LCV_" & tbDteRes.Rows(0).Item("Periodo") & "_" & _
              Format(Now, "yyyyMMddHHmmssffff")


            ' Operation, book type and submission type are fixed values and are never read from
            ' the sheet.
            oLibroCV.EnvioLibro.Caratula.TipoOperacion = _
                xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratulaTipoOperacion.COMPRA

            Dim resumen As New xsdLibroCV_v10.LibroCompraVenta
            oLibroCV.EnvioLibro.Caratula.TipoLibro = _
                xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratulaTipoLibro.MENSUAL

            oLibroCV.EnvioLibro.Caratula.TipoEnvio = _
                xsdLibroCV_v10.LibroCompraVentaEnvioLibroCaratulaTipoEnvio.TOTAL


            ' Starts ResumenPeriodo as an empty array when it is unset, so the loop below can read
            ' its Length and grow it by one entry per summary row.
            If oLibroCV.EnvioLibro.ResumenPeriodo Is Nothing Then
                oLibroCV.EnvioLibro.ResumenPeriodo = _
                 New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo() {}
            End If

            Dim nombreCampo As String = ""
            ' Each tbDteRes row appends one ResumenPeriodo entry, in query order. The index
            ' cant_facts_periodo - 1 always points at the entry just appended, and the nested
            ' loops attach IVA-no-rec and other-tax lists to that entry only.
            For Each fila As DataRow In tbDteRes.Rows

                Dim cant_facts_periodo As Integer

                cant_facts_periodo = oLibroCV.EnvioLibro.ResumenPeriodo.Length + 1

                With oLibroCV.EnvioLibro

                    Array.Resize(.ResumenPeriodo, cant_facts_periodo)
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1) = _
                        New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodo
                    ' The schema's enum members carry an "Item" prefix, so a type code of 5 is
                    ' parsed as Item5, ignoring case. A code with no matching member makes
                    ' Enum.Parse throw, which fails the whole import.
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TpoDoc = _
                        [Enum].Parse(GetType(xsdLibroCV_v10.DoctoType), "Item" & _
                                     fila.Item("TpoDoc").ToString, True)
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TpoImp = _
                        [Enum].Parse(GetType _
                        (xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesSegmentoTpoImp), _
                        "Item" & fila.Item("TpoImp").ToString, True)
                    ' XmlSerializer writes a member that has a matching ...Specified flag only
                    ' when that flag is True, so without this line TpoImp would be left out.
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TpoImpSpecified = _
                        True

                    ' These four totals are copied unconditionally and carry zeros when the sheet
                    ' has none. The optional totals below are set only when their text is neither
                    ' empty nor exactly "0".
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TotDoc = _
                        fila.Item("TotDoc")
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TotMntExe = _
                        fila.Item("TotMntExe")
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TotMntNeto = _
                        fila.Item("TotMntNeto")
                    oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TotMntIVA = _
                        fila.Item("TotMntIVA")

                    ' DBNull.Value.ToString returns an empty string, so a null SQL sum fails the
                    ' first test. A zero sum whose text is "0" fails the second, and in both cases
                    ' the field stays unassigned.
                    If fila.Item("TotMntActivoFijo").ToString _
                        <> "" And fila.Item("TotMntActivoFijo").ToString <> "0" Then
                        oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1).TotMntActivoFijo = _
                        fila.Item("TotMntActivoFijo")
                    End If

                    If fila.Item("TotMntIVAActivoFijo").ToString _
                        <> "" And fila.Item("TotMntIVAActivoFijo").ToString <> "0" Then
                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                            cant_facts_periodo - 1).TotMntIVAActivoFijo = _
                            fila.Item("TotMntIVAActivoFijo")
                    End If

                    ' Scans every IVA-no-rec total and keeps those for this summary's type. Since
                    ' TpoImp is 1 on both sides, the type alone decides. If two summary rows share
                    ' a type because they belong to different periods, each one gets the same
                    ' per-code totals appended.
                    For Each filaIVANoRec As DataRow In tbDetIVANoRec.Rows

                        If filaIVANoRec.Item("TpoDoc").ToString = fila.Item("TpoDoc").ToString _
                        And fila.Item("TpoImp").ToString = filaIVANoRec.Item("TpoImp").ToString Then

                            If filaIVANoRec.Item("TotMntIVANoRec").ToString _
                                <> "" And filaIVANoRec.Item("TotMntIVANoRec").ToString <> "0" Then

                                ' A nonzero non-recoverable total with no code aborts the import,
                                ' with a message asking for the code to be entered.
                                If filaIVANoRec.Item("CodIVANoRec").ToString = "" _
                                Or IsDBNull(filaIVANoRec.Item("CodIVANoRec")) Then

                                    Throw New Exception("Falta ingresar Código Iva No Recuperable")
                                Else


                                    ' Creates the list only when needed, so a summary without a
                                    ' qualifying code keeps TotIVANoRec as Nothing. Each
                                    ' qualifying code then appends one entry at index
                                    ' cant_iva_no_rec - 1.
                                    If oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotIVANoRec Is Nothing Then

                                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                                            cant_facts_periodo - 1).TotIVANoRec = _
                                        New LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec() {}
                                    End If

                                    Dim cant_iva_no_rec As Integer

                                    cant_iva_no_rec = _
                              oLibroCV.EnvioLibro.ResumenPeriodo(cant_facts_periodo - 1). _
                              TotIVANoRec.Length + 1

                                    With oLibroCV.EnvioLibro

                                        Array.Resize(oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotIVANoRec, _
                                            cant_iva_no_rec)

                                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotIVANoRec(cant_iva_no_rec - 1) = _
                                            New LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec

                                    End With

                                    ' TotMntIVANoRec comes from a plain SQL sum with no null
                                    ' coercion. It has already been checked to be neither empty
                                    ' nor "0", so it holds a value here.
                                    oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotIVANoRec( _
                                        cant_iva_no_rec - 1).TotMntIVANoRec = _
                                    filaIVANoRec.Item("TotMntIVANoRec")

                                    ' The code uses the same "Item" prefix rule as the document
                                    ' type, so code n becomes Itemn; an unknown code throws.
                                    oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotIVANoRec( _
                                        cant_iva_no_rec - 1).CodIVANoRec = _
                                    [Enum].Parse( _
                                    GetType _
                                    (xsdLibroCV_v10. _
                                     LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec), _
                                    "Item" & filaIVANoRec.Item("CodIVANoRec").ToString, True)
                                End If

                            End If


                        End If
                    Next
                    ' Common-use IVA is a single total per summary and, unlike the IVA-no-rec
                    ' list, is copied only when nonzero.
                    If Not fila.Item("TotIVAUsoComun").ToString _
                        = "" And Not fila.Item("TotIVAUsoComun").ToString = "0" Then


                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                            cant_facts_periodo - 1).TotIVAUsoComun = _
                        fila.Item("TotIVAUsoComun")

                    End If


                    ' Each other-tax total for this type appends one TotOtrosImp entry. Codes that
                    ' are blank once spaces are removed, or that are "0", are skipped, so the
                    ' empty-code groups from the union never appear.
                    For Each filaDetImp As DataRow In tbDetImp.Rows


                        If filaDetImp.Item("TpoDoc").ToString = fila.Item("TpoDoc").ToString _
                        And fila.Item("TpoImp").ToString = filaDetImp.Item("TpoImp").ToString Then

                            If Not filaDetImp.Item("CodImp").ToString _
                                    .Replace(" ", "") = "" And Not _
                                filaDetImp.Item("CodImp").ToString = "0" Then

                                If filaDetImp.Item("CodImp") Is Nothing Then
                                    Throw New Exception("Falta ingresar Código Otros Impuestos")
                                Else

                                    If oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotOtrosImp Is Nothing Then

                                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotOtrosImp = _
                                    New LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp() {}
                                    End If

                                    Dim cant_oimp As Integer
                                    cant_oimp = _
                                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotOtrosImp.Length + 1

                                    With oLibroCV.EnvioLibro

                                        Array.Resize(oLibroCV.EnvioLibro. _
                                        ResumenPeriodo(cant_facts_periodo - 1).TotOtrosImp, _
                                            cant_oimp)

                                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                                            cant_facts_periodo - 1).TotOtrosImp( _
                                            cant_oimp - 1) = _
                                        New xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotOtrosImp

                                    End With

                                    ' CodImp is parsed as ImptoType with the "Item" prefix. The
                                    ' slot rate is not stored at summary level, only the code and
                                    ' the amount.
                                    oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotOtrosImp(cant_oimp - 1). _
                                        CodImp = _
                                    [Enum].Parse( _
                                    GetType(xsdLibroCV_v10.ImptoType), _
                                    "Item" & filaDetImp.Item("CodImp").ToString, True)

                                    ' A slot whose amounts are all empty sums to null in SQL and
                                    ' arrives as DBNull. In that case the amount is written as 0
                                    ' instead of failing the conversion.
                                    oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        cant_facts_periodo - 1).TotOtrosImp(cant_oimp - 1). _
                                        TotMntImp = _
                                    If(IsDBNull(filaDetImp.Item("TotMntImp")), 0, filaDetImp.Item("TotMntImp"))

                                End If

                            End If

                        End If


                    Next

                    ' The remaining optional totals follow the same rule: each is assigned only
                    ' when its SQL sum's text is neither empty nor "0".
                    If Not fila.Item("TotImpSinCredito").ToString _
                        = "" And Not fila.Item("TotImpSinCredito").ToString = "0" Then


                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                            cant_facts_periodo - 1).TotImpSinCredito = _
                        fila.Item("TotImpSinCredito")

                    End If


                    ' TotMntTotal is always copied, like the four leading totals, and is 0 when
                    ' the sheet has no totals.
                    oLibroCV.EnvioLibro.ResumenPeriodo( _
                                cant_facts_periodo - 1).TotMntTotal = _
                        fila.Item("TotMntTotal")


                    If Not fila.Item("TotIVANoRetenido").ToString _
                            = "" And Not fila.Item("TotIVANoRetenido").ToString = "0" Then

                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                            cant_facts_periodo - 1).TotIVANoRetenido = _
                        fila.Item("TotIVANoRetenido")
                    End If

                    If Not fila.Item("TotTabPuros").ToString = "" And _
                        Not fila.Item("TotTabPuros").ToString = "0" Then


                        oLibroCV.EnvioLibro.ResumenPeriodo(
                            cant_facts_periodo - 1).TotTabPuros =
                        fila.Item("TotTabPuros")

                    End If

                    If Not fila.Item("TotTabCigarrillos").ToString = "" And _
                        Not fila.Item("TotTabCigarrillos").ToString = "0" Then


                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                            cant_facts_periodo - 1).TotTabCigarrillos = _
                        fila.Item("TotTabCigarrillos")

                    End If


                    If Not fila.Item("TotTabElaborado").ToString = "" And _
                        Not fila.Item("TotTabElaborado").ToString = "0" Then


                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                            cant_facts_periodo - 1).TotTabElaborado = _
                        fila.Item("TotTabElaborado")

                    End If


                    If Not fila.Item("TotImpVehiculo").ToString = "" And _
                        Not fila.Item("TotImpVehiculo").ToString = "0" Then


                        oLibroCV.EnvioLibro.ResumenPeriodo( _
                            cant_facts_periodo - 1).TotImpVehiculo = _
                        fila.Item("TotImpVehiculo")

                    End If

                End With


            Next


            ' Detail entries are appended one per tbDet row. This runs after every summary exists,
            ' because each detail row increments counters on those summaries.
            If oLibroCV.EnvioLibro.Detalle Is Nothing Then
                oLibroCV.EnvioLibro.Detalle = _
                   New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalle() {}
            End If

            ' cant_facts - 1 indexes the entry appended for this row throughout the iteration. The
            ' With block lets the ".Detalle" references further down reach the same array.
            For Each fila As DataRow In tbDet.Rows


                Dim cant_facts As Integer
                cant_facts = oLibroCV.EnvioLibro.Detalle.Length + 1

                With oLibroCV.EnvioLibro

                    Array.Resize(.Detalle, cant_facts)
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1) = _
                        New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalle
                    ' The document type is parsed the same way as in the summary, and an unknown
                    ' code stops the import.
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).TpoDoc = _
                        [Enum].Parse(GetType(xsdLibroCV_v10.DoctoType), _
                    "Item" & fila.Item("Tipo_Docto").ToString, True)


                    ' Folio, date and IVA rate are raw cell values, converted implicitly to the
                    ' target types, so a non-date Fecha_Emision fails here. The Specified flags
                    ' below make the serializer write FchDoc and TasaImp.
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).NroDoc = _
                        fila.Item("Folio_Docto")
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).FchDoc = _
                        fila.Item("Fecha_Emision")
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).FchDocSpecified = True
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).TasaImp = _
                        fila.Item("Tasa_IVA")
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).TasaImpSpecified = True


                    ' The internal number and branch code are raw columns; DBNull, empty text and
                    ' "0" all leave the field unset.
                    If Not fila.Item("Nro_Interno").ToString = "" And _
                        Not fila.Item("Nro_Interno").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).NumInt = _
                            fila.Item("Nro_Interno")
                    End If

                    ' Sets FchDoc a second time from the same cell, giving the same value as the
                    ' earlier assignment.
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).FchDoc = _
                    fila.Item("Fecha_Emision")


                    If Not fila.Item("Codigo_Sucursal").ToString = "" And _
                        Not fila.Item("Codigo_Sucursal").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).CdgSIISucur = _
                        fila.Item("Codigo_Sucursal")

                    End If


                    ' The RUT text is trimmed, assigned to Rut_Con_Formato on the class's _RUT
                    ' member, and Rut_Con_Guion is then read. _RUT is shared and overwritten on
                    ' every row, so this set must come before the read in the same iteration.
                    _RUT.Rut_Con_Formato = Trim(RTrim(fila.Item("RUT_Emisor")))
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).RUTDoc = _
                    _RUT.Rut_Con_Guion

                    ' Mid keeps at most the first 40 characters, so a 55-character name is cut to
                    ' 40. An empty or null name leaves RznSoc unset.
                    If Not fila.Item("Nombre_Emisor").ToString = "" Then
                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).RznSoc = _
                            Mid(fila.Item("Nombre_Emisor"), 1, 40)
                    End If


                    ' A nonzero exempt amount fills MntExe and adds one exempt operation to every
                    ' summary entry of the same type.
                    If Not fila.Item("Monto_Exento").ToString = "" And _
                        Not fila.Item("Monto_Exento").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).MntExe = _
                            Convert.ToDecimal(fila.Item("Monto_Exento"))

                        For resumen_cant As Integer = 0 To _
                            oLibroCV.EnvioLibro.ResumenPeriodo.Length - 1


                            ' Recovers the summary's numeric type by removing "Item" from its enum
                            ' name and applying Val, so Item5 gives 5, then compares that with the
                            ' raw Tipo_Docto cell.
                            If fila.Item("Tipo_Docto") = Val(oLibroCV.EnvioLibro. _
                                ResumenPeriodo(resumen_cant).TpoDoc.ToString.Replace("Item", "")) Then


                                ' The counter starts at 1 while it is still Nothing and rises by
                                ' one on each later match, so three exempt documents of one type
                                ' leave TotOpExe at 3.
                                If oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                    TotOpExe = Nothing Then

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotOpExe = 1
                                Else

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotOpExe = oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        resumen_cant).TotOpExe + 1
                                End If


                            End If

                        Next
                    End If

                    ' The net amount is stored on the document but does not increment any summary
                    ' counter.
                    If Not fila.Item("Monto_Afecto").ToString = "" And _
                           Not fila.Item("Monto_Afecto").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).MntNeto = _
                        Convert.ToDecimal(fila.Item("Monto_Afecto"))

                    End If

                    ' A nonzero IVA amount fills MntIVA and increments TotOpIVARec on matching
                    ' summaries, following the same start-at-1 rule as the exempt counter.
                    If Not fila.Item("Monto_IVA").ToString = "" And _
                        Not fila.Item("Monto_IVA").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).MntIVA = _
                        Convert.ToDecimal(fila.Item("Monto_IVA"))
                        For resumen_cant As Integer = 0 To _
                            oLibroCV.EnvioLibro.ResumenPeriodo.Length - 1


                            If fila.Item("Tipo_Docto") = Val(oLibroCV.EnvioLibro. _
                                ResumenPeriodo(resumen_cant).TpoDoc.ToString.Replace("Item", "")) Then


                                If oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                    TotOpIVARec = Nothing Then

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotOpIVARec = 1
                                Else

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotOpIVARec = oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        resumen_cant).TotOpIVARec + 1
                                End If


                            End If

                        Next
                    End If


                    ' Fixed-asset amounts also increment TotOpActivoFijo on matching summaries.
                    ' The fixed-asset IVA below is stored on the document without a counter.
                    If Not fila.Item("Monto_Activo_Fijo").ToString = "" And _
                        Not fila.Item("Monto_Activo_Fijo").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).MntActivoFijo = _
                        Convert.ToDecimal(fila.Item("Monto_Activo_Fijo"))

                        For resumen_cant As Integer = 0 To _
                             oLibroCV.EnvioLibro.ResumenPeriodo.Length - 1

                            If fila.Item("Tipo_Docto") = Val( _
                                oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                TpoDoc.ToString.Replace("Item", "")) Then

                                If oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotOpActivoFijo _
                                    = Nothing Then

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                    TotOpActivoFijo = 1

                                Else
                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                    TotOpActivoFijo = oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotOpActivoFijo + 1

                                End If


                            End If

                        Next

                    End If

                    If Not fila.Item("Monto_IVA_Activo_Fijo").ToString = "" _
                        And Not fila.Item("Monto_IVA_Activo_Fijo").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).MntIVAActivoFijo = _
                         Convert.ToDecimal(fila.Item("Monto_IVA_Activo_Fijo"))

                    End If

                    ' A detail row holds at most one non-recoverable IVA entry, in element 0. Each
                    ' such row also adds one to TotOpIVANoRec in the TotIVANoRec entry with the
                    ' same code (or the first entry if none matches) of every summary of the same
                    ' type. A first entry is created if the summary has none yet.
                    If Not fila.Item("Codigo_IVA_No_Recuperable").ToString = "" And _
                        Not fila.Item("Codigo_IVA_No_Recuperable").ToString = "0" Then
                        ' ReDim allocates two elements (upper bound 1), and Array.Resize then
                        ' trims the array to exactly one element, which index 0 fills.
                        ReDim oLibroCV.EnvioLibro.Detalle(cant_facts - 1).IVANoRec(1)

                        Array.Resize(oLibroCV.EnvioLibro.Detalle(cant_facts - 1). _
                            IVANoRec, 1)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).IVANoRec(0) = New _
                            xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleIVANoRec
                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).IVANoRec(0).CodIVANoRec = _
                                    [Enum].Parse( _
                                    GetType _
                                    (xsdLibroCV_v10. _
                                     LibroCompraVentaEnvioLibroTotalesSegmentoTotIVANoRecCodIVANoRec), _
                                                 "Item" & fila.Item("Codigo_IVA_No_Recuperable").ToString, True)

                        ' Monto_IVA_no_Recuperable is null-coerced in the detail query, so a code
                        ' with no amount gives MntIVANoRec 0 instead of an error.
                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).IVANoRec(0).MntIVANoRec = _
                                    Convert.ToDecimal(fila.Item("Monto_IVA_no_Recuperable"))

                        For resumen_cant As Integer = 0 To _
                        oLibroCV.EnvioLibro.ResumenPeriodo.Length - 1

                            If fila.Item("Tipo_Docto") = Val(oLibroCV.EnvioLibro. _
                                ResumenPeriodo(resumen_cant).TpoDoc.ToString.Replace("Item", "")) Then

                                If oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotIVANoRec _
                                    Is Nothing Then

                                    ' Uses the same two-then-one allocation as the detail. A
                                    ' summary reaching here without totals gets one new entry
                                    ' whose CodIVANoRec is left unassigned, and the counter below
                                    ' is then applied to that entry.
                                    ReDim oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotIVANoRec(1)
                                    Array.Resize(oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotIVANoRec, 1)

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotIVANoRec(0) = New _
                                        xsdLibroCV_v10.LibroCompraVentaEnvioLibroTotalesPeriodoTotIVANoRec

                                End If

                                Dim idx_iva_no_rec As Integer = 0
                                For k As Integer = 0 To _
                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotIVANoRec.Length - 1
                                    If oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotIVANoRec(k). _
                                        CodIVANoRec.ToString = oLibroCV.EnvioLibro.Detalle(cant_facts - 1). _
                                        IVANoRec(0).CodIVANoRec.ToString Then
                                        idx_iva_no_rec = k
                                        Exit For
                                    End If
                                Next

                                If oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotIVANoRec(idx_iva_no_rec). _
                                    TotOpIVANoRec = Nothing Then

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotIVANoRec(idx_iva_no_rec). _
                                        TotOpIVANoRec = 1
                                Else

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant).TotIVANoRec( _
                                        idx_iva_no_rec).TotOpIVANoRec = oLibroCV.EnvioLibro.ResumenPeriodo( _
                                        resumen_cant).TotIVANoRec(idx_iva_no_rec).TotOpIVANoRec + 1
                                End If


                            End If

                        Next
                    End If

                    ' Common-use IVA is copied as the raw cell value and increments
                    ' TotOpIVAUsoComun on every summary of the same type.
                    If Not fila.Item("IVA_Uso_Comun").ToString = "" And _
                        Not fila.Item("IVA_Uso_Comun").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).IVAUsoComun = fila.Item("IVA_Uso_Comun")

                        For resumen_cant As Integer = 0 To _
                             oLibroCV.EnvioLibro.ResumenPeriodo.Length - 1

                            If fila.Item("Tipo_Docto") = Val( _
                                oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                TpoDoc.ToString.Replace("Item", "")) Then

                                If oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                    TotOpIVAUsoComun = Nothing Then

                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                    TotOpIVAUsoComun = 1
                                Else
                                    oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                        TotOpIVAUsoComun = oLibroCV.EnvioLibro.ResumenPeriodo(resumen_cant). _
                                            TotOpIVAUsoComun + 1
                                End If
                            End If
                        Next


                    End If

                    ' OtrosImp starts as an empty array so the five slot blocks can each append to
                    ' it. A row with no codes keeps a zero-length array.
                    If .Detalle(cant_facts - 1).OtrosImp Is Nothing Then
                        .Detalle(cant_facts - 1).OtrosImp = _
                            New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp() {}
                    End If

                    ' Each slot is appended in slot order when its code, with spaces removed, is
                    ' neither blank nor "0". Example: codes only in slots 1 and 4 give OtrosImp
                    ' length 2, with slot 1 at index 0 and slot 4 at index 1.
                    If Not fila.Item("Codigo_Otro_Impuesto_1").ToString.Replace(" ", "") = "" And _
                        Not fila.Item("Codigo_Otro_Impuesto_1").ToString = "0" Then

                        Dim cant_codigos_oimp As Integer
                        cant_codigos_oimp = .Detalle(cant_facts - 1).OtrosImp.Length + 1

                        Array.Resize(.Detalle(cant_facts - 1).OtrosImp, _
                        cant_codigos_oimp)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp(cant_codigos_oimp - 1) = _
                            New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).CodImp = _
                        [Enum].Parse( _
                        GetType(xsdLibroCV_v10.ImptoType), _
                        "Item" & fila.Item("Codigo_Otro_Impuesto_1").ToString, True)

                        ' The slot rate is a raw column, so a filled code needs a rate that
                        ' converts to the target type; a DBNull rate fails the conversion.
                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).TasaImp = _
                        fila.Item("Tasa_Otro_Impuesto_1")

                        ' The amount is null-coerced in SQL, so a filled code with an empty amount
                        ' is written as 0.
                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            MntImp = _
                        Convert.ToDecimal(fila.Item("Monto_Otros_Impuestos_Con_Credito_1"))

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            TasaImpSpecified = True


                    End If

                    ' Slot 2 follows the slot 1 rules; its entry lands after any slot 1 entry.
                    If Not fila.Item("Codigo_Otro_Impuesto_2").ToString.Replace(" ", "") = "" And _
                        Not fila.Item("Codigo_Otro_Impuesto_2").ToString = "0" Then

                        Dim cant_codigos_oimp As Integer
                        cant_codigos_oimp = .Detalle(cant_facts - 1).OtrosImp.Length + 1

                        Array.Resize(.Detalle(cant_facts - 1).OtrosImp, _
                        cant_codigos_oimp)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp(cant_codigos_oimp - 1) = _
                            New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).CodImp = _
                        [Enum].Parse( _
                        GetType(xsdLibroCV_v10.ImptoType), _
                        "Item" & fila.Item("Codigo_Otro_Impuesto_2").ToString, True)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).TasaImp = _
                        fila.Item("Tasa_Otro_Impuesto_2")

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            MntImp = _
                        Convert.ToDecimal(fila.Item("Monto_Otros_Impuestos_Con_Credito_2"))

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            TasaImpSpecified = True


                    End If


                    ' Slot 3 follows the same rules, appending after any entries from slots 1 and
                    ' 2.
                    If Not fila.Item("Codigo_Otro_Impuesto_3").ToString.Replace(" ", "") = "" And _
                       Not fila.Item("Codigo_Otro_Impuesto_3").ToString = "0" Then

                        Dim cant_codigos_oimp As Integer
                        cant_codigos_oimp = .Detalle(cant_facts - 1).OtrosImp.Length + 1

                        Array.Resize(.Detalle(cant_facts - 1).OtrosImp, _
                        cant_codigos_oimp)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp(cant_codigos_oimp - 1) = _
                            New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).CodImp = _
                        [Enum].Parse( _
                        GetType(xsdLibroCV_v10.ImptoType), _
                        "Item" & fila.Item("Codigo_Otro_Impuesto_3").ToString, True)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).TasaImp = _
                        fila.Item("Tasa_Otro_Impuesto_3")

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            MntImp = _
                        Convert.ToDecimal(fila.Item("Monto_Otros_Impuestos_Con_Credito_3"))

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            TasaImpSpecified = True


                    End If

                    ' Slot 4 follows the same rules, appending after any earlier slot entries.
                    If Not fila.Item("Codigo_Otro_Impuesto_4").ToString.Replace(" ", "") = "" And _
                       Not fila.Item("Codigo_Otro_Impuesto_4").ToString = "0" Then

                        Dim cant_codigos_oimp As Integer
                        cant_codigos_oimp = .Detalle(cant_facts - 1).OtrosImp.Length + 1

                        Array.Resize(.Detalle(cant_facts - 1).OtrosImp, _
                        cant_codigos_oimp)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp(cant_codigos_oimp - 1) = _
                            New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).CodImp = _
                        [Enum].Parse( _
                        GetType(xsdLibroCV_v10.ImptoType), _
                        "Item" & fila.Item("Codigo_Otro_Impuesto_4").ToString, True)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).TasaImp = _
                        fila.Item("Tasa_Otro_Impuesto_4")

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            MntImp = _
                        Convert.ToDecimal(fila.Item("Monto_Otros_Impuestos_Con_Credito_4"))

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            TasaImpSpecified = True


                    End If

                    ' Slot 5 follows the same rules, so a row with all five codes ends with
                    ' OtrosImp of length 5.
                    If Not fila.Item("Codigo_Otro_Impuesto_5").ToString.Replace(" ", "") = "" And _
                           Not fila.Item("Codigo_Otro_Impuesto_5").ToString = "0" Then

                        Dim cant_codigos_oimp As Integer
                        cant_codigos_oimp = .Detalle(cant_facts - 1).OtrosImp.Length + 1

                        Array.Resize(.Detalle(cant_facts - 1).OtrosImp, _
                        cant_codigos_oimp)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp(cant_codigos_oimp - 1) = _
                            New xsdLibroCV_v10.LibroCompraVentaEnvioLibroDetalleOtrosImp

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).CodImp = _
                        [Enum].Parse( _
                        GetType(xsdLibroCV_v10.ImptoType), _
                        "Item" & fila.Item("Codigo_Otro_Impuesto_5").ToString, True)

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1).TasaImp = _
                        fila.Item("Tasa_Otro_Impuesto_5")

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            MntImp = _
                        Convert.ToDecimal(fila.Item("Monto_Otros_Impuestos_Con_Credito_5"))

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).OtrosImp( _
                            cant_codigos_oimp - 1). _
                            TasaImpSpecified = True


                    End If

                    ' Tax-without-credit and the tobacco and vehicle amounts below are stored per
                    ' document only; the summary carries their SQL totals and no operation
                    ' counters.
                    If Not fila.Item("Monto_Otros_Impuestos_Sin_Credito").ToString = "" And _
                        Not fila.Item("Monto_Otros_Impuestos_Sin_Credito").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).MntSinCred = _
                        Convert.ToDecimal(fila.Item("Monto_Otros_Impuestos_Sin_Credito"))

                    End If

                    ' Monto_Total is always written, as 0 when the cell was empty, matching the
                    ' unconditional TotMntTotal in the summary.
                    oLibroCV.EnvioLibro.Detalle(cant_facts - 1).MntTotal = _
                    Convert.ToDecimal(fila.Item("Monto_Total"))

                    If Not fila.Item("IVA_No_Retenido").ToString = "" And _
                        Not fila.Item("IVA_No_Retenido").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).IVANoRetenido = _
                        Convert.ToDecimal(fila.Item("IVA_No_Retenido"))

                    End If

                    If Not fila.Item("Tabacos_Puros").ToString = "" And _
                        Not fila.Item("Tabacos_Puros").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).TabPuros = _
                        Convert.ToDecimal(fila.Item("Tabacos_Puros"))

                    End If

                    If Not fila.Item("Tabacos_Cigarrillos").ToString = "" And _
                        Not fila.Item("Tabacos_Cigarrillos").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).TabCigarrillos = _
                        Convert.ToDecimal(fila.Item("Tabacos_Cigarrillos"))

                    End If

                    If Not fila.Item("Tabacos_Elaborados").ToString = "" And _
                        Not fila.Item("Tabacos_Elaborados").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).TabElaborado = _
                        Convert.ToDecimal(fila.Item("Tabacos_Elaborados"))

                    End If

                    If Not fila.Item("Impuestos_Automoviles").ToString = "" And _
                        Not fila.Item("Impuestos_Automoviles").ToString = "0" Then

                        oLibroCV.EnvioLibro.Detalle(cant_facts - 1).ImpVehiculo = _
                        Convert.ToDecimal(fila.Item("Impuestos_Automoviles"))

                    End If



                End With


            Next

            Dim xmlLibroCV As New XmlDocument

            ' The Serializar helper, typed to LibroCompraVenta, turns the finished object graph
            ' into the text this method returns.
            Dim strSerialize As String = _
                Serializar.SerializeObjeto(Of xsdLibroCV_v10.LibroCompraVenta)(oLibroCV)

            sRet = strSerialize


        Catch ex As Exception
            ' Any exception, including the deliberate ones for missing codes, is replaced by a new
            ' Exception with the same message, so callers receive the text but not the original
            ' exception type or stack.
            Throw New Exception(ex.Message)

        End Try


        Return sRet
    End Function


#End Region


End Class
