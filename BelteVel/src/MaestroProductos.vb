' Windows form for looking up, editing and saving one product record through a ProductoWeb
' instance kept for the form's lifetime. On load it binds the unit, classification and tax combos
' and then resets the form. A code typed into txtid or returned by the search dialog triggers a
' lookup that fills the controls and locks the code. Saving validates the required fields, copies
' the controls into a new product DTO, writes it and resets the form; Limpiar is the only place
' that unlocks the code field again.
Imports syroBex
Imports System.Globalization

Public Class MaestroProductos
    ' inicializacion de datasets para el maestro de producto
    Private _dsUnidadMedida As New DataSet
    Private _dsUNBase As New DataSet
    Private _dsUnCompra As New DataSet
    Private _dsOTImpuestos As New DataSet
    Private _clsProducto As New ProductoWeb
    Private _SepDecimal As String = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

    Private Sub MaestroProductos_Load(sender As Object, e As EventArgs) Handles Me.Load

        'SERVIDOR DEBE VENIR EN DTOEMPRESA 

        _clsProducto.strConexion = _dtoEmpresa.Conexionbd
        _clsProducto.Llenar_cboUnidadMedida(cboUnidadMedida, _dsUnidadMedida, True)
        Llenar_cboClasificacion()
        _clsProducto.Llenar_cboOtrosImpuestos(cboImpuesto, _dsOTImpuestos, True)
        ' Runs last because setting SelectedValue on the combos only takes effect once their data
        ' sources are bound.
        Limpiar()


    End Sub

    ''' <summary>
    ''' Builds the classification list in memory with the fixed ids 1, 2 and 99; the id, not the
    ''' text, is what gets saved.
    ''' </summary>
    Sub Llenar_cboClasificacion()
        Dim dt As New DataTable
        Dim dr As DataRow

        dt.Columns.Add("CLAS_ID", GetType(Integer))
        dt.Columns.Add("CLAS_DESCRIPCION", GetType(String))
        dr = dt.NewRow
        dr("CLAS_DESCRIPCION") = "Blanco"
        dr("CLAS_ID") = 1
        dt.Rows.Add(dr)

        dr = dt.NewRow
        dr("CLAS_DESCRIPCION") = "Color"
        dr("CLAS_ID") = 2
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr("CLAS_DESCRIPCION") = "Varios"
        dr("CLAS_ID") = 99
        dt.Rows.Add(dr)
        cboClasificacion.DataSource = dt
        cboClasificacion.DisplayMember = "CLAS_DESCRIPCION"
        cboClasificacion.ValueMember = "CLAS_ID"
    End Sub

    ''' <summary>
    ''' Returns the form to the state where a code can be entered: fields empty, code editable,
    ''' search enabled, save and cancel disabled.
    ''' </summary>
    Sub Limpiar()


        txtCodigo.Text = ""
        txtDescripcion.Text = ""
        txtAbreviacion.Text = ""
        txtid.Text = ""
        txtNombre.Text = ""
        ' 0 in the unit combo is what Validar_Datos reads as no unit chosen.
        cboImpuesto.SelectedValue = 0
        cboClasificacion.SelectedValue = -1
        cboUnidadMedida.SelectedValue = 0
        chkIVA.Checked = False
        chkVigencia.Checked = False

        txtid.Enabled = True
        cmdCancelar.Enabled = False
        btnGuardar.Enabled = False
        btnBproducto.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads the product whose code is in txtid. If it is found, the controls are filled from the
    ''' DTO; if not, the fields keep their contents and save is enabled so the code can be stored as
    ''' a new product. Either way the code stays locked until Limpiar runs.
    ''' </summary>
    Sub Mostar_Producto()

        Try
            _clsProducto.IdProducto = txtid.Text
            _clsProducto.Buscar_Producto_Evretix("")

            If _clsProducto.Existe Then
                cboUnidadMedida.SelectedValue = _clsProducto.dtoProducto.UNIM_ID_UNIDAD_MEDIDA
                txtNombre.Text = _clsProducto.dtoProducto.PROD_DESCRIPCION
                txtDescripcion.Text = _clsProducto.dtoProducto.PROD_DESCRIPCION_LARGA
                txtCodigo.Text = _clsProducto.dtoProducto.PROD_CODIGO_BARRA
                ' Only "S" gives checked; any other value, including "N", leaves it unchecked.
                chkIVA.Checked = IIf(_clsProducto.dtoProducto.PROD_AFECTO_IMPTO = "S", True, False)
                chkVigencia.Checked = IIf(_clsProducto.dtoProducto.PROD_VIGENCIA = "S", True, False)
                cboImpuesto.SelectedValue = _clsProducto.dtoProducto.TIMP_ID_CODIGO
                ' A value of 0 or less clears the selection.
                If _clsProducto.dtoProducto.PROD_CLASIFICACION > 0 Then
                    cboClasificacion.SelectedValue = _clsProducto.dtoProducto.PROD_CLASIFICACION
                Else
                    cboClasificacion.SelectedIndex = -1
                End If
                txtAbreviacion.Text = _clsProducto.dtoProducto.PROD_ABREVIACION
                cmdCancelar.Enabled = True
                btnGuardar.Enabled = True

                txtid.Enabled = False
            Else
                txtid.Enabled = False
                btnGuardar.Enabled = True
                cmdCancelar.Enabled = True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the code box; an empty code skips the lookup, and since e.Cancel is
    ''' never set, a failed lookup only shows a message.
    ''' </summary>
    Private Sub txtid_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtid.Validating
        Try
            If txtid.Text <> "" Then
                Mostar_Producto()
                btnBproducto.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Never returns False: missing fields are joined and thrown as one exception, e.g. no unit and
    ''' no name gives two messages separated by &lt;BR&gt;, shown by the caller's Catch.
    ''' </summary>
    Function Validar_Datos() As Boolean
        Dim strr As String

        strr = ""

        If cboUnidadMedida.SelectedValue = 0 Then
            strr = strr & "- Debe ingresar el código de la Unidad de Medida<BR>"
        End If
        If txtid.Text = "" Then
            strr = strr & "- Debe ingresar el código del Producto<BR>"
        End If

        If txtNombre.Text = "" Then
            strr = strr & "- Debe ingresar la descripción del Producto<BR>"
        End If


        If strr = "" Then
            Return True
        Else
            Throw New Exception(strr)
        End If

    End Function

    Private Sub cmdCancelar_Click(sender As Object, e As EventArgs) Handles cmdCancelar.Click
        Limpiar()
    End Sub


    Private Sub btnGuardar_Click(sender As Object, e As EventArgs) Handles btnGuardar.Click
        Try
            If Validar_Datos() Then
                ' A new DTO per save, so only the fields assigned below come from the form.
                _clsProducto.dtoProducto = New dtoProductosWeb

                ' Written as "S"/"N", the encoding Mostar_Producto reads back.
                _clsProducto.dtoProducto.PROD_AFECTO_IMPTO = IIf(chkIVA.Checked = True, "S", "N")
                _clsProducto.dtoProducto.PROD_CODIGO_BARRA = txtCodigo.Text
                _clsProducto.dtoProducto.PROD_DESCRIPCION = txtNombre.Text
                _clsProducto.dtoProducto.PROD_DESCRIPCION_LARGA = txtDescripcion.Text
                _clsProducto.dtoProducto.PROD_ABREVIACION = txtAbreviacion.Text
                _clsProducto.dtoProducto.PROD_ID_CODIGO = txtid.Text
                _clsProducto.dtoProducto.PROD_CLASIFICACION = cboClasificacion.SelectedValue
                _clsProducto.dtoProducto.UNIM_ID_UNIDAD_MEDIDA = cboUnidadMedida.SelectedValue
                _clsProducto.dtoProducto.PROD_USER_CUENTA = grl_usuario
                _clsProducto.dtoProducto.PROD_USR_FECHA = ""

                _clsProducto.dtoProducto.PROD_VIGENCIA = IIf(chkVigencia.Checked = True, "S", "N")
                _clsProducto.dtoProducto.TIMP_ID_CODIGO = cboImpuesto.SelectedValue
                _clsProducto.Grabar_Producto_Evretix()
                ' Reached only after a successful write; on failure the Catch leaves the entered
                ' data on screen.
                Limpiar()
                MsgBox("Datos guardados correctamente.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdSalir_Click(sender As Object, e As EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

    Private Sub btnBproducto_Click(sender As Object, e As EventArgs) Handles btnBproducto.Click

        Try
            ' Cleared first so a code from an earlier search is not reused when the dialog closes
            ' without a choice.
            str_retorno = ""
            Dim obj As New BProductoWeb
            ' Modal; after it closes, a non-empty str_retorno is taken as the chosen product code.
            obj.ShowDialog()
            If str_retorno <> "" Then
                If str_retorno <> "" Then
                    txtid.Text = str_retorno
                    Mostar_Producto()
                    btnBproducto.Enabled = False
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
End Class
