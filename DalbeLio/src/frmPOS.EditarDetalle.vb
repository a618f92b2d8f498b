' Handles the end of a cell edit in the sale detail grid dgvDetalle. When the product cell (column
' 0) is edited, the typed text is split into a product id and a quantity, and the product is
' looked up through _clsProducto against the client's price list. The line is then filled with
' price, net price, discount, tax code and two tax factors. Those factors come from the product's
' tax row or, for a few tax codes, from dated factor and UTM rows that must cover today. Edits to
' the quantity, price, net or discount cells are checked as numbers instead. Each path ends by
' recomputing totals with the routine chosen by the text of lblTipoDocto, and errors are shown in
' a message box.
Imports syroBex.syroBex
Imports clsValviria.clsValidacion
Imports clsFactura.clsFactura
Imports xsdenvioBOLETA_V11
Imports xsdDTE_V10
Imports clsSII.clsSII.clsSII
Imports Utils
Imports XMLSet
Imports clsPDF.clsPDF
Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

#Region "PosOnline: Eventos de la Grilla"
    ''' <summary>
    ''' Every failure is raised as an exception and handled by the outer Catch, which recomputes
    ''' totals, shows the message and moves focus. The edited cell is read through
    ''' CurrentCellAddress rather than e, which assumes the current cell is still the one that ended
    ''' editing.
    ''' </summary>
    Private Sub dgvDetalle_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetalle.CellEndEdit
        Try
            ' Only the product column triggers a lookup. Other columns go straight to the numeric
            ' check further down.
            If e.ColumnIndex = 0 Then
                Dim columna As Integer = e.ColumnIndex
                Dim idProducto As String = ""
                Dim codigo As String = ""
                Dim cantidad As String = ""
                Dim codUnidMedida As String = ""
                Dim precio, descto, impto, montoLinea, neto, factorBase, precioOrg, factorVariable As Decimal
                Dim ProductoAfecto As Boolean = False
                Dim descripcionLarga As String = ""
                precioOrg = Nothing
                ' An entry such as "3#1050" gives cantidad "3" and idProducto "1050". Text after a
                ' second "#" is ignored.
                If InStr(CType(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value, String), "#") > 0 Then
                    idProducto = dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Split("#")(1)
                    cantidad = dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Split("#")(0)
                Else
                    ' A scale code is read only when CodigoBalanza is above zero and the entry is
                    ' exactly 13 characters. The first two characters are compared with
                    ' CodigoBalanza.
                    If _dtoEmpresa.CodigoBalanza > 0 And dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Length = 13 Then
                        If dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Substring(0, 2) = _dtoEmpresa.CodigoBalanza Then
                            ' The product id is the five characters starting at index 2.
                            idProducto = CType(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Substring(2, 5), String)
                            ' When the second character of that id is 1, the next five digits are
                            ' a weight in thousandths. Otherwise they are a unit count.
                            If idProducto.Substring(1, 1) = 1 Then
                                ' With CodigoBalanza 20 and entry "2001001012505", the id is
                                ' "01001" and its second character is "1". Characters 7 to 11 are
                                ' "01250", which gives 1250 / 1000 = 1.25. The final character is
                                ' not read.
                                cantidad = CType((dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Substring(7, 5) / 1000), String)
                            Else
                                ' A count of zero becomes quantity 1. Any other count is kept as
                                ' its digit text, e.g. "00003".
                                If dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Substring(7, 5) = 0 Then
                                    cantidad = 1
                                Else
                                    cantidad = dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value.ToString().Substring(7, 5)
                                End If
                            End If
                        Else
                            ' A 13-character entry whose prefix does not match is taken whole as
                            ' the id, with quantity 1.
                            columna = 0
                            idProducto = CType(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value, String)
                            cantidad = 1
                        End If
                    Else
                        ' Any other entry is taken whole as the id, with quantity 1.
                        columna = 0
                        idProducto = CType(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value, String)
                        cantidad = 1
                    End If

                End If

                ' The lookup uses the client's price list clt_IDLPrecio. The code below reads
                ' dsProducto as table 0 for the product, 1 for its price-list line, 2 for its tax,
                ' 3 for dated factors and 4 for dated UTM values.
                _clsProducto.IDLPrecio = CType(clt_IDLPrecio, String)
                _clsProducto.IdProducto = CType(idProducto, String)
                _clsProducto.Buscar()
                If _clsProducto.Existe Then
                    codigo = _clsProducto.dsProducto.Tables(0).Rows(0).Item("PROD_DESCRIPCION").ToString()
                    descripcionLarga = _clsProducto.dsProducto.Tables(0).Rows(0).Item("PROD_DESCRIPCION_LARGA").ToString()
                    ' PROD_AFECTO_IMPTO is read as text and converted to Boolean. This value goes
                    ' to column 8.
                    ProductoAfecto = CType(_clsProducto.dsProducto.Tables(0).Rows(0).Item("PROD_AFECTO_IMPTO").ToString(), Boolean)

                    ' A product that exists but has no line in this price list is rejected. The
                    ' cell is cleared, the row is removed and the error is raised.
                    If _clsProducto.dsProducto.Tables(1).Rows.Count = 0 Then
                        dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value = ""
                        ' The last row is never removed, because that is the row where the next
                        ' code is typed. Only its cell is cleared.
                        If dgvDetalle.CurrentCellAddress.Y < dgvDetalle.Rows.Count - 1 Then
                            dgvDetalle.Rows.Remove(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y))
                        End If
                        edicion = True
                        Throw New Exception("Producto no Tiene asociada una lista de precios para este cliente.")
                    Else
                        ' Both "." and "," are replaced by _SepDecimal before conversion, so "2.5"
                        ' and "2,5" read the same for a value with a single separator.
                        precio = CType(_clsProducto.dsProducto.Tables(1).Rows(0).Item("LPDE_PRECIO_VENTA").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                        neto = CType(_clsProducto.dsProducto.Tables(1).Rows(0).Item("LPDE_PRECIO_VENTA_NETO").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                        ' Formatting with "#,##0" and converting back rounds the discount
                        ' percentage to a whole number. For example, 12.6 becomes 13.
                        descto = CType(Format(CType(_clsProducto.dsProducto.Tables(1).Rows(0).Item("LPDE_PORC_DESCTO").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal), "#,##0"), Decimal)
                        codUnidMedida = _clsProducto.dsProducto.Tables(0).Rows(0).Item("UNIM_ABREVIACION").ToString()
                        ' With no tax row, impto, factorBase and factorVariable keep their default
                        ' of zero.
                        If _clsProducto.dsProducto.Tables(2).Rows.Count > 0 Then
                            impto = Val(_clsProducto.dsProducto.Tables(2).Rows(0).Item("TIMP_ID_CODIGO").ToString())
                            Select Case Val(impto.ToString())
                                ' Code 28 requires both date windows, factor (table 3) and UTM
                                ' (table 4), to include the current moment. If either table has no
                                ' row, the access fails inside the Try, which also leads to the
                                ' combined message.
                                Case Is = 28
                                    Try
                                        If Not (CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO")) <= Date.Now And _
                                            CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                        End If
                                        If Not (CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO")) <= Date.Now And _
                                           CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                        End If
                                    Catch ex As Exception
                                        ' The Catch removes the current row, unless it is the last
                                        ' one, and replaces any inner message with one combined
                                        ' message. The two specific messages above are never shown.
                                        If dgvDetalle.CurrentCellAddress.Y < dgvDetalle.Rows.Count - 1 Then dgvDetalle.Rows.Remove(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y))
                                        Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                    End Try

                                    ' The grl_UTM field is overwritten on every lookup that takes
                                    ' one of these codes. This code reads the diesel factor pair.
                                    grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))
                                    factorBase = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_DIESEL").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                    factorVariable = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_DIESEL").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                ' Code 35 runs the same date checks and reads the _93 factor pair.
                                Case Is = 35
                                    Try
                                        If Not (CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO")) <= Date.Now And _
                                            CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                        End If
                                        If Not (CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO")) <= Date.Now And _
                                           CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                        End If
                                    Catch ex As Exception
                                        If dgvDetalle.CurrentCellAddress.Y < dgvDetalle.Rows.Count - 1 Then dgvDetalle.Rows.Remove(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y))
                                        Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                    End Try

                                    grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))
                                    factorBase = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_93").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                    factorVariable = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_93").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                ' Code 350 runs the same date checks and reads the _97 factor
                                ' pair.
                                Case Is = 350
                                    Try
                                        If Not (CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO")) <= Date.Now And _
                                            CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                        End If
                                        If Not (CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO")) <= Date.Now And _
                                           CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                        End If
                                    Catch ex As Exception
                                        If dgvDetalle.CurrentCellAddress.Y < dgvDetalle.Rows.Count - 1 Then dgvDetalle.Rows.Remove(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y))
                                        Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                    End Try

                                    grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))
                                    factorBase = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_97").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                    factorVariable = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_97").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                ' Code 51 runs the same date checks and reads the compressed-gas
                                ' factor pair.
                                Case Is = 51
                                    Try
                                        If Not (CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO")) <= Date.Now And _
                                            CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                        End If
                                        If Not (CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO")) <= Date.Now And _
                                           CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                        End If
                                    Catch ex As Exception
                                        If dgvDetalle.CurrentCellAddress.Y < dgvDetalle.Rows.Count - 1 Then dgvDetalle.Rows.Remove(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y))
                                        Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                    End Try

                                    grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))
                                    factorBase = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_GAS_COMPRIMIDO").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                    factorVariable = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_GAS_COMPRIMIDO").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                ' Code 52 runs the same date checks and reads the GAS_PETROLEO
                                ' factor pair.
                                Case Is = 52
                                    Try
                                        If Not (CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO")) <= Date.Now And _
                                            CDate(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                        End If
                                        If Not (CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO")) <= Date.Now And _
                                           CDate(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO")) >= Date.Now()) Then
                                            Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                        End If
                                    Catch ex As Exception
                                        If dgvDetalle.CurrentCellAddress.Y < dgvDetalle.Rows.Count - 1 Then dgvDetalle.Rows.Remove(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y))
                                        Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                    End Try

                                    grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))
                                    factorBase = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_GAS_PETROLEO").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                    factorVariable = CType(_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_GAS_PETROLEO").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                ' Every other tax code uses its TIMP_PORCENTAJE as factorBase,
                                ' with a variable factor of zero, and needs no dated rows.
                                Case Else
                                    factorBase = CType(_clsProducto.dsProducto.Tables(2).Rows(0).Item("TIMP_PORCENTAJE").ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal), Decimal)
                                    factorVariable = CType(0, Decimal)
                            End Select

                        End If
                        ' The line amount is price times quantity, with the quantity text
                        ' converted implicitly. For example, 1500 × 2 = 3000. The discount is not
                        ' applied here, and TotalLinea is run on the row afterwards.
                        montoLinea = CType(precio * cantidad, Decimal)
                        montoLinea = CType(precio * cantidad, Decimal)
                        ' A code typed in the last row is added as a new row. A code typed in any
                        ' other row replaces that row's contents in place.
                        If dgvDetalle.Rows.Count - 1 = dgvDetalle.CurrentCellAddress.Y Then
                            edicion = True
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value = ""
                            ' Values are passed in column order: 0 id, 1 description, 2 quantity,
                            ' 3 unit, 4 price, 5 net, 6 discount, 7 amount, 8 taxable flag, 9
                            ' blank, 10 tax code, 11 and 12 factors, 13 to 17 zeros, 18 long
                            ' description. The in-place branch writes the same positions.
                            dgvDetalle.Rows.Add(idProducto, codigo, cantidad, codUnidMedida, precio, neto, descto, montoLinea, ProductoAfecto, "", impto, factorBase, factorVariable, 0, 0, 0, 0, 0, descripcionLarga)
                            ' The line total is computed for index RowCount - 2, the row just
                            ' above the last one, where the added row is expected to sit.
                            TotalLinea(dgvDetalle.RowCount - 2)
                            ' The totals routine is chosen by whether the document label contains
                            ' "FACTURA ELECTRÓNICA". Every later recalculation repeats this test.
                            If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                                Calcular_totalesDTE()
                            Else
                                Calcular_Totales()
                            End If
                        Else
                            ' Replacing an existing row leaves cells 13 to 17 as they were,
                            ' whereas an added row gets zeros there.
                            edicion = True
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(0).Value = idProducto
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(1).Value = codigo
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(2).Value = cantidad.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(3).Value = codUnidMedida
                            If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                                ' The price is displayed with "N" plus the invoice decimals. For
                                ' example, DecimalPrecioFac 2 gives "N2", so 1234.5 shows as
                                ' 1,234.50 under a culture with comma grouping.
                                dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(4).Value = Format(Convert.ToDecimal(precio.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)), "N" & _dtoEmpresa.DecimalPrecioFac.ToString)
                                dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(5).Value = Format(Convert.ToDecimal(neto.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)), "N" & _dtoEmpresa.DecimalPrecioFac.ToString)
                            Else
                                ' Documents that are not electronic invoices use DecimalPrecioBOL
                                ' for the displayed decimals.
                                dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(4).Value = Format(Convert.ToDecimal(precio.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)), "N" & _dtoEmpresa.DecimalPrecioBOL.ToString)
                                dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(5).Value = Format(Convert.ToDecimal(neto.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)), "N" & _dtoEmpresa.DecimalPrecioBOL.ToString)
                            End If
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(6).Value = descto.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(7).Value = montoLinea.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(8).Value = ProductoAfecto
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(9).Value = ""
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(10).Value = impto
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(11).Value = factorBase.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(12).Value = factorVariable.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            ' The long description is addressed by the column name DescLarga, not
                            ' by index.
                            dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells("DescLarga").Value = descripcionLarga
                            ' e.RowIndex is the edited row, so the line total and totals reflect
                            ' the replaced product.
                            TotalLinea(e.RowIndex)
                            If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                                Calcular_totalesDTE()
                            Else
                                Calcular_Totales()
                            End If
                        End If
                    End If
                Else
                    ' An unknown product is handled like one without a price line: the cell is
                    ' cleared, the row is removed unless it is the last, and the error is raised.
                    dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y).Cells(dgvDetalle.CurrentCellAddress.X).Value = ""
                    If dgvDetalle.CurrentCellAddress.Y < dgvDetalle.Rows.Count - 1 Then
                        dgvDetalle.Rows.Remove(dgvDetalle.Rows(dgvDetalle.CurrentCellAddress.Y))
                    End If

                    edicion = True
                    Throw New Exception("Producto no existe.")
                End If
            End If

            ' This check runs for every column, including after a column 0 lookup. It skips the
            ' last row.
            If Not e.RowIndex = dgvDetalle.RowCount - 1 Then
                ' Columns 2, 4, 5 and 6 hold quantity, price, net and discount, following the
                ' order used in Rows.Add.
                If e.ColumnIndex = 2 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Or e.ColumnIndex = 6 Then
                    ' Convert.ToString turns an empty cell into "", which is not numeric. Such a
                    ' cell is reset to 0 before the error.
                    If Not IsNumeric(Convert.ToString(dgvDetalle.Rows(e.RowIndex).Cells(e.ColumnIndex).Value).Replace(".", _SepDecimal).Replace(",", _SepDecimal)) Then
                        dgvDetalle.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
                        Throw New Exception("Debe ingresar un dato numerico")
                    End If
                    ' The cell is stored back as a Decimal, so later reads of the cell get a
                    ' number rather than the typed text.
                    dgvDetalle.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Convert.ToDecimal(dgvDetalle.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString().Replace(".", _SepDecimal).Replace(",", _SepDecimal))
                    ' The line is recomputed before the totals, so the totals use the edited
                    ' value.
                    TotalLinea(e.RowIndex)
                    If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                        Calcular_totalesDTE()
                    Else
                        Calcular_Totales()
                    End If
                End If

            End If

        Catch ex As Exception
            ' Totals are recomputed even on error, so any row removed above is reflected before
            ' the message appears.
            If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                Calcular_totalesDTE()
            Else
                Calcular_Totales()
            End If
            ' Only the message text is shown. The combined UTM and factor message replaces the
            ' more specific inner ones.
            MsgBox(ex.Message)
            ' Focus returns to the first cell of the last row so the cashier can type the next
            ' code, once the grid has finished the cell change that raised this event.
            Me.BeginInvoke(New Action(Sub() dgvDetalle.CurrentCell = dgvDetalle.Rows(dgvDetalle.Rows.Count - 1).Cells(0)))
        End Try
    End Sub

#End Region
End Class
