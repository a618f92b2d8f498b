' Computes the totals of a document from its item lines and its document-level discounts and
' surcharges. Callers set the write-only properties, call RealizarCalculo, then read the results
' through DatosCalculo. The work runs in three passes over the single XMLCalculo held in
' v_Calculos. First, each item is priced, discounted and split into exempt or taxable, and its
' specific taxes are summed per tax code. Second, discounts and surcharges are applied in order to
' the running exempt or taxable base. Third, the net amount and IVA are derived from either a
' gross or a net total.
Imports System.Math


Public Class CalculoDocto

    ''' <summary>
    ''' Created in the constructor, so every setter and RealizarCalculo can use it at once. Items
    ''' and adjustment entries are stored here and are changed in place by the calculation.
    ''' </summary>
    Dim v_Calculos As XMLCalculo

#Region "(Constantes)"
    WriteOnly Property IndicadorMontoBruto As Integer    '(1 es Monto Bruto ; 0 (default) es Monto Liquido)
        Set(value As Integer)
            ' The value is stored as text. RealizarCalculo compares it with 1 when checking items,
            ' and at the end tests it as a condition to choose between gross mode and net mode.
            v_Calculos.IndMontoBruto = CStr(value)
        End Set
    End Property


#End Region

#Region "(Variables)"
    WriteOnly Property ValorUTM() As Integer
        Set(value As Integer)
            ' Used only for the per-unit tax on the liquor tax codes.
            v_Calculos.ValorUTM = value
        End Set
    End Property

    WriteOnly Property TasaIVA() As Integer
        Set(value As Integer)
            ' A whole percentage, so 19 means 19%. It is divided by 100 when IVA is computed.
            v_Calculos.TasaIVA = value
        End Set
    End Property

    WriteOnly Property Detalle As XMLCalculoDetalle()
        Set(value As XMLCalculoDetalle())
            ' Must be set before RealizarCalculo runs, because the item loop reads Detalle.Length
            ' directly.
            v_Calculos.Detalle = value
        End Set
    End Property

    WriteOnly Property DescuentoRecargo As XMLCalculoDesctoRecargo()
        Set(value As XMLCalculoDesctoRecargo())
            ' Optional. When it is Nothing, the whole discount and surcharge phase is skipped.
            v_Calculos.DesctoRecargo = value
        End Set
    End Property

