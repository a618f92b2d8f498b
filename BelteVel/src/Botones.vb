' Lays out a form at run time from a stored XML design, lets the user rearrange and restyle it,
' and writes the design back. On load, the design XML is fetched through _clsBotonera and
' deserialized into a syroBex.DisenoForms object. That object becomes two groups of buttons plus a
' set of labels, each placed, sized, coloured and given a font from its entry. Shared mouse
' handlers drag a control, or resize it from its bottom-right corner; right-click menus restyle,
' copy and paste format, or delete the clicked control, and double-click edits a label's text
' through an overlaid text box. Saving walks the form's controls, rebuilds a fresh design object
' from their current state, serializes it and stores it through _clsBotonera.
Imports syroBex.DisenoForms
Imports clsValviria

Public Class Botones
    Private _DTOBotones As syroBex.DisenoForms
    ''' <summary>
    ''' Holds the design XML. Botones_Load replaces this initial value with the text read through
    ''' _clsBotonera before Armar_Botones parses it, and saving overwrites it again with the newly
    ''' serialized design.
    ''' </summary>
    Private _xmlStr As String = "<?xml version=""1.0"" encoding=""iso-8859-1""?><BtnGastos xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""><Gastos Codigo=""1"" Descripcion=""PAGO SEGUROS"" ColorFondo=""#0000FF"" ColorLetra=""#F8F8FF"" FontName=""Microsoft Sans Serif"" FontSize=""12"" Bold=""True"" Italic=""False"" Alto=""75"" Ancho=""170"" PosicionX=""1089"" PosicionY=""268"" /><Gastos Codigo=""2"" Descripcion=""PAGO AGUA"" ColorFondo=""#FF8040"" ColorLetra=""#F8F8FF"" FontName=""Microsoft Sans Serif"" FontSize=""12"" Bold=""False"" Italic=""True"" Alto=""75"" Ancho=""170"" PosicionX=""1087"" PosicionY=""378"" /><Gastos Codigo=""3"" Descripcion=""PAGO LUZ"" ColorFondo=""#FF0000"" ColorLetra=""#F8F8FF"" FontName=""Microsoft Sans Serif"" FontSize=""12"" Bold=""True"" Italic=""False"" Alto=""75"" Ancho=""170"" PosicionX=""562"" PosicionY=""266"" /><Gastos Codigo=""4"" Descripcion=""PAGO INTERNET "" ColorFondo=""#008080"" ColorLetra=""#F8F8FF"" FontName=""Microsoft Sans Serif"" FontSize=""12"" Bold=""False"" Italic=""False"" Alto=""75"" Ancho=""170"" PosicionX=""563"" PosicionY=""34"" /><Gastos Codigo=""5"" Descripcion=""PAGO DIRECTV"" ColorFondo=""#FF0000"" ColorLetra=""#F8F8FF"" FontName=""Microsoft Sans Serif"" FontSize=""12"" Bold=""True"" Italic=""True"" Alto=""75"" Ancho=""170"" PosicionX=""564"" PosicionY=""139"" /><Gastos Codigo=""6"" Descripcion=""PAGO CELULARES"" ColorFondo=""#FF0000"" ColorLetra=""#F8F8FF"" FontName=""Microsoft Sans Serif"" FontSize=""14"" Bold=""True"" Italic=""False"" Alto=""75"" Ancho=""170"" PosicionX=""802"" PosicionY=""143"" /><Gastos Codigo=""7"" Descripcion=""PAGO GAS"" ColorFondo=""#FF0000"" ColorLetra=""#F8F8FF"" FontName=""Perpetua Titling MT"" FontSize=""14"" Bold=""True"" Italic=""False"" Alto=""75"" Ancho=""170"" PosicionX=""801"" PosicionY=""37"" /><Gastos Codigo=""8"" Descripcion=""NETFLIX"" ColorFondo=""#008080"" ColorLetra=""#F8F8FF"" FontName=""Perpetua Titling MT"" FontSize=""16"" Bold=""True"" Italic=""False"" Alto=""75"" Ancho=""170"" PosicionX=""801"" PosicionY=""266"" /><Gastos Codigo=""9"" Descripcion=""GASTOS COMUNES VIÑA DEL MAR"" ColorFondo=""#FFFF80"" ColorLetra=""#0000FF"" FontName=""Microsoft Sans Serif"" FontSize=""16"" Bold=""True"" Italic=""False"" Alto=""74"" Ancho=""287"" PosicionX=""89"" PosicionY=""264"" /></BtnGastos>"
    ''' <summary>
    ''' Buttons of the BtnGastos group; their names start with "btnC_", which the save routine uses
    ''' to tell them apart from every other button.
    ''' </summary>
    Private cmdGastos() As Button
    ''' <summary>
    ''' Buttons of the BtnAbonos group, named with "btnA_"; on save, any button whose name prefix is
    ''' not "btnC" ends up in this group.
    ''' </summary>
    Private cmdAbonos() As Button
    ''' <summary>
    ''' Points only at the most recently created label; each label keeps working through its own
    ''' event handlers, not through this field.
    ''' </summary>
    Private Etiqueta As Label
    ''' <summary>
    ''' isDragging and _resizing track a drag or resize in progress for buttons, while the l_ fields
    ''' below do the same for labels.
    ''' </summary>
    Private isDragging As Boolean = False
    ''' <summary>
    ''' Last mouse position, in the control's own coordinates, used as the reference point for each
    ''' step of a corner resize.
    ''' </summary>
    Private _cursorStartPoint As Point
    Private _resizing As Boolean = False
    ''' <summary>
    ''' Where the mouse grabbed the control at the start of a drag, relative to its top-left corner;
    ''' buttons and labels share it.
    ''' </summary>
    Private mouseX, mouseY As Integer
    Private NombreColor As String
    ''' <summary>
    ''' The button last right-clicked; the button context-menu actions (colours, font, copy and
    ''' paste of format, delete) act on it.
    ''' </summary>
    Dim _boton As Button
    ''' <summary>
    ''' The c_ fields hold the format copied by cpFormatoBoton for the paste menu items.
    ''' </summary>
    Private c_Backcolor As Color
    Private c_forecolor As Color
    Private c_font As Font
    Private c_Width As Integer
    Private c_Height As Integer
    ''' <summary>
    ''' Loads and stores the design XML through its strConexion, Buscar, xmlStr and Grabar members.
    ''' </summary>
    Dim _clsBotonera As New syroBex.DisenoForm
    Private l_isResizing As Boolean = False
    ''' <summary>
    ''' Width in pixels of the bottom-right band that starts a label resize; the button handlers use
    ''' the same 10 as a literal.
    ''' </summary>
    Private l_resizeArea As Integer = 10
    Private l_isDragging As Boolean = False

    Private Sub Botones_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The connection must be set and Buscar run before xmlStr is read, so that Armar_Botones
        ' parses the stored design rather than the field's initial value.
        _clsBotonera.strConexion = _dtoEmpresa.Conexionbd
        _clsBotonera.Buscar("")
        _xmlStr = _clsBotonera.xmlStr

        ' Paste items stay disabled until cpFormatoBoton has copied a format, so they never apply
        ' the unset c_ values.
        pgFormatoBoton.Enabled = False
        pgFormatoTexto.Enabled = False
        pgTamano.Enabled = False
        pgColorBoton.Enabled = False

        Armar_Botones()

        ' Establece el Renderer personalizado para el Menú   
        MenuStrip1.Renderer = New ToolStripProfessionalRenderer(New ColorPersonalizado())

        ' Establece el color de Ítems    
        For Each item As ToolStripItem In MenuStrip1.Items
            ' Each menu, including the two context menus below, gets the same renderer and white
            ' item text, applied recursively to nested submenus.
            RecorrerItemsMenu(item)
        Next

        mnuBotonGasto.Renderer = New ToolStripProfessionalRenderer(New ColorPersonalizado())

        For Each item As ToolStripItem In mnuBotonGasto.Items
            RecorrerItemsMenu(item)
        Next

        mnuLabel.Renderer = New ToolStripProfessionalRenderer(New ColorPersonalizado())
        For Each item As ToolStripItem In mnuLabel.Items
            RecorrerItemsMenu(item)
        Next

    End Sub

    ''' <summary>
    ''' Sets an item's text white, then recurses into its drop-down items when it has any, so every
    ''' level of a menu tree is covered.
    ''' </summary>
    Private Sub RecorrerItemsMenu(ByVal item As ToolStripItem)
        ' Pone los texto en blanco  
        item.ForeColor = Color.White

        Dim toolStripMenuItem As ToolStripDropDownItem = TryCast(item, ToolStripDropDownItem)

        If Not toolStripMenuItem Is Nothing Then
            For Each subItem As ToolStripItem In toolStripMenuItem.DropDownItems
                RecorrerItemsMenu(subItem)
            Next

        End If
    End Sub

    Private Sub Armar_Botones()

        ' The deserialized object must carry BtnGastos, BtnAbonos, Etiquetas and Forms, since each
        ' is read below.
        _DTOBotones = clsValviria.Serializar.DesSerializeObjeto(Of syroBex.DisenoForms)(_xmlStr)

        ' ReDim to Count - 1 gives exactly Count slots; with a count of zero the bound is -1, the
        ' array is empty and the loop body never runs.
        ReDim cmdGastos(_DTOBotones.BtnGastos.Count - 1)
        Dim POS_X As Integer = 5
        Dim POS_Y As Integer = 5
        For Indice As Integer = 0 To cmdGastos.Length - 1

            cmdGastos(Indice) = New Button()
            ' The "btnC_" prefix is what the save routine splits on "_" to put this button back
            ' into BtnGastos.
            cmdGastos(Indice).Name = "btnC_" & _DTOBotones.BtnGastos(Indice).Codigo
            cmdGastos(Indice).Text = _DTOBotones.BtnGastos(Indice).Descripcion
            ' Tag keeps "Codigo|Descripcion"; on save only the part before "|" is read back as the
            ' code, e.g. "3|Some text" yields 3.
            cmdGastos(Indice).Tag = _DTOBotones.BtnGastos(Indice).Codigo & "|" & _DTOBotones.BtnGastos(Indice).Descripcion
            ' Both button groups share these handlers, so every button can be dragged, resized and
            ' right-clicked the same way.
            AddHandler cmdGastos(Indice).Click, AddressOf btnGastos_Click
            AddHandler cmdGastos(Indice).MouseDown, AddressOf btnGastos_MouseDown
            AddHandler cmdGastos(Indice).MouseMove, AddressOf btnGastos_MouseMove
            AddHandler cmdGastos(Indice).MouseUp, AddressOf btnGastos_MouseUp
            ' A style is applied only when the value equals "True". Bold Or Italic is 1 Or 2 = 3,
            ' the same as combining both flags.
            If _DTOBotones.BtnGastos(Indice).Bold = "True" And _DTOBotones.BtnGastos(Indice).Italic = "True" Then
                cmdGastos(Indice).Font = New Font(_DTOBotones.BtnGastos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnGastos(Indice).FontSize), FontStyle.Bold Or FontStyle.Italic)
            ElseIf _DTOBotones.BtnGastos(Indice).Bold = "True" Then
                cmdGastos(Indice).Font = New Font(_DTOBotones.BtnGastos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnGastos(Indice).FontSize), FontStyle.Bold)
            ElseIf _DTOBotones.BtnGastos(Indice).Italic = "True" Then
                cmdGastos(Indice).Font = New Font(_DTOBotones.BtnGastos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnGastos(Indice).FontSize), FontStyle.Italic)
            Else
                cmdGastos(Indice).Font = New Font(_DTOBotones.BtnGastos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnGastos(Indice).FontSize))
            End If

            ' Size and position come from text attributes through CInt, e.g. Ancho "170" and Alto
            ' "75" give a 170 x 75 button; a value that is not numeric throws here.
            cmdGastos(Indice).Size = New System.Drawing.Size(CInt(_DTOBotones.BtnGastos(Indice).Ancho), CInt(_DTOBotones.BtnGastos(Indice).Alto))
            cmdGastos(Indice).Location = New Point(CInt(_DTOBotones.BtnGastos(Indice).PosicionX), CInt(_DTOBotones.BtnGastos(Indice).PosicionY))
            cmdGastos(Indice).FlatStyle = FlatStyle.Flat
            cmdGastos(Indice).FlatAppearance.BorderColor = System.Drawing.Color.Gray
            ' Colours are stored as #RRGGBB text and turned into Color values with
            ' ColorTranslator.FromHtml, matching the format the save routine writes.
            cmdGastos(Indice).BackColor = ColorTranslator.FromHtml(_DTOBotones.BtnGastos(Indice).ColorFondo)
            cmdGastos(Indice).ForeColor = ColorTranslator.FromHtml(_DTOBotones.BtnGastos(Indice).ColorLetra)
            Me.Controls.Add(cmdGastos(Indice))
        Next

        ' Same construction as the BtnGastos loop, with the "btnA_" name prefix.
        ReDim cmdAbonos(_DTOBotones.BtnAbonos.Count - 1)
        POS_X = 5
        POS_Y = 5
        For Indice As Integer = 0 To cmdAbonos.Length - 1
            cmdAbonos(Indice) = New Button()
            cmdAbonos(Indice).Name = "btnA_" & _DTOBotones.BtnAbonos(Indice).Codigo
            cmdAbonos(Indice).Text = _DTOBotones.BtnAbonos(Indice).Descripcion
            cmdAbonos(Indice).Tag = _DTOBotones.BtnAbonos(Indice).Codigo & "|" & _DTOBotones.BtnAbonos(Indice).Descripcion
            AddHandler cmdAbonos(Indice).Click, AddressOf btnGastos_Click
            AddHandler cmdAbonos(Indice).MouseDown, AddressOf btnGastos_MouseDown
            AddHandler cmdAbonos(Indice).MouseMove, AddressOf btnGastos_MouseMove
            AddHandler cmdAbonos(Indice).MouseUp, AddressOf btnGastos_MouseUp
            If _DTOBotones.BtnAbonos(Indice).Bold = "True" And _DTOBotones.BtnAbonos(Indice).Italic = "True" Then
                cmdAbonos(Indice).Font = New Font(_DTOBotones.BtnAbonos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnAbonos(Indice).FontSize), FontStyle.Bold Or FontStyle.Italic)
            ElseIf _DTOBotones.BtnAbonos(Indice).Bold = "True" Then
                cmdAbonos(Indice).Font = New Font(_DTOBotones.BtnAbonos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnAbonos(Indice).FontSize), FontStyle.Bold)
            ElseIf _DTOBotones.BtnAbonos(Indice).Italic = "True" Then
                cmdAbonos(Indice).Font = New Font(_DTOBotones.BtnAbonos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnAbonos(Indice).FontSize), FontStyle.Italic)
            Else
                cmdAbonos(Indice).Font = New Font(_DTOBotones.BtnAbonos(Indice).FontName, Convert.ToSingle(_DTOBotones.BtnAbonos(Indice).FontSize))
            End If

            cmdAbonos(Indice).Size = New System.Drawing.Size(CInt(_DTOBotones.BtnAbonos(Indice).Ancho), CInt(_DTOBotones.BtnAbonos(Indice).Alto))
            cmdAbonos(Indice).Location = New Point(CInt(_DTOBotones.BtnAbonos(Indice).PosicionX), CInt(_DTOBotones.BtnAbonos(Indice).PosicionY))
            cmdAbonos(Indice).FlatStyle = FlatStyle.Flat
            cmdAbonos(Indice).FlatAppearance.BorderColor = System.Drawing.Color.Gray
            cmdAbonos(Indice).BackColor = ColorTranslator.FromHtml(_DTOBotones.BtnAbonos(Indice).ColorFondo)
            cmdAbonos(Indice).ForeColor = ColorTranslator.FromHtml(_DTOBotones.BtnAbonos(Indice).ColorLetra)
            Me.Controls.Add(cmdAbonos(Indice))


        Next


        ' Labels are not kept in an array; each one is created, wired and added to the form, and
        ' only its handlers reference it afterwards.
        For Indice As Integer = 0 To _DTOBotones.Etiquetas.Length - 1
            Etiqueta = New Label
            Etiqueta.Text = _DTOBotones.Etiquetas(Indice).Descripcion
            ' Style flags are matched against the exact, case-sensitive text "True"; any other
            ' value leaves that style off.
            If _DTOBotones.Etiquetas(Indice).Bold = "True" And _DTOBotones.Etiquetas(Indice).Italic = "True" Then
                Etiqueta.Font = New Font(_DTOBotones.Etiquetas(Indice).FontName, Convert.ToSingle(_DTOBotones.Etiquetas(Indice).FontSize), FontStyle.Bold Or FontStyle.Italic)
            ElseIf _DTOBotones.Etiquetas(Indice).Bold = "True" Then
                Etiqueta.Font = New Font(_DTOBotones.Etiquetas(Indice).FontName, Convert.ToSingle(_DTOBotones.Etiquetas(Indice).FontSize), FontStyle.Bold)
            ElseIf _DTOBotones.Etiquetas(Indice).Italic = "True" Then
                Etiqueta.Font = New Font(_DTOBotones.Etiquetas(Indice).FontName, Convert.ToSingle(_DTOBotones.Etiquetas(Indice).FontSize), FontStyle.Italic)
            Else
                Etiqueta.Font = New Font(_DTOBotones.Etiquetas(Indice).FontName, Convert.ToSingle(_DTOBotones.Etiquetas(Indice).FontSize))
            End If
            AddHandler Etiqueta.MouseDoubleClick, AddressOf Etiqueta_MouseDoubleClick
            AddHandler Etiqueta.MouseDown, AddressOf Etiqueta_MouseDown
            AddHandler Etiqueta.MouseMove, AddressOf Etiqueta_MouseMove
            AddHandler Etiqueta.MouseUp, AddressOf Etiqueta_MouseUp
            ' AutoSize is turned off so the stored Ancho and Alto, and later resizes by mouse,
            ' decide the label's size.
            Etiqueta.AutoSize = False
            Etiqueta.BorderStyle = BorderStyle.Fixed3D

            Etiqueta.Size = New System.Drawing.Size(CInt(_DTOBotones.Etiquetas(Indice).Ancho), CInt(_DTOBotones.Etiquetas(Indice).Alto))
            Etiqueta.Location = New Point(CInt(_DTOBotones.Etiquetas(Indice).PosicionX), CInt(_DTOBotones.Etiquetas(Indice).PosicionY))
            ' Label text is drawn white; the stored ColorLetra is not applied here.
            Etiqueta.ForeColor = Color.White
            Me.Controls.Add(Etiqueta)

        Next

        ' The form's own size is restored from the Forms entry and then centred on screen.
        Me.Height = CInt(_DTOBotones.Forms.Alto)
        Me.Width = CInt(_DTOBotones.Forms.Ancho)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.CenterToScreen()
    End Sub

    Private Sub btnGastos_Click(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' A press starts a resize only when MouseMove has already switched the cursor to SizeNWSE and
    ''' the press lands in the 10-pixel bottom-right band; otherwise a left press starts a drag and
    ''' remembers the grab offset.
    ''' </summary>
    Private Sub btnGastos_MouseDown(sender As Object, e As MouseEventArgs)
        If sender.Cursor = Cursors.SizeNWSE Then
            ' Example: on a 170 x 75 button a press at (165, 70) qualifies, because 165 >= 160 and
            ' 70 >= 65.
            If e.X >= sender.Width - 10 AndAlso e.Y >= sender.Height - 10 Then
                _resizing = True
                _cursorStartPoint = e.Location
            End If
        Else
            If e.Button = MouseButtons.Left Then
                isDragging = True
                mouseX = e.X
                mouseY = e.Y
            End If
        End If
    End Sub

    Private Sub btnGastos_MouseMove(sender As Object, e As MouseEventArgs)
        If isDragging Then
            ' e.X and e.Y are relative to the button, which moves with the mouse, so adding the
            ' change from the grab offset keeps the same point under the cursor; e.g. Left 100,
            ' grab at X 20, mouse now at X 35 gives newX 115.
            Dim newX As Integer = sender.Left + (e.X - mouseX)
            Dim newY As Integer = sender.Top + (e.Y - mouseY)

            ' Only the left and top edges are clamped at zero; the right and bottom edges have no
            ' limit here.
            If newX < 0 Then newX = 0
            If newY < 0 Then newY = 0

            sender.Location = New Point(newX, newY)
        Else
            ' While not dragging, the cursor shape is what signals the resize corner to MouseDown.
            If e.X >= sender.Width - 10 AndAlso e.Y >= sender.Height - 10 Then
                sender.Cursor = Cursors.SizeNWSE
            Else
                sender.Cursor = Cursors.Hand
            End If

            If _resizing Then
                ' The top-left corner stays fixed during a resize, so the change since the last
                ' event is added directly and the reference point is reset each step; e.g. last Y
                ' 70, now 80 adds 10 to Height.
                sender.Height += e.Y - _cursorStartPoint.Y
                sender.Width += e.X - _cursorStartPoint.X
                _cursorStartPoint = e.Location
            End If
        End If
    End Sub

    Private Sub btnGastos_MouseUp(sender As Object, e As MouseEventArgs)

        ' A right release opens the button menu at the cursor and records which button it targets;
        ' any other release ends drag and resize and restores the default cursor.
        If e.Button = MouseButtons.Right Then
            NombreColor = ""

            mnuBotonGasto.Show(Cursor.Position)
            _boton = sender
            _resizing = False

        Else
            isDragging = False
            _resizing = False
            sender.Cursor = Cursors.Default
        End If
    End Sub


    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
        ' The chosen colour is written as #RRGGBB from its R, G and B parts, so any alpha is
        ' dropped, giving the same text form the save routine stores.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then

            NombreColor = ColorDialog1.Color.Name
            Dim HexColor As String
            HexColor = String.Format("#{0:X2}{1:X2}{2:X2}",
                                                ColorDialog1.Color.R,
                                                ColorDialog1.Color.G,
                                                ColorDialog1.Color.B)

            _boton.BackColor = ColorTranslator.FromHtml(HexColor)
            _boton = New Button
        End If
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
        ' Same as the background action, applied to the text colour.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then

            NombreColor = ColorDialog1.Color.Name
            Dim HexColor As String
            HexColor = String.Format("#{0:X2}{1:X2}{2:X2}",
                                                ColorDialog1.Color.R,
                                                ColorDialog1.Color.G,
                                                ColorDialog1.Color.B)

            _boton.ForeColor = ColorTranslator.FromHtml(HexColor)
            _boton = New Button
        End If
    End Sub

    Private Sub CambiarLetraDelTextoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarLetraDelTextoToolStripMenuItem.Click
        ' The font chosen in the dialog is assigned as is, and the save routine later reads its
        ' name, size and styles back from the button.
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            _boton.Font = FontDialog1.Font
        End If

    End Sub

    ''' <summary>
    ''' Copies size, font and colours of the right-clicked button into the c_ fields and enables the
    ''' paste items, which each apply part or all of this copy to whichever button is right-clicked
    ''' next.
    ''' </summary>
    Private Sub cpFormatoBoton_Click(sender As Object, e As EventArgs) Handles cpFormatoBoton.Click
        c_Backcolor = _boton.BackColor
        c_forecolor = _boton.ForeColor
        ' Font is a reference type, so the copy shares the same Font object with the source
        ' button.
        c_font = _boton.Font
        c_Width = _boton.Width
        c_Height = _boton.Height

        pgFormatoBoton.Enabled = True
        pgFormatoTexto.Enabled = True
        pgTamano.Enabled = True
        pgColorBoton.Enabled = True
    End Sub

    ''' <summary>
    ''' Pastes only the copied width and height.
    ''' </summary>
    Private Sub pgTamano_Click(sender As Object, e As EventArgs) Handles pgTamano.Click
        _boton.Width = c_Width
        _boton.Height = c_Height
    End Sub

    Private Sub pgFormatoTexto_Click(sender As Object, e As EventArgs) Handles pgFormatoTexto.Click
        _boton.Font = c_font
    End Sub

    Private Sub pgColorBoton_Click(sender As Object, e As EventArgs) Handles pgColorBoton.Click
        _boton.BackColor = c_Backcolor
        _boton.ForeColor = c_forecolor
    End Sub

    ''' <summary>
    ''' Applies the whole copied format at once: size, font and both colours.
    ''' </summary>
    Private Sub pgFormatoBoton_Click(sender As Object, e As EventArgs) Handles pgFormatoBoton.Click
        _boton.Width = c_Width
        _boton.Height = c_Height
        _boton.Font = c_font
        _boton.BackColor = c_Backcolor
        _boton.ForeColor = c_forecolor

    End Sub

    Private Sub tlsmSalir_Click(sender As Object, e As EventArgs) Handles tlsmSalir.Click
        Me.Close()
    End Sub

    Private Sub MantencíonToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MantencíonToolStripMenuItem.Click
        ' A fresh design object is built from what is on the form now, so nothing from the loaded
        ' design survives unless its control is still on the form.
        Dim _dtoControles As New syroBex.DisenoForms

        _dtoControles.Forms = New syroBex.DisenoFormsForms
        ' The form's current size is saved so Armar_Botones can restore it on the next load.
        _dtoControles.Forms.Alto = Me.Height
        _dtoControles.Forms.Ancho = Me.Width
        Try
            ' The three arrays start empty so Length and Array.Resize below work from zero.
            If _dtoControles.BtnGastos Is Nothing Then _dtoControles.BtnGastos = New syroBex.DisenoFormsGastos() {}
            If _dtoControles.BtnAbonos Is Nothing Then _dtoControles.BtnAbonos = New syroBex.DisenoFormsAbonos() {}
            If _dtoControles.Etiquetas Is Nothing Then _dtoControles.Etiquetas = New syroBex.DisenoFormsLabel() {}

            Dim _length As Integer
            Dim _index As Integer

            ' Controls are visited in Me.Controls order, which becomes the order of entries in the
            ' saved arrays; controls that are neither Button nor Label, such as txtTextoLabel, are
            ' skipped.
            For Each _control As Control In Me.Controls
                If TypeOf _control Is Button Then
                    ' The part before the first "_" picks the group: "btnC_3" gives "btnC" and
                    ' goes to BtnGastos, every other button goes to BtnAbonos.
                    If _control.Name.Split("_")(0) = "btnC" Then 'Columnas BotonGasto
                        ' Each match grows the array by one and fills the new last slot; e.g.
                        ' Length 2 becomes 3 and the entry is written at index 2.
                        _length = _dtoControles.BtnGastos.Length + 1
                        _index = _length - 1
                        Array.Resize(_dtoControles.BtnGastos, _length) 'Redimenciona el Arreglo.
                        _dtoControles.BtnGastos(_index) = New syroBex.DisenoFormsGastos()
                        ' Val reads the leading number of the Tag part before "|", e.g. "7|text"
                        ' gives 7.
                        _dtoControles.BtnGastos(_index).Codigo = Val(_control.Tag.split("|")(0))
                        _dtoControles.BtnGastos(_index).Descripcion = _control.Text
                        _dtoControles.BtnGastos(_index).FontName = _control.Font.Name
                        _dtoControles.BtnGastos(_index).FontSize = _control.Font.Size
                        ' Bold and Italic are taken from the live font, so styles set through the
                        ' font dialog or a paste are saved too.
                        _dtoControles.BtnGastos(_index).Bold = _control.Font.Bold
                        _dtoControles.BtnGastos(_index).Italic = _control.Font.Italic

                        _dtoControles.BtnGastos(_index).Ancho = _control.Size.Width
                        _dtoControles.BtnGastos(_index).Alto = _control.Size.Height
                        _dtoControles.BtnGastos(_index).PosicionX = _control.Location.X
                        _dtoControles.BtnGastos(_index).PosicionY = _control.Location.Y
                        ' Colours are written as #RRGGBB, the form ColorTranslator.FromHtml reads
                        ' back on load.
                        _dtoControles.BtnGastos(_index).ColorFondo = String.Format("#{0:X2}{1:X2}{2:X2}", _control.BackColor.R, _control.BackColor.G, _control.BackColor.B)
                        _dtoControles.BtnGastos(_index).ColorLetra = String.Format("#{0:X2}{1:X2}{2:X2}", _control.ForeColor.R, _control.ForeColor.G, _control.ForeColor.B)
                    Else
                        _length = _dtoControles.BtnAbonos.Length + 1
                        _index = _length - 1
                        Array.Resize(_dtoControles.BtnAbonos, _length) 'Redimenciona el Arreglo.
                        _dtoControles.BtnAbonos(_index) = New syroBex.DisenoFormsAbonos()
                        _dtoControles.BtnAbonos(_index).Codigo = Val(_control.Tag.split("|")(0))
                        _dtoControles.BtnAbonos(_index).Descripcion = _control.Text
                        _dtoControles.BtnAbonos(_index).FontName = _control.Font.Name
                        _dtoControles.BtnAbonos(_index).FontSize = _control.Font.Size
                        _dtoControles.BtnAbonos(_index).Bold = _control.Font.Bold
                        _dtoControles.BtnAbonos(_index).Italic = _control.Font.Italic

                        _dtoControles.BtnAbonos(_index).Ancho = _control.Size.Width
                        _dtoControles.BtnAbonos(_index).Alto = _control.Size.Height
                        _dtoControles.BtnAbonos(_index).PosicionX = _control.Location.X
                        _dtoControles.BtnAbonos(_index).PosicionY = _control.Location.Y
                        _dtoControles.BtnAbonos(_index).ColorFondo = String.Format("#{0:X2}{1:X2}{2:X2}", _control.BackColor.R, _control.BackColor.G, _control.BackColor.B)
                        _dtoControles.BtnAbonos(_index).ColorLetra = String.Format("#{0:X2}{1:X2}{2:X2}", _control.ForeColor.R, _control.ForeColor.G, _control.ForeColor.B)
                    End If

                ElseIf TypeOf _control Is Label Then
                    ' Labels carry no code; their description, font, size, position and both
                    ' colours are saved.
                    _length = _dtoControles.Etiquetas.Length + 1
                    _index = _length - 1
                    Array.Resize(_dtoControles.Etiquetas, _length) 'Redimenciona el Arreglo.
                    _dtoControles.Etiquetas(_index) = New syroBex.DisenoFormsLabel()
                    _dtoControles.Etiquetas(_index).Descripcion = _control.Text
                    _dtoControles.Etiquetas(_index).FontName = _control.Font.Name
                    _dtoControles.Etiquetas(_index).FontSize = _control.Font.Size
                    _dtoControles.Etiquetas(_index).Bold = _control.Font.Bold
                    _dtoControles.Etiquetas(_index).Italic = _control.Font.Italic

                    _dtoControles.Etiquetas(_index).Ancho = _control.Size.Width
                    _dtoControles.Etiquetas(_index).Alto = _control.Size.Height
                    _dtoControles.Etiquetas(_index).PosicionX = _control.Location.X
                    _dtoControles.Etiquetas(_index).PosicionY = _control.Location.Y
                    _dtoControles.Etiquetas(_index).ColorFondo = String.Format("#{0:X2}{1:X2}{2:X2}", _control.BackColor.R, _control.BackColor.G, _control.BackColor.B)
                    _dtoControles.Etiquetas(_index).ColorLetra = String.Format("#{0:X2}{1:X2}{2:X2}", _control.ForeColor.R, _control.ForeColor.G, _control.ForeColor.B)

                End If
            Next
            ' Serializes the rebuilt object and hands it to _clsBotonera, which stores it; _xmlStr
            ' is updated too, so it matches what was stored.
            _xmlStr = clsValviria.Serializar.SerializeObjeto(Of syroBex.DisenoForms)(_dtoControles)

            _clsBotonera.xmlStr = _xmlStr
            _clsBotonera.Grabar()

            MsgBox("Datos guardados correctamente.")

        Catch ex As Exception
            ' An exception anywhere in the walk, serialization or store is shown to the user and
            ' skips the rest, so the success message appears only when Grabar returned normally.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub tlsmImpFlejes_Click(sender As Object, e As EventArgs) Handles tlsmImpFlejes.Click

        ' Adds a label with default text at (50, 50), wired to the same handlers as loaded labels,
        ' so the next save includes it with the rest.
        Etiqueta = New Label
        Etiqueta.Text = "Nueva Etiqueta"
        Etiqueta.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        AddHandler Etiqueta.MouseDoubleClick, AddressOf Etiqueta_MouseDoubleClick
        AddHandler Etiqueta.MouseDown, AddressOf Etiqueta_MouseDown
        AddHandler Etiqueta.MouseMove, AddressOf Etiqueta_MouseMove
        AddHandler Etiqueta.MouseUp, AddressOf Etiqueta_MouseUp
        Etiqueta.AutoSize = False
        Etiqueta.BorderStyle = BorderStyle.Fixed3D
        Etiqueta.Location = New Point(50, 50)
        Etiqueta.ForeColor = Color.White
        Me.Controls.Add(Etiqueta)
    End Sub
    ''' <summary>
    ''' Mirrors the button handler but uses the l_ flags and l_resizeArea, so labels and buttons
    ''' keep separate drag and resize flags.
    ''' </summary>
    Private Sub Etiqueta_MouseDown(sender As Object, e As MouseEventArgs)
        If sender.Cursor = Cursors.SizeNWSE Then
            If e.X >= sender.Width - l_resizeArea AndAlso e.Y >= sender.Height - l_resizeArea Then
                l_isResizing = True
                _cursorStartPoint = e.Location
            End If
        Else
            If e.Button = MouseButtons.Left Then
                l_isDragging = True
                mouseX = e.X
                mouseY = e.Y
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same drag and corner-resize arithmetic as btnGastos_MouseMove, with l_resizeArea as the
    ''' corner band.
    ''' </summary>
    Private Sub Etiqueta_MouseMove(sender As Object, e As MouseEventArgs)
        If l_isDragging Then
            Dim newX As Integer = sender.Left + (e.X - mouseX)
            Dim newY As Integer = sender.Top + (e.Y - mouseY)

            If newX < 0 Then newX = 0
            If newY < 0 Then newY = 0

            sender.Location = New Point(newX, newY)
        Else
            If e.X >= sender.Width - l_resizeArea AndAlso e.Y >= sender.Height - l_resizeArea Then
                sender.Cursor = Cursors.SizeNWSE
            Else
                sender.Cursor = Cursors.Hand
            End If

            If l_isResizing Then
                sender.Height += e.Y - _cursorStartPoint.Y
                sender.Width += e.X - _cursorStartPoint.X
                _cursorStartPoint = e.Location
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right release opens the label menu and records the label for EliminarLabel; other releases
    ''' end drag and resize.
    ''' </summary>
    Private Sub Etiqueta_MouseUp(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            mnuLabel.Show(Cursor.Position)
            _label = sender
            l_isResizing = False
        Else
            l_isDragging = False
            l_isResizing = False
            sender.Cursor = Cursors.Default
        End If
    End Sub
    Private _label As Label
    Private _Label_Editado As Boolean = False

    ''' <summary>
    ''' Edits label text in place: a text box is laid exactly over the label and the label hidden;
    ''' if another edit is still open, its text is committed first.
    ''' </summary>
    Private Sub Etiqueta_MouseDoubleClick(sender As Object, e As MouseEventArgs)
        If _Label_Editado Then
            _label.Text = txtTextoLabel.Text
            _label.Visible = True
            txtTextoLabel.Visible = False
            _Label_Editado = False
        End If
        txtTextoLabel.Text = sender.Text
        txtTextoLabel.Bounds = sender.Bounds
        txtTextoLabel.Visible = True
        sender.Visible = False
        txtTextoLabel.BringToFront()
        txtTextoLabel.Focus()
        _label = sender
        _Label_Editado = True
    End Sub

    ''' <summary>
    ''' Enter commits the edited text back to _label and shows it again; other keys just type into
    ''' the box.
    ''' </summary>
    Private Sub txtTextoLabel_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTextoLabel.KeyDown
        If e.KeyCode = Keys.Enter Then
            _label.Text = txtTextoLabel.Text
            _label.Visible = True
            txtTextoLabel.Visible = False
            _Label_Editado = False
        End If
    End Sub

    ''' <summary>
    ''' Leaving the box also commits, so clicking elsewhere keeps the typed text.
    ''' </summary>
    Private Sub txtTextoLabel_LostFocus(sender As Object, e As EventArgs) Handles txtTextoLabel.LostFocus
        _label.Text = txtTextoLabel.Text
        _label.Visible = True
        txtTextoLabel.Visible = False
        _Label_Editado = False

    End Sub

    Private Sub mnuBotonGasto_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles mnuBotonGasto.Opening

    End Sub


    Private Sub EliminarBoton_Click(sender As Object, e As EventArgs) Handles EliminarBoton.Click
        ' Removing the control from Me.Controls is what drops it from the next save, which walks
        ' only the controls on the form.
        Me.Controls.Remove(_boton)
        _boton.Dispose()
    End Sub

    Private Sub EliminarLabel_Click(sender As Object, e As EventArgs) Handles EliminarLabel.Click
        ' Same removal as for buttons, applied to the label last right-clicked.
        Me.Controls.Remove(_label)
        _label.Dispose()
    End Sub
End Class
