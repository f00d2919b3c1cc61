' Popup form that lets the user pick a color from a grid of preset swatches: either 40 general
' colors or 19 marker colors headed by a wide Clear swatch. The caller sets Type, and optionally
' ColorText or ColorMarker to highlight the current color. It then calls ColorPaletteDialog to
' size, place and build the form, shows it, and reads ColorChoice when the result is OK. Hover and
' press frames are drawn on the form around each swatch panel. Releasing a swatch picks its color,
' More Colors defers to the system color dialog, and Escape closes without a choice.
Partial Public Class ucColorPaletteDialog
    Inherits System.Windows.Forms.Form

    Public Enum PaletteType As Byte
        normal_colors = 0
        marker_colors = 1
    End Enum
    ''' <summary>
    ''' Swatch panels; the 41 slots cover the larger palette, whose indices run 0 to 39.
    ''' </summary>
    Dim panel(40) As Panel

    ''' <summary>
    ''' General palette, index-aligned with colorName, which supplies the tooltips; BuildPalette
    ''' lays it out 8 per row.
    ''' </summary>
    Dim color() As Color = {System.Drawing.Color.FromArgb(0, 0, 0), _
                            System.Drawing.Color.FromArgb(153, 51, 0), _
                            System.Drawing.Color.FromArgb(51, 51, 0), _
                            System.Drawing.Color.FromArgb(0, 51, 0), _
                            System.Drawing.Color.FromArgb(0, 51, 102), _
                            System.Drawing.Color.FromArgb(0, 0, 128), _
                            System.Drawing.Color.FromArgb(51, 51, 153), _
                            System.Drawing.Color.FromArgb(51, 51, 51), _
                            System.Drawing.Color.FromArgb(128, 0, 0), _
                            System.Drawing.Color.FromArgb(255, 102, 0), _
                            System.Drawing.Color.FromArgb(128, 128, 0), _
                            System.Drawing.Color.FromArgb(0, 128, 0), _
                            System.Drawing.Color.FromArgb(0, 128, 128), _
                            System.Drawing.Color.FromArgb(0, 0, 255), _
                            System.Drawing.Color.FromArgb(102, 102, 153), _
                            System.Drawing.Color.FromArgb(128, 128, 128), _
                            System.Drawing.Color.FromArgb(255, 0, 0), _
                            System.Drawing.Color.FromArgb(255, 153, 0), _
                            System.Drawing.Color.FromArgb(153, 204, 0), _
                            System.Drawing.Color.FromArgb(51, 153, 102), _
                            System.Drawing.Color.FromArgb(51, 204, 204), _
                            System.Drawing.Color.FromArgb(51, 102, 255), _
                            System.Drawing.Color.FromArgb(128, 0, 128), _
                            System.Drawing.Color.FromArgb(153, 153, 153), _
                            System.Drawing.Color.FromArgb(255, 0, 255), _
                            System.Drawing.Color.FromArgb(255, 204, 0), _
                            System.Drawing.Color.FromArgb(255, 255, 0), _
                            System.Drawing.Color.FromArgb(0, 255, 0), _
                            System.Drawing.Color.FromArgb(0, 255, 255), _
                            System.Drawing.Color.FromArgb(0, 204, 255), _
                            System.Drawing.Color.FromArgb(153, 51, 102), _
                            System.Drawing.Color.FromArgb(192, 192, 192), _
                            System.Drawing.Color.FromArgb(255, 153, 204), _
                            System.Drawing.Color.FromArgb(255, 204, 153), _
                            System.Drawing.Color.FromArgb(255, 255, 153), _
                            System.Drawing.Color.FromArgb(204, 255, 204), _
                            System.Drawing.Color.FromArgb(204, 255, 255), _
                            System.Drawing.Color.FromArgb(153, 204, 255), _
                            System.Drawing.Color.FromArgb(204, 153, 255), _
                            System.Drawing.Color.FromArgb(255, 255, 255)}

    Dim colorName() As String = {"Black", "Brown", "Olive Green", "Dark Green", "Dark Teal", _
                                 "Dark Blue", "Indigo", "Gray-80%", "Dark Red", "Orange", _
                                 "Dark Yellow", "Green", "Teal", "Blue", "Blue-Gray", _
                                 "Gray-50%", "Red", "Light Orange", "Lime", "Sea Green", _
                                 "Aqua", "Light Blue", "Violet", "Gray-40%", "Pink", "Gold", _
                                 "Yellow", "Bright Green", "Turquoise", "Sky Blue", "Plum", _
                                 "Gray-25%", "Rose", "Tan", "Light Yellow", "Light Green", _
                                 "Light Turquoise", "Pale Blue", "Lavender", "White"}

    ''' <summary>
    ''' Marker palette, index-aligned with markerColorName; entry 0, named Clear, is white and
    ''' becomes the wide top swatch.
    ''' </summary>
    Dim markerColor() As Color = {System.Drawing.Color.FromArgb(255, 255, 255), _
                                 System.Drawing.Color.FromArgb(255, 0, 0), _
                                 System.Drawing.Color.FromArgb(255, 153, 0), _
                                 System.Drawing.Color.FromArgb(153, 204, 0), _
                                 System.Drawing.Color.FromArgb(51, 153, 102), _
                                 System.Drawing.Color.FromArgb(51, 204, 204), _
                                 System.Drawing.Color.FromArgb(51, 102, 255), _
                                 System.Drawing.Color.FromArgb(255, 0, 255), _
                                 System.Drawing.Color.FromArgb(255, 204, 0), _
                                 System.Drawing.Color.FromArgb(255, 255, 0), _
                                 System.Drawing.Color.FromArgb(0, 255, 0), _
                                 System.Drawing.Color.FromArgb(0, 255, 255), _
                                 System.Drawing.Color.FromArgb(0, 204, 255), _
                                 System.Drawing.Color.FromArgb(255, 153, 204), _
                                 System.Drawing.Color.FromArgb(255, 204, 153), _
                                 System.Drawing.Color.FromArgb(255, 255, 153), _
                                 System.Drawing.Color.FromArgb(204, 255, 204), _
                                 System.Drawing.Color.FromArgb(204, 255, 255), _
                                 System.Drawing.Color.FromArgb(153, 204, 255)}

    Dim markerColorName() As String = {"Clear", "Red", "Light Orange", "Lime", "Sea Green", _
                                       "Aqua", "Light Blue", "Pink", "Gold", "Yellow", "Bright Green", _
                                       "Turquoise", "Sky Blue", "Rose", "Tan", "Light Yellow", _
                                       "Light Green", "Light Turquoise", "Pale Blue"}

    ''' <summary>
    ''' Read by ColorPaletteDialog for sizing and building and by OnPanelPaint for highlighting, so
    ''' it must be set through Type first.
    ''' </summary>
    Dim bytPaletteType As Byte
    Private buttonMoreColors As New Button
    Private buttonCancel As New Button
    ''' <summary>
    ''' Untyped, so each holds a boxed Color or Nothing; Nothing in the text or marker value means
    ''' no swatch is highlighted.
    ''' </summary>
    Dim selectedColor
    Dim colorTextValue
    Dim colorMarkerValue

    ''' <summary>
    ''' 0 selects the general palette and 1 the marker palette, matching PaletteType.
    ''' </summary>
    Public Property Type() As Byte
        Get
            Return bytPaletteType
        End Get
        Set(ByVal value As Byte)
            bytPaletteType = value
        End Set
    End Property

    ''' <summary>
    ''' Before any pick the field is Nothing, which converts to an empty Color.
    ''' </summary>
    Public ReadOnly Property ColorChoice() As Color
        Get
            Return selectedColor
        End Get
    End Property

    ''' <summary>
    ''' Current color drawn as pressed in the general palette; ColorMarker does the same for the
    ''' marker palette.
    ''' </summary>
    Public Property ColorText() As Color
        Get
            Return colorTextValue
        End Get
        Set(ByVal value As Color)
            colorTextValue = value
        End Set
    End Property

    Public Property ColorMarker() As Color
        Get
            Return colorMarkerValue
        End Get
        Set(ByVal value As Color)
            colorMarkerValue = value
        End Set
    End Property

    ''' <summary>
    ''' Call once after setting Type: sizes the form to fit the chosen palette, makes it a fixed
    ''' dialog without title buttons, places it at the given point, builds the swatches and adds the
    ''' two buttons.
    ''' </summary>
    Sub ColorPaletteDialog(ByVal x As Integer, ByVal y As Integer)

        If bytPaletteType = PaletteType.normal_colors Then
            Me.Size = New System.Drawing.Size(166, 150)
        Else
            Me.Size = New System.Drawing.Size(128, 137)
        End If

        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.CenterToScreen()
        ' The explicit location replaces the centred position set just before.
        Me.Location() = New System.Drawing.Point(x, y)

        BuildPalette(bytPaletteType)

        buttonMoreColors.Text = "More Colors..."
        ' The button sits below the last swatch row. The general rows end at y 94, so it goes at
        ' 100; the marker rows end at 75, so it goes at 82. Its width spans the row.
        If bytPaletteType = PaletteType.normal_colors Then
            buttonMoreColors.Size = New Size(146, 22)
            buttonMoreColors.Location = New Point(5, 100)
        Else
            buttonMoreColors.Size = New Size(109, 22)
            buttonMoreColors.Location = New Point(5, 82)
        End If
        AddHandler buttonMoreColors.Click, New EventHandler(AddressOf buttonMoreColors_Click)
        buttonMoreColors.FlatStyle = FlatStyle.Popup
        Me.Controls.Add(buttonMoreColors)

        ' Tiny and off the form's edge, so it is never seen; as CancelButton it lets Escape close
        ' the palette without a choice.
        buttonCancel.Size = New Size(5, 5)
        buttonCancel.Location = New Point(-10, -10)
        AddHandler buttonCancel.Click, New EventHandler(AddressOf buttonCancel_Click)
        Me.Controls.Add(buttonCancel)
        buttonCancel.TabIndex = 0
        Me.CancelButton = buttonCancel

    End Sub

    ''' <summary>
    ''' Creates one panel per color with a tooltip, places the panels in rows and wires the hover,
    ''' press, release and paint handlers. The parameter shadows the field, so the argument decides
    ''' which palette is built.
    ''' </summary>
    Public Sub BuildPalette(ByVal bytPaletteType As Byte)

        Dim color() As Color
        Dim colorNames() As String
        Dim paletteHeight As Int32
        Dim paletteWidth As Int32
        Dim vertSpacing As Int32
        Dim horizSpacing As Int32
        Dim bytColors As Byte
        Dim panelWidth As Int32 = 13
        Dim panelHeight As Int32 = 13
        Dim horizSep As Byte = 6
        Dim vertSep As Byte = 5
        Dim intColumns As Byte
        Dim x As Int32 = vertSep
        Dim y As Int32 = vertSep
        Dim colorPanels As Int32
        Dim intX As Int32

        Dim tt As New ToolTip
        If bytPaletteType = PaletteType.normal_colors Then
            paletteHeight = 39
            ' The ReDim allocations are replaced at once; the locals end up referring to the class
            ' tables.
            ReDim colorNames(paletteHeight)
            colorNames = colorName
            ReDim color(paletteHeight)
            color = Me.color
            intColumns = 7
        Else
            paletteHeight = 18
            ReDim colorNames(paletteHeight)
            colorNames = markerColorName
            ReDim color(paletteHeight)
            color = markerColor
            intColumns = 5
        End If

        ' General trace: the wrap threshold is 7 × 19 = 133, so x runs 5, 24, …, 138, and the
        ' panel at 138 forces a wrap, giving 8 per row in 5 rows at y 5 to 81. Marker trace: panel
        ' 0 is 109 wide with threshold 0, so it fills row one alone. Then threshold 95 gives 6 per
        ' row at y 24, 43 and 62.
        For intX = 0 To paletteHeight
            If bytPaletteType = 1 And intX = 0 Then
                panelWidth = 109
                bytColors = 0
            Else
                panelWidth = 13
                bytColors = intColumns
            End If

            panel(intX) = New Panel
            panel(intX).Height = panelHeight
            panel(intX).Width = panelWidth
            panel(intX).Location = New System.Drawing.Point(x, y)
            tt.SetToolTip(panel(intX), colorNames(intX))

            Me.Controls.Add(panel(intX))

            ' x is tested after the panel is placed, so the panel that crosses the threshold still
            ' lands on the current row; vertSep is the left margin and horizSep also serves as the
            ' row gap.
            If x < (bytColors * (panelWidth + horizSep)) Then
                x += panelWidth + horizSep
            Else
                x = vertSep
                y += panelHeight + horizSep
            End If

            ' BackColor is what OnMouseUpPanel returns and what OnPanelPaint compares with the
            ' current color.
            panel(intX).BackColor = color(intX)
            AddHandler panel(intX).MouseEnter, AddressOf OnMouseEnterPanel
            AddHandler panel(intX).MouseLeave, AddressOf OnMouseLeavePanel
            AddHandler panel(intX).MouseDown, AddressOf OnMouseDownPanel
            AddHandler panel(intX).MouseUp, AddressOf OnMouseUpPanel
            AddHandler panel(intX).Paint, AddressOf OnPanelPaint
        Next intX

    End Sub

    ''' <summary>
    ''' Defers to the full system color dialog. Either outcome closes the palette: OK carries the
    ''' chosen color, and any other result gives Cancel.
    ''' </summary>
    Private Sub buttonMoreColors_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As New ColorDialog
        f.FullOpen = True
        If f.ShowDialog() = DialogResult.OK Then
            Me.selectedColor = f.Color
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
        f.Dispose()
        Me.Close()
    End Sub

    Private Sub buttonCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hover, leave and press differ only in the frame state passed to DrawPanel.
    ''' </summary>
    Public Sub OnMouseEnterPanel(ByVal sender As Object, ByVal e As EventArgs)
        DrawPanel(sender, 1)
    End Sub
    Public Sub OnMouseLeavePanel(ByVal sender As Object, ByVal e As EventArgs)
        DrawPanel(sender, 0)
    End Sub
    Public Sub OnMouseDownPanel(ByVal sender As Object, ByVal e As EventArgs)
        DrawPanel(sender, 2)
    End Sub
    ''' <summary>
    ''' The pick happens on release, so the pressed frame from OnMouseDownPanel shows first; the
    ''' swatch's BackColor becomes ColorChoice, so Clear yields white.
    ''' </summary>
    Public Sub OnMouseUpPanel(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As Panel = CType(sender, Panel)
        selectedColor = p.BackColor
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws a frame around a swatch on the form's surface, since the panel itself shows only its
    ''' BackColor. State 0 repaints the outer rings in the control color to erase a highlight; 1 and
    ''' 2 draw them dark. For a 13 × 13 panel at (5, 5): a 3-pixel ring at (3, 3) 16 × 16, a 1-pixel
    ''' ring at (2, 2) 18 × 18 and a border at (5, 5) 13 × 13. The form does not keep these
    ''' drawings, so OnPanelPaint redraws them.
    ''' </summary>
    Public Sub DrawPanel(ByVal sender As Object, ByVal state As Byte)
        Dim pHeight As Int32
        Dim pWidth As Int32
        Dim pLeft As Int32
        Dim pTop As Int32
        Dim p As Panel = CType(sender, Panel)

        Dim g As Graphics
        Dim formG As Graphics
        Dim penBorder As Pen
        Dim penShadow As Pen
        Dim penLight As Pen

        g = p.CreateGraphics()
        formG = Me.CreateGraphics()

        Select Case state
            Case 1
                'focus
                penBorder = New Pen(System.Drawing.SystemColors.ControlDarkDark, 1)
                penShadow = New Pen(System.Drawing.SystemColors.ControlDark, 3)
                penLight = New Pen(System.Drawing.SystemColors.ControlDarkDark, 1)
            Case 2
                'click
                penBorder = New Pen(System.Drawing.SystemColors.ControlDarkDark, 1)
                penShadow = New Pen(System.Drawing.SystemColors.ControlDark, 3)
                penLight = New Pen(System.Drawing.SystemColors.ControlDarkDark, 1)
            Case Else
                'blur
                penBorder = New Pen(System.Drawing.SystemColors.ControlDarkDark, 1)
                penShadow = New Pen(System.Drawing.SystemColors.Control, 3)
                penLight = New Pen(System.Drawing.SystemColors.Control, 1)
        End Select

        'calc sizes
        Dim ptPanel As New Point(p.Left, p.Top)
        pWidth = p.Width
        pHeight = p.Height

        Dim ptShadow As New Point(p.Left - 2, p.Top - 2)
        Dim wShadow As Int32 = p.Width + 3
        Dim hShadow As Int32 = p.Height + 3

        Dim ptLight As New Point(p.Left - 3, p.Top - 3)
        Dim wLight As Int32 = p.Width + 5
        Dim hLight As Int32 = p.Height + 5

        formG.DrawRectangle(penShadow, ptShadow.X, ptShadow.Y, wShadow, hShadow)
        formG.DrawRectangle(penLight, ptLight.X, ptLight.Y, wLight, hLight)
        formG.DrawRectangle(penBorder, ptPanel.X, ptPanel.Y, pWidth, pHeight)

        ' Pens and both Graphics objects are released on every call, since this runs on each
        ' hover, press and paint.
        penBorder.Dispose()
        penShadow.Dispose()
        penLight.Dispose()
        formG.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' On each panel paint, redraws the plain frame, then the pressed frame if the swatch matches
    ''' the current color for this palette type. ToArgb compares color values only, so a named color
    ''' matches an equal unnamed one.
    ''' </summary>
    Public Sub OnPanelPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim p As Panel = CType(sender, Panel)

        DrawPanel(sender, 0)

        If bytPaletteType = 0 And colorTextValue IsNot Nothing Then
            If p.BackColor.ToArgb = colorTextValue.toArgb() Then DrawPanel(p, 2)
        End If

        If bytPaletteType = 1 And colorMarkerValue IsNot Nothing Then
            If p.BackColor.ToArgb = colorMarkerValue.toArgb() Then DrawPanel(p, 2)
        End If
    End Sub

End Class