#End Region


    Sub New()
        v_Calculos = New XMLCalculo
    End Sub

    ''' <summary>
    ''' Declared without a type, so callers get it as Object. RealizarCalculo writes its totals
    ''' here.
    ''' </summary>
    Public ReadOnly Property DatosCalculo
        Get
            Return v_Calculos
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds every total from the current inputs. Repeat calls give the same result, because
    ''' OtrImpto and all accumulators are reset at the start.
    ''' </summary>
    Public Sub RealizarCalculo()
        Dim MontoBaseAfectoTmp As Decimal = 0
        Dim NetoAfectoTmp As Decimal = 0
        Dim IVATmp As Decimal = 0
        Dim NetoTmp As Decimal = 0
        Dim TotImpuestoTmp As Decimal = 0
        Dim TotDsctoAfectoTmp As Decimal = 0
        Dim TotDsctoExentoTmp As Decimal = 0
        Dim TotRecargoAfectoTmp As Decimal = 0
        Dim TotRecargoExentoTmp As Decimal = 0
        Dim MontoDsctoRecgTmp As Decimal

        ' Cleared so that per-code tax totals from an earlier run are not added to again.
        v_Calculos.OtrImpto = Nothing



        For i = 0 To v_Calculos.Detalle.Length - 1
            'Formateo de Campos Opcionales
            If IsNothing(v_Calculos.Detalle(i).PctImpuestoFijo) Then
                ' Items that come without tax data get zeros, so the sums and checks below can
                ' read these fields without a special case.
                v_Calculos.Detalle(i).PctImpuestoFijo = 0
                v_Calculos.Detalle(i).MontoImpuestoFijo = 0
                v_Calculos.Detalle(i).TotalImpuestoFijo = 0
                v_Calculos.Detalle(i).PctImpuestoVar = 0
                v_Calculos.Detalle(i).MontoImpuestoVar = 0
                v_Calculos.Detalle(i).TotalImpuestoVar = 0
            End If

            '****(REVISIO ***)****************************************************************************
            ' NO VALIDA LOS ITEMS QUE TRABAJAN CON IMPUESTOS CONSTANTES
            If (v_Calculos.Detalle(i).PctImpuestoFijo <> 0 Or v_Calculos.Detalle(i).PctImpuestoVar <> 0) And v_Calculos.IndMontoBruto = 1 Then
                ' In gross mode, any item with a nonzero fixed or variable tax rate stops the
                ' whole calculation.
                Throw New System.Exception("No se pueden realizar calculos de otros impuestos con montos brutos (NO ES ACEPTABLE).")
                End If
            '********************************************************************************************


            '*******(Tratamiento Item)*****************************************************************
            v_Calculos.Detalle(i).MontoTotal = Round(v_Calculos.Detalle(i).Cantidad * v_Calculos.Detalle(i).PrecioUnitario + 0.0001, 0)

            ' Descto is a percentage of the line amount. For example, Cantidad 3 at 1000.5 gives
            ' 3001.5, which rounds up to 3002 because the 0.0001 lifts exact halves past Round's
            ' default to-even rule; a Descto of 10 then gives 300.2, rounded to 300.
            v_Calculos.Detalle(i).MontoDescto = Round(v_Calculos.Detalle(i).MontoTotal * v_Calculos.Detalle(i).Descto / 100 + 0.0001, 0)


            ' The line amount becomes net of its own discount, 2702 in the example, before it is
            ' added to the exempt or taxable base.
            v_Calculos.Detalle(i).MontoTotal = v_Calculos.Detalle(i).MontoTotal - v_Calculos.Detalle(i).MontoDescto


            'EXENTOS
            If v_Calculos.Detalle(i).IndicadorExento = 1 Then
                ' NetoAfectoTmp collects the exempt items, despite its name, and later becomes
                ' MontoExento.
                NetoAfectoTmp += v_Calculos.Detalle(i).MontoTotal

            Else
                'AFECTOS
                'CALCULO DE IMPUESTOS ESPECIFICOS
                If Val(v_Calculos.Detalle(i).CodigoImpuesto) > 0 Then

                        'SI TODOS LOS CODIGOS SON IMPUESTOS DEBERIAN EVALUARSE ACA
                        Select Case v_Calculos.Detalle(i).CodigoImpuesto
                            Case "28", "35", "350", "51", "52" 'IMPUSTOS DE LICORES (WHISKY, VINOS LICORES, CERVESAS, BEBIDAS, ESPUMANTES)

                            ' Per-unit amount equals ValorUTM times the rate divided by 1000, then
                            ' multiplied by quantity. For example, ValorUTM 50000 and a rate of 2
                            ' give 100 per unit, and Cantidad 3 gives 300.
                            v_Calculos.Detalle(i).MontoImpuestoFijo = v_Calculos.ValorUTM * v_Calculos.Detalle(i).PctImpuestoFijo / 1000
                            v_Calculos.Detalle(i).TotalImpuestoFijo = Round(v_Calculos.Detalle(i).Cantidad * v_Calculos.Detalle(i).MontoImpuestoFijo + 0.0001, 0)

                            v_Calculos.Detalle(i).MontoImpuestoVar = v_Calculos.ValorUTM * v_Calculos.Detalle(i).PctImpuestoVar / 1000
                            v_Calculos.Detalle(i).TotalImpuestoVar = Round(v_Calculos.Detalle(i).Cantidad * v_Calculos.Detalle(i).MontoImpuestoVar + 0.0001, 0)

                        Case Else

                            ' For any other code the tax is a percentage of the discounted line
                            ' amount, and the variable-tax fields are forced to zero.
                            v_Calculos.Detalle(i).TotalImpuestoFijo = Round(v_Calculos.Detalle(i).MontoTotal * v_Calculos.Detalle(i).PctImpuestoFijo / 100 + 0.0001, 0)

                            'Si se Categoriza como Impuesto Fijo deshecha el ingreso de datos sobre Imp. Valor Agregado
                            v_Calculos.Detalle(i).PctImpuestoVar = 0
                            v_Calculos.Detalle(i).MontoImpuestoVar = 0
                            v_Calculos.Detalle(i).TotalImpuestoVar = 0

                    End Select

                        'CALCULO PARA OTROS IMPUESTOS (li010)
                    If v_Calculos.OtrImpto Is Nothing Then ReDim v_Calculos.OtrImpto(-1)
                        ' After the search, t equals Length when no entry has this code, which is
                        ' the test on the next condition.
                        Dim t As Integer = 0
                        For t = 0 To v_Calculos.OtrImpto.Length - 1
                            If v_Calculos.OtrImpto(t).CodImpto = v_Calculos.Detalle(i).CodigoImpuesto Then Exit For
                        Next

                        If t > v_Calculos.OtrImpto.Length - 1 Or v_Calculos.OtrImpto.Length = 0 Then
                            Dim num As Integer = v_Calculos.OtrImpto.Length + 1
                            Dim indice As Integer = num - 1
                            ReDim Preserve v_Calculos.OtrImpto(num - 1)
                            v_Calculos.OtrImpto(indice) = New XMLCalculoOtrImpto()
                            v_Calculos.OtrImpto(indice).CodImpto = v_Calculos.Detalle(i).CodigoImpuesto
                            ' The rate kept is that of the first item with this code; later items
                            ' with the same code only add their amounts.
                            v_Calculos.OtrImpto(indice).TasaImpto = v_Calculos.Detalle(i).PctImpuestoFijo
                            v_Calculos.OtrImpto(indice).MntImpto = v_Calculos.Detalle(i).TotalImpuestoFijo + v_Calculos.Detalle(i).TotalImpuestoVar
                        Else
                            v_Calculos.OtrImpto(t).MntImpto += v_Calculos.Detalle(i).TotalImpuestoFijo + v_Calculos.Detalle(i).TotalImpuestoVar
                        End If
                    End If

                    '---------------------------

                TotImpuestoTmp += v_Calculos.Detalle(i).TotalImpuestoFijo + v_Calculos.Detalle(i).TotalImpuestoVar

                ' Every taxable item adds to the tax and base totals here, including items without
                ' a positive tax code.
                MontoBaseAfectoTmp += v_Calculos.Detalle(i).MontoTotal
                End If
        Next

        MontoDsctoRecgTmp = 0


        If Not IsNothing(v_Calculos.DesctoRecargo) Then
            For DR As Integer = 0 To v_Calculos.DesctoRecargo.Length - 1
                ' Entries marked "D" are discounts; any other TipoMov is treated as a surcharge.
                If v_Calculos.DesctoRecargo(DR).TipoMov = "D" Then
                    ' An AfectaExento of 1 targets the exempt base. Any other positive value
                    ' leaves the entry unused, with MontoDR unchanged. Nothing or zero targets the
                    ' taxable base.
                    If Not IsNothing(v_Calculos.DesctoRecargo(DR).AfectaExento) And v_Calculos.DesctoRecargo(DR).AfectaExento > 0 Then
                        If v_Calculos.DesctoRecargo(DR).AfectaExento = 1 Then
                            If v_Calculos.DesctoRecargo(DR).TipoValor = "%" Then
                                ' A percentage applies to the base as already adjusted by earlier
                                ' entries of the same group, so order matters. For example, a base
                                ' of 10000 with two 10% discounts gives 1000, then 900.
                                MontoDsctoRecgTmp = Round(((NetoAfectoTmp - TotDsctoExentoTmp) + TotRecargoExentoTmp) * v_Calculos.DesctoRecargo(DR).Valor / 100 + 0.0001, 0)
                            Else
                                MontoDsctoRecgTmp = v_Calculos.DesctoRecargo(DR).Valor
                            End If
                            TotDsctoExentoTmp += MontoDsctoRecgTmp
                            v_Calculos.DesctoRecargo(DR).MontoDR = MontoDsctoRecgTmp
                        End If
                    Else
                    ' A non-"%" TipoValor takes Valor as a fixed amount.
                    If v_Calculos.DesctoRecargo(DR).TipoValor = "%" Then
                        MontoDsctoRecgTmp = Round(((MontoBaseAfectoTmp - TotDsctoAfectoTmp) + TotRecargoAfectoTmp) * v_Calculos.DesctoRecargo(DR).Valor / 100 + 0.0001, 0)
                    Else
                        MontoDsctoRecgTmp = v_Calculos.DesctoRecargo(DR).Valor
                    End If
                    TotDsctoAfectoTmp += MontoDsctoRecgTmp
                    v_Calculos.DesctoRecargo(DR).MontoDR = MontoDsctoRecgTmp
                End If
                Else
                    ' Surcharges follow the same routing and running base as discounts but add to
                    ' the recargo totals.
                    If Not IsNothing(v_Calculos.DesctoRecargo(DR).AfectaExento) And v_Calculos.DesctoRecargo(DR).AfectaExento > 0 Then
                        If v_Calculos.DesctoRecargo(DR).AfectaExento = 1 Then
                            If v_Calculos.DesctoRecargo(DR).TipoValor = "%" Then
                                MontoDsctoRecgTmp = Round(((NetoAfectoTmp - TotDsctoExentoTmp) + TotRecargoExentoTmp) * v_Calculos.DesctoRecargo(DR).Valor / 100 + 0.0001, 0)
                            Else
                                MontoDsctoRecgTmp = v_Calculos.DesctoRecargo(DR).Valor
                            End If
                            TotRecargoExentoTmp += MontoDsctoRecgTmp
                            v_Calculos.DesctoRecargo(DR).MontoDR = MontoDsctoRecgTmp
                        End If
                    Else
                    If v_Calculos.DesctoRecargo(DR).TipoValor = "%" Then
                        MontoDsctoRecgTmp = Round(((MontoBaseAfectoTmp - TotDsctoAfectoTmp) + TotRecargoAfectoTmp) * v_Calculos.DesctoRecargo(DR).Valor / 100 + 0.0001, 0)
                    Else
                        MontoDsctoRecgTmp = v_Calculos.DesctoRecargo(DR).Valor
                    End If
                    TotRecargoAfectoTmp += MontoDsctoRecgTmp
                    v_Calculos.DesctoRecargo(DR).MontoDR = MontoDsctoRecgTmp
                End If
                End If
            Next
        End If

        If (v_Calculos.IndMontoBruto) Then
            ' Gross mode treats the adjusted taxable total as including IVA. For example, 11900 at
            ' 19% gives a net of 10000, and IVA is the remainder, 1900, so net plus IVA always
            ' equals the total.
            NetoTmp = Round(((MontoBaseAfectoTmp - TotDsctoAfectoTmp) + TotRecargoAfectoTmp) / (1 + (v_Calculos.TasaIVA / 100)) + 0.0001, 0)
            IVATmp = ((MontoBaseAfectoTmp - TotDsctoAfectoTmp) + TotRecargoAfectoTmp) - NetoTmp
        Else
            NetoTmp = (MontoBaseAfectoTmp - TotDsctoAfectoTmp) + TotRecargoAfectoTmp
            ' Net mode adds IVA on top. For example, 10000 at 19% gives 1900.
            IVATmp = Round(NetoTmp * v_Calculos.TasaIVA / 100 + 0.0001, 0)
        End If

        ' MontoBase and MontoExento hold item totals before document-level discounts and
        ' surcharges.
        v_Calculos.MontoBase = MontoBaseAfectoTmp
        v_Calculos.MontoExento = NetoAfectoTmp
        v_Calculos.MontoIVA = IVATmp
        v_Calculos.MontoNeto = NetoTmp
        v_Calculos.TotalOtrImpto = TotImpuestoTmp
        v_Calculos.TotalDesctoExento = TotDsctoExentoTmp
        v_Calculos.TotalRecargoExento = TotRecargoExentoTmp
        v_Calculos.TotalDesctoAfecto = TotDsctoAfectoTmp
        v_Calculos.TotalRecargoAfecto = TotRecargoAfectoTmp
        ' Grand total is the adjusted exempt amount, plus net, IVA and all specific taxes.
        v_Calculos.MontoTotal = NetoAfectoTmp - TotDsctoExentoTmp + TotRecargoExentoTmp + IVATmp + NetoTmp + TotImpuestoTmp


    End Sub

End Class
