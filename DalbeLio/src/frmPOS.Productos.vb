' Handles the product lines of the point-of-sale form: it picks a product through a search dialog,
' loads its price, unit and tax data, appends a row to the detail grid and recomputes the document
' totals. For electronic invoices, the grid rows and the DTDescto discount/surcharge table are
' passed to clsValviria.CalculoDocto, and the per-line and document amounts it returns are written
' back to the grid, DtOtroImpuestos and the total text boxes. State is shared through globals:
' str_retorno carries the chosen product code out of the dialog, and grl_UTM is set when a
' fuel-tax product is added and read later by the electronic-invoice calculation. The class also
' keeps a file-backed payment ID counter, sends documents to a sync web service and appends errors
' to a daily log file.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data
Imports System.Xml.Serialization
Imports System.xml
Imports System.Math
Imports System.IO
Imports System.text
Imports System.Data.SqlClient

Partial Public Class frmPOS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the product pick end to end: dialog, lookup, grid row, line total, then document
    ''' totals. Any exception, including the validation errors thrown inside, is shown in a message
    ''' box and str_retorno is cleared, so a failed pick leaves no code behind for the next click.
    ''' </summary>
    Private Sub btnProd_Click(sender As Object, e As EventArgs) Handles btnProd.Click

        Try
            ' Cleared before the dialog opens so that a code left over from an earlier pick is not
            ' read as a new selection when the dialog returns without one.
            str_retorno = ""
            Dim cls As New BProducto
            cls.ShowDialog()
            If str_retorno <> "" Then
                Dim IdProducto As String = ""
                Dim Codigo As String = ""
                Dim Descripcion As String = ""
                Dim Cantidad As String = ""
                Dim DescripcionLarga As String = ""
                Dim PrecioVenta As Decimal = 0
                Dim Impuesto As Decimal = 0
                Dim PrecioNeto As Decimal = 0
                Dim Descuento As Decimal = 0
                Dim PorcImpuesto As Decimal = 0
                Dim AFCombustibleVar As Decimal = 0

                Dim AFCombustible As Decimal = 0
                Dim Unidad As String = ""
                Dim Proveedor As String = ""
                Dim Exento As Boolean = False

                Codigo = str_retorno
                ' The client's price list must be set before Buscar so that the price tables
                ' loaded for the product belong to that list.
                _clsProducto.IDLPrecio = clt_IDLPrecio
                _clsProducto.IdProducto = Codigo
                _clsProducto.Buscar()
                If _clsProducto.Existe Then
                    ' Cantidad is a String, so this stores "1". It is converted back to a number
                    ' in the Total product and when the grid value is read later.
                    Cantidad = 1
                    Descripcion = _clsProducto.dsProducto.Tables(0).Rows(0).Item("PROD_DESCRIPCION").ToString
                    DescripcionLarga = _clsProducto.dsProducto.Tables(0).Rows(0).Item("PROD_DESCRIPCION_LARGA").ToString
                    ' The column text is converted to Boolean by VB's implicit conversion. Text
                    ' that cannot be converted throws, and the outer handler reports it.
                    Exento = _clsProducto.dsProducto.Tables(0).Rows(0).Item("PROD_AFECTO_IMPTO").ToString

                    ' Table 1 holds the price-list rows. With none, no row is added and the
                    ' message is shown to the user.
                    If _clsProducto.dsProducto.Tables(1).Rows.Count = 0 Then Throw New Exception("Producto no Tiene asociada una lista de precios para este cliente.")
                    ' Every '.' and ',' becomes _SepDecimal before the implicit conversion to
                    ' Decimal, so a value with one separator parses either way; with _SepDecimal
                    ' "," the text "990.5" becomes "990,5".
                    PrecioVenta = _clsProducto.dsProducto.Tables(1).Rows(0).Item("LPDE_PRECIO_VENTA").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                    PrecioNeto = _clsProducto.dsProducto.Tables(1).Rows(0).Item("LPDE_PRECIO_VENTA_NETO").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                    ' Format with "#,##0" rounds the discount to a whole number before it is
                    ' stored back as Decimal, so 12.6 becomes 13.
                    Descuento = Format(CDec(_clsProducto.dsProducto.Tables(1).Rows(0).Item("LPDE_PORC_DESCTO").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)), "#,##0")
                    Unidad = _clsProducto.dsProducto.Tables(0).Rows(0).Item("UNIM_ABREVIACION").ToString
                    ' With no row in table 2, Impuesto, PorcImpuesto and both fuel factors stay 0.
                    If _clsProducto.dsProducto.Tables(2).Rows.Count > 0 Then
                        ' Impuesto holds the tax code taken from TIMP_ID_CODIGO, not an amount.
                        ' That code is what the Select and the CodigoImpto grid column use.
                        Impuesto = Val(_clsProducto.dsProducto.Tables(2).Rows(0).Item("TIMP_ID_CODIGO"))

                        ' Codes 28, 35, 350, 51 and 52 take the fuel path. Each one reads a base
                        ' factor and a variable factor from its own pair of table 3 columns, and
                        ' requires that the periods in table 3 and table 4 both contain the
                        ' current time. Every other code uses the plain percentage in
                        ' TIMP_PORCENTAJE.
                        Select Case Val(Impuesto.ToString)
                            Case 28
                                ' Any failure here, including a missing row in table 3 or table 4,
                                ' is replaced by one combined message, so the user sees the same
                                ' text whichever check failed.
                                Try
                                    If Not ((_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                    End If
                                    If Not ((_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                    End If
                                Catch Exception As System.Exception
                                    Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                End Try

                                ' grl_UTM is global. Calcular_totalesDTE passes it on as ValorUTM,
                                ' so this value affects every line in the next calculation, not
                                ' only this one.
                                grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))

                                ' AFCombustible goes into the fixed-tax percentage column, and
                                ' PorcImpuesto stays 0 on this path.
                                AFCombustible = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_DIESEL").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                                AFCombustibleVar = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_DIESEL").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            Case 35
                                Try
                                    If Not ((_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                    End If
                                    If Not ((_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                    End If
                                Catch Exception As System.Exception
                                    Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                End Try

                                ' Same UTM load as the code-28 branch. Only the factor columns
                                ' read below differ.
                                grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))

                                AFCombustible = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_93").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                                AFCombustibleVar = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_93").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            Case 350
                                Try
                                    If Not ((_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                    End If
                                    If Not ((_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                    End If
                                Catch Exception As System.Exception
                                    Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                End Try

                                ' Same UTM load. The factor columns below are the ones specific to
                                ' code 350.
                                grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))

                                AFCombustible = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_97").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                                AFCombustibleVar = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_97").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            Case 51
                                Try
                                    If Not ((_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                    End If
                                    If Not ((_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                    End If
                                Catch Exception As System.Exception
                                    Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                End Try

                                ' Same UTM load. The factor columns below are the ones specific to
                                ' code 51.
                                grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))

                                AFCombustible = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_GAS_COMPRIMIDO").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                                AFCombustibleVar = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_GAS_COMPRIMIDO").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)

                            Case 52
                                Try
                                    If Not ((_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de  Factor de Combustible para el periodo en curso.")
                                    End If
                                    If Not ((_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_INICIO") <= Date.Now) And (_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_FECHA_TERMINO") >= Date.Now)) Then
                                        Throw New Exception("Se no se encontraron los valores de UTM  para el periodo en curso.")
                                    End If
                                Catch Exception As System.Exception
                                    Throw New Exception("Se no se encontraron los valores de UTM o Factor de Combustible para el periodo en curso.")
                                End Try

                                ' Same UTM load. The factor columns below are the ones specific to
                                ' code 52.
                                grl_UTM = CDec(_clsProducto.dsProducto.Tables(4).Rows(0).Item("UTM_VALOR"))

                                AFCombustible = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_BASE_GAS_PETROLEO").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                                AFCombustibleVar = _clsProducto.dsProducto.Tables(3).Rows(0).Item("FAIC_FACTOR_VARIABLE_GAS_PETROLEO").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                            Case Else
                                ' Non-fuel codes carry only a percentage. AFCombustible stays 0,
                                ' so the fixed-tax column receives just PorcImpuesto.
                                PorcImpuesto = _clsProducto.dsProducto.Tables(2).Rows(0).Item("TIMP_PORCENTAJE").ToString.Replace(".", _SepDecimal).Replace(",", _SepDecimal)
                                AFCombustibleVar = 0
                        End Select
                    End If

                    ' The initial line total is price times quantity 1. Discount and taxes are
                    ' applied afterwards by the total routines.
                    Dim Total As Decimal = PrecioVenta * Cantidad

                    ' Values are positional and must follow the grid's column order. For fuel
                    ' codes PorcImpuesto stays 0, the base factor fills the fixed-tax column and
                    ' the variable factor the next one. For other codes AFCombustible stays 0 and
                    ' the variable column is 0.
                    dgvDetalle.Rows.Add(Codigo, Descripcion, Cantidad, Unidad, PrecioVenta, PrecioNeto, Descuento, Total, Exento, "", Impuesto, PorcImpuesto + AFCombustible, AFCombustibleVar, 0, 0, 0, 0, 0, DescripcionLarga)
                    ' The code treats the last grid row as the empty new-row entry, so the row
                    ' just added sits at RowCount - 2.
                    TotalLinea(dgvDetalle.RowCount - 2)

                    ' The document type label picks the total routine. Only labels containing
                    ' "FACTURA ELECTRÓNICA" use the external calculator.
                    If InStr(lblTipoDocto.Text, "FACTURA ELECTRÓNICA") > 0 Then
                        Calcular_totalesDTE()
                    Else
                        Calcular_Totales()

                    End If
                Else
                    MsgBox("No se ha podido encontrar el producto.")
                End If


            End If
            str_retorno = ""
            dgvDetalle.Focus()


        Catch ex As Exception
            str_retorno = ""
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the current counter stored in IDPagos.xml and writes back the next value. For
    ''' example, an ID of 41 returns "41" and leaves 42 in the file. The file must exist with at
    ''' least one table and one row.
    ''' </summary>
    Public Function IDPAGOCAJA() As String
        Dim _IDPAGO As String = ""
        Try
            Dim dsInCaja As New DataSet
            Dim dtInCaja As New DataTable
            dsInCaja.ReadXml(grl_DirectorioAplicacion + "\IDPagos.xml")

            dtInCaja = dsInCaja.Tables(0)
            _IDPAGO = dtInCaja.Rows(0).Item("ID")
            ' _IDPAGO is a String; the + 1 is numeric addition under VB's implicit conversion, not
            ' string concatenation.
            dtInCaja.Rows(0).Item("ID") = _IDPAGO + 1
            dtInCaja.WriteXml(grl_DirectorioAplicacion + "\IDPagos.xml")

            Return _IDPAGO
        Catch ex As Exception
            ' The caller receives a new exception that carries only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds one calculation detail per grid row and one discount/surcharge entry per DTDescto
    ''' row, runs CalculoDocto, then copies its results back by index. Errors are shown in a message
    ''' box and are not passed to the caller.
    ''' </summary>
    Private Sub Calcular_totalesDTE()
        Try
            Dim Calculo As New clsValviria.CalculoDocto
            Dim Detalle() As clsValviria.XMLCalculoDetalle = Nothing

            Calculo.IndicadorMontoBruto = 0
            ' A MontosBrutos value of -1 (VB's integer True) means prices include tax. It sets the
            ' gross indicator and selects the PreUnit column instead of PreUnitNet below.
            If _dtoEmpresa.MontosBrutos = -1 Then
                Calculo.IndicadorMontoBruto = 1
            End If
            Calculo.TasaIVA = _dtoEmpresa.TasaIVA

            Calculo.ValorUTM = grl_UTM

            'Enviar los valores al calculo value-gen

            If Detalle Is Nothing Then
                ' Starts from an empty array rather than Nothing, so that Array.Resize works and
                ' an empty grid produces a zero-length detail list.
                ReDim Detalle(-1)
            End If

            ' The last grid row, the new-row entry, is skipped. The array grows by one element per
            ' row, keeping index i aligned with grid row i.
            For i As Integer = 0 To dgvDetalle.RowCount - 2
                Array.Resize(Detalle, i + 1)
                Detalle(i) = New clsValviria.XMLCalculoDetalle
                Detalle(i).Codigo = dgvDetalle.Item("Codigo", i).Value
                Detalle(i).Descripcion = dgvDetalle.Item("Descripcion", i).Value
                Detalle(i).Cantidad = Convert.ToDecimal(dgvDetalle.Item("Cantidad", i).Value)
                If _dtoEmpresa.MontosBrutos = -1 Then
                    Detalle(i).PrecioUnitario = Convert.ToDecimal(dgvDetalle.Item("PreUnit", i).Value)
                Else
                    Detalle(i).PrecioUnitario = Convert.ToDecimal(dgvDetalle.Item("PreUnitNet", i).Value)
                End If

                Detalle(i).Descto = Convert.ToDecimal(dgvDetalle.Item("Descto", i).Value)
                ' Exempt rows get indicator 1 and all others 0.
                Detalle(i).IndicadorExento = IIf(dgvDetalle.Item("Exento", i).Value = "true", 1, 0)
                Detalle(i).CodigoImpuesto = dgvDetalle.Item("CodigoImpto", i).Value
                Detalle(i).PctImpuestoFijo = Convert.ToDecimal(dgvDetalle.Item("PctImptoFijo", i).Value)
                Detalle(i).PctImpuestoVar = Convert.ToDecimal(dgvDetalle.Item("PctImptoVar", i).Value)
                ' MontoTotal is sent as 0; the calculator's result replaces the grid Total later.
                Detalle(i).MontoTotal = 0

            Next

            Dim DescuentoRecargo() As clsValviria.XMLCalculoDesctoRecargo = Nothing
            If DescuentoRecargo Is Nothing Then
                ReDim DescuentoRecargo(-1)
            End If
            For i As Integer = 0 To DTDescto.Rows.Count - 1
                Array.Resize(DescuentoRecargo, i + 1)
                DescuentoRecargo(i) = New clsValviria.XMLCalculoDesctoRecargo
                ' Any Tipo other than exactly "Descuento" is sent as a surcharge "R".
                DescuentoRecargo(i).TipoMov = IIf(DTDescto.Rows(i).Item("Tipo") = "Descuento", "D", "R")
                DescuentoRecargo(i).Descripcion = DTDescto.Rows(i).Item("Glosa")
                DescuentoRecargo(i).TipoValor = DTDescto.Rows(i).Item("TpValor")
                DescuentoRecargo(i).Valor = Convert.ToDecimal(DTDescto.Rows(i).Item("Valor"))
                DescuentoRecargo(i).AfectaExento = 0
                DescuentoRecargo(i).MontoDR = 0
            Next

            Calculo.Detalle = Detalle
            Calculo.DescuentoRecargo = DescuentoRecargo
            ' RealizarCalculo fills DatosCalculo. Everything below reads that result by position,
            ' so the order of Detalle and DescuentoRecargo must match the grid and DTDescto.
            Calculo.RealizarCalculo()



            Dim DatosCalc As clsValviria.XMLCalculo
            DatosCalc = Calculo.DatosCalculo

            ' Assumes DatosCalc.Detalle has one entry per grid row, in grid order.
            For i As Integer = 0 To dgvDetalle.RowCount - 2

                dgvDetalle.Item("MontoDescto", i).Value = DatosCalc.Detalle(i).MontoDescto
                dgvDetalle.Item("ValorImptoFijo", i).Value = DatosCalc.Detalle(i).MontoImpuestoFijo
                dgvDetalle.Item("TotalImptoFijo", i).Value = DatosCalc.Detalle(i).TotalImpuestoFijo
                dgvDetalle.Item("ValorImptoVar", i).Value = DatosCalc.Detalle(i).MontoImpuestoVar
                dgvDetalle.Item("TotalImptoVar", i).Value = DatosCalc.Detalle(i).TotalImpuestoVar
                dgvDetalle.Item("Total", i).Value = DatosCalc.Detalle(i).MontoTotal

            Next

            ' Rebuilds DtOtroImpuestos empty, so each recalculation replaces the previous
            ' other-tax rows instead of adding to them.
            TOtroimp()
            If Not IsNothing(DatosCalc.OtrImpto) Then
                For i As Integer = 0 To DatosCalc.OtrImpto.Length - 1
                    Dim dr As DataRow = DtOtroImpuestos.NewRow
                    dr.Item("CodigoImpto") = DatosCalc.OtrImpto(i).CodImpto
                    ' Format rounds the rate and amount to whole numbers before they are stored in
                    ' the Decimal columns.
                    dr.Item("TasaImpto") = Format(DatosCalc.OtrImpto(i).TasaImpto, "#,##0")
                    dr.Item("MontoImpto") = Format(DatosCalc.OtrImpto(i).MntImpto, "#,##0")

                    DtOtroImpuestos.Rows.Add(dr)

                Next
            End If

            For i As Integer = 0 To DTDescto.Rows.Count - 1
                ' Writes each computed discount or surcharge amount back into its source row,
                ' relying on the same index order.
                DTDescto.Rows(i).Item("Total") = DatosCalc.DesctoRecargo(i).MontoDR
            Next

            txtTotal.Text = DatosCalc.MontoBase
            txtNeto.Text = Format(DatosCalc.MontoNeto, "#,##0")
            txtDescuentos.Text = DatosCalc.TotalDesctoAfecto + DatosCalc.TotalDesctoExento
            txtRecargos.Text = DatosCalc.TotalRecargoAfecto + DatosCalc.TotalRecargoExento
            txtIVA.Text = Format(DatosCalc.MontoIVA, "#,##0")
            txtOtImpuestos.Text = Format(DatosCalc.TotalOtrImpto, "#,##0")
            txtAPagar.Text = Format(DatosCalc.MontoTotal, "#,##0")
            txtExento.Text = Format(DatosCalc.MontoExento, "#,##0")
            ' Both globals receive the formatted text of the amount to pay, not the raw Decimal.
            grl_total = txtAPagar.Text
            grl_totalAPagar = txtAPagar.Text

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Replaces DtOtroImpuestos with a new empty table with code, rate and amount columns.
    ''' Calcular_totalesDTE calls it before adding rows.
    ''' </summary>
    Sub TOtroimp()

        DtOtroImpuestos = New DataTable
        DtOtroImpuestos.TableName = "OtrosImpuestos"
        DtOtroImpuestos.Columns.Add("CodigoImpto", GetType(System.String))
        DtOtroImpuestos.Columns.Add("TasaImpto", GetType(System.Decimal))
        DtOtroImpuestos.Columns.Add("MontoImpto", GetType(System.Decimal))

    End Sub

    ''' <summary>
    ''' Opens the Referencias dialog modally; nothing is read back from it here.
    ''' </summary>
    Private Sub btnRef_Click(sender As Object, e As EventArgs) Handles btnRef.Click

        Dim cls As New Referencias
        cls.ShowDialog()


    End Sub

    ''' <summary>
    ''' Sends the given text to the sync web service as CSV data, with the company RUT, the
    ''' document-sync movement type, today's date and the equipment ID. Failures are logged and then
    ''' rethrown with the same message.
    ''' </summary>
    Private Sub SincronizarPagos(ByVal archivo As String)
        Try

            Dim Resp As New wsSincronizar.SincronizadorDTE
            Dim DatosCSV As String
            Dim sinc As New wsSincronizar.Sincronizar
            sinc.Url = _dtoEmpresa.wsSincronizado

            ' Single quotes are doubled before sending.
            DatosCSV = Replace(archivo, "'", "''")
            Resp = sinc.SincronizaPOS(_dtoEmpresa.RUT, pos_Tipo_Movto.SincDocumentos, Format(Now, "dd/MM/yyyy"), _dtoEmpresa.IDEquipo, DatosCSV)

            ' A true Estatus is treated as a failure, and its MsgEstatus is added to the error
            ' text.
            If Resp.Estatus Then
                Throw New Exception("Existen problemas al sincronizar envio de documentos." & vbCrLf & vbCrLf & Resp.MsgEstatus)
            End If


        Catch ex As Exception
            GuardarLog(Now, "Problemas al sincronizar desde POS" & archivo & "." & vbCrLf & ex.Message)
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one tab-separated line to frmPOs.LOG inside DataDirectory\LOG\yyyyMMdd. Fecha only
    ''' chooses the dated folder; the timestamp written is always the current time.
    ''' </summary>
    Public Sub GuardarLog(ByVal Fecha As Date, ByVal Mensaje As String)
        Try
            Dim Datos As String = Format(Now, "dd/MM/yyyy HH:mm:ss") & vbTab & Mensaje

            Dim PathLog As String = _dtoEmpresa.DirectorioDatos & "\LOG\" & Format(Fecha, "yyyyMMdd")
            VerificarDirectorios(PathLog)
            Dim Archivo As String = PathLog & "\frmPOs.LOG"

            ' Opens the file in append mode, so earlier entries in the same day's file are kept.
            Using wr As New StreamWriter(Archivo, True)
                wr.WriteLine(Datos)
            End Using

        Catch ex As Exception
        End Try
    End Sub


End Class
