' Sets up the log frame editing form when it loads and keeps its text formatting and selection
' state. On load it places the grid in the split container's upper panel, resets the document name
' and path, fills the font pickers and restores view toggles, toolbars and the details pane from
' application settings. The text formatting properties read from and rebuild the saved default
' font. TextSelected turns a numeric code into one flag per content category, then marks the grid
' and any indicator or resource detail panel as selected and repaints. LogFrameTitle builds the
' window caption from the saved document name.
Partial Public Class frmLogFrame
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has no storage of its own: the value lives on the grid, so reading and writing go straight
    ''' through to dgLogFrame.
    ''' </summary>
    Public Property LogFrame() As LogFrame
        Get
            Return dgLogFrame.LogFrame
        End Get
        Set(ByVal value As LogFrame)
            dgLogFrame.LogFrame = value
        End Set
    End Property

    Private Sub frmLogFrame_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ff As FontFamily
        Dim fFamilies As New System.Drawing.Text.InstalledFontCollection
        Dim i As Integer

        ' Declare properties of the DataGridView control.
        With dgLogFrame
            .Name = "dgLogFrame"
            .Dock = DockStyle.Fill
            .LogFrame = Me.LogFrame
            .Size = New Size(1, 1)
        End With

        Me.SplitContainerLogFrame.Panel1.Controls.Add(Me.dgLogFrame)

        ' The name is cleared before LogFrameTitle runs, so a freshly loaded form is captioned
        ' "LogFramer - New frame".
        My.Settings.setDocName = ""

        LogFrameTitle()

        My.Settings.setDocPath = ""


        With cmbFonts
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' Each installed family is added by name as a plain string, so the collection can be
            ' disposed right after the loop.
            For Each ff In fFamilies.Families
                .Items.Add(ff.Name)
            Next
            .SelectedItem = TextFontFamily
        End With
        fFamilies.Dispose()

        With cmbFontSize
            .DropDownStyle = ComboBoxStyle.DropDown
            ' The size list ends up as 8 to 12, then 14 to 28 in steps of 2, then 36, 48 and 72,
            ' which is 16 entries; the DropDown style still lets other sizes be typed in.
            For i = 8 To 12
                .Items.Add(i.ToString)
            Next
            For i = 14 To 28 Step 2
                .Items.Add(i.ToString)
            Next
            .Items.Add("36")
            .Items.Add("48")
            .Items.Add("72")
            ' The saved size is matched as text, so a size of 10 selects "10", while a fractional
            ' size such as 10.5 matches no entry.
            .SelectedItem = TextFontSize.ToString
        End With


        buttonHideNew_Set()

        dgLogFrame.LoadColumns()

        With SplitContainerLogFrame

            .Panel1MinSize = 200

            .Panel2MinSize = 242

            If My.Settings.setShowDetails Then
                ' The splitter is measured from the top, so the lower panel gets about the detail
                ' control's height; with a container 600 high and a detail 250 high the splitter
                ' sits at 350.
                .SplitterDistance = .Height - Me.NewDetail.Height
                .Panel2Collapsed = False
                buttonViewDetails.Text = "Hide details"
            Else
                .Panel2Collapsed = True
                buttonViewDetails.Text = "Show details"
            End If

        End With


        ' Each column toggle is set in both the menu and the toolbar from one setting, so the two
        ' start out in agreement.
        IndicatorsToolStripMenuItem.Checked = My.Settings.setShowIndColumn
        btnViewIndicators.Checked = My.Settings.setShowIndColumn

        VerificationSourceToolStripMenuItem.Checked = My.Settings.setShowVerColumn
        btnViewVerificationSources.Checked = My.Settings.setShowVerColumn

        AssumptionsToolStripMenuItem.Checked = My.Settings.setShowAsmColumn
        btnViewAssumptions.Checked = My.Settings.setShowAsmColumn

        RepeatPurposesToolStripMenuItem.Checked = My.Settings.setRepeatPurposes
        RepeatOutputsToolStripMenuItem.Checked = My.Settings.setRepeatOutputs

        HideEmptyCellsToolStripMenuItem.Tag = "hide"
        HideEmptyCellsToolStripMenuItem.Text = "Hide empty cells"
        HideEmptyCellsToolStripMenuItem.Enabled = False

        ' The combo box index follows the menu checks: index 1 goes with means and budget, index 0
        ' with process indicators, and only one of the two menu items is checked.
        If My.Settings.setShowMeansBudget Then
            MeansAndBudgetToolStripMenuItem.Checked = True
            ProcessIndicatorsToolStripMenuItem.Checked = False
            cmbShowIndOrMeans.SelectedIndex = 1
        Else
            MeansAndBudgetToolStripMenuItem.Checked = False
            ProcessIndicatorsToolStripMenuItem.Checked = True
            cmbShowIndOrMeans.SelectedIndex = 0
        End If

        ' The Tag holds the action the item performs next, so when empty cells are already hidden
        ' it reads "show"; this overwrites the defaults set above, while Enabled stays False.
        If My.Settings.setHideEmptyCells Then
            HideEmptyCellsToolStripMenuItem.Tag = "show"
            HideEmptyCellsToolStripMenuItem.Text = "Show empty cells"
        Else
            HideEmptyCellsToolStripMenuItem.Tag = "hide"
            HideEmptyCellsToolStripMenuItem.Text = "Hide empty cells"
        End If

        Me.tspLayOut.Visible = My.Settings.setLayOutToolBarVisible
        Me.tspFormatting.Visible = My.Settings.setTextToolBarVisible
        ' Mono docks an auto-sized ToolStripPanel lower than its rows, hiding the last ones under the
        ' grid (and it orders the rows by TabIndex, not by Location)
        If RunsOnMono Then ToolStripContainer1.TopToolStripPanel.AutoSize = False

        ' Set up details control
        DetailIndToolStripMenuItem.Checked = My.Settings.setShowDetails

        ' The indexer needs column 1 and row 1 to exist, which is why the columns are loaded
        ' first; a grid with fewer than two columns or two rows throws ArgumentOutOfRangeException
        ' here.
        dgLogFrame.CurrentCell = dgLogFrame.Item(1, 1)

        HelpProviderLF.HelpNamespace = Me.GetHelpPath

    End Sub

    ''' <summary>
    ''' CurrentEditingControl reads this grid to decide which cell editor formatting commands act
    ''' on.
    ''' </summary>
    Public Property CurrentDataGridView() As DataGridView
        Get
            Return objCurrentDataGridView
        End Get
        Set(ByVal value As DataGridView)
            objCurrentDataGridView = value
        End Set
    End Property

    Public Property CurrentControlName() As String
        Get
            Return strCurrentControl
        End Get
        Set(ByVal value As String)
            strCurrentControl = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no grid is current, or when the current cell edits with no RTF editor.
    ''' Otherwise it always tries to return a live editing control, opening the current cell for
    ''' editing when none is open.
    ''' </summary>
    Private ReadOnly Property CurrentEditingControl() As RTFeditingControlLogFrame
        Get
            Dim ctl As RTFeditingControlLogFrame
            Dim start, length As Integer
            If CurrentDataGridView IsNot Nothing Then
                ctl = TryCast(CurrentDataGridView.EditingControl, RTFeditingControlLogFrame)
                If ctl Is Nothing Then
                    ' Save the string's current selection before
                    ' it loses the focus. (For some reason, it loses
                    ' the selection once it loses focus.)
                    start = CType(CurrentDataGridView, DataGridViewBaseClass).EditTextStart
                    length = CType(CurrentDataGridView, DataGridViewBaseClass).EditTextLength

                    ' Get the proper control.
                    CurrentDataGridView.BeginEdit(False)
                    ctl = TryCast(CurrentDataGridView.EditingControl, RTFeditingControlLogFrame)

                    ' Reapply the selection. Mono tells of the selection while it is still being
                    ' set, so the grid is given the whole of it again.
                    If ctl IsNot Nothing Then
                        ctl.Select(start, length)
                        CType(CurrentDataGridView, DataGridViewBaseClass).EditTextStart = start
                        CType(CurrentDataGridView, DataGridViewBaseClass).EditTextLength = length
                    End If
                End If
                ' Still Nothing here when the cell's editor is some other control type, and in
                ' that case the saved selection is not reapplied.
                Return ctl
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the size in points; the setter has to build a new Font because fonts cannot be changed
    ''' in place, and it keeps the saved family and style.
    ''' </summary>
    Public Property TextFontSize() As Single
        Get
            Return My.Settings.setDefaultFont.SizeInPoints
        End Get
        Set(ByVal value As Single)
            My.Settings.setDefaultFont = New Font(My.Settings.setDefaultFont.FontFamily, value, My.Settings.setDefaultFont.Style, GraphicsUnit.Point)
        End Set
    End Property


    ''' <summary>
    ''' Setting a family rebuilds the saved font with the current size and style; a family name the
    ''' system cannot resolve is handled by the Font constructor, not by this code.
    ''' </summary>
    Public Property TextFontFamily() As String
        Get
            Return My.Settings.setDefaultFont.FontFamily.Name
        End Get
        Set(ByVal value As String)
            My.Settings.setDefaultFont = New Font(value, My.Settings.setDefaultFont.Size, My.Settings.setDefaultFont.Style, GraphicsUnit.Point)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the saved font, but the setter only records a flag; ChangeDefaultFontStyle
    ''' then rebuilds the style from all four flags, so the getter shows the new value only after
    ''' that rebuild succeeds.
    ''' </summary>
    Public Property TextBold() As Boolean
        Get
            Return My.Settings.setDefaultFont.Bold()
        End Get
        Set(ByVal value As Boolean)
            boolTextBold = value
            ChangeDefaultFontStyle()
        End Set
    End Property

    Public Property TextItalic() As Boolean
        Get
            Return My.Settings.setDefaultFont.Italic()
        End Get
        Set(ByVal value As Boolean)
            boolTextItalic = value
            ChangeDefaultFontStyle()
        End Set
    End Property

    Public Property TextUnderline() As Boolean
        Get
            Return My.Settings.setDefaultFont.Underline()
        End Get
        Set(ByVal value As Boolean)
            boolTextUnderline = value
            ChangeDefaultFontStyle()
        End Set
    End Property

    Public Property TextStrikeOut() As Boolean
        Get
            Return My.Settings.setDefaultFont.Strikeout()
        End Get
        Set(ByVal value As Boolean)
            boolTextStrikeOut = value
            ChangeDefaultFontStyle()
        End Set
    End Property

    ''' <summary>
    ''' Marks the grid and an indicator detail panel as wholly selected and repaints the grid; the
    ''' per-category flags set by TextSelected are left as they are.
    ''' </summary>
    Public Property AllTextSelected() As Boolean
        Get
            Return boolSelectedAllText
        End Get
        Set(ByVal value As Boolean)
            boolSelectedAllText = value
            With Me.dgLogFrame
                .TextSelected = boolSelectedAllText
                .Invalidate()
            End With

            If CurrentDetail IsNot Nothing Then
                If CurrentDetail.GetType Is GetType(DetailIndicator) Then
                    CType(CurrentDetail, DetailIndicator).TextSelected = boolSelectedAllText
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The style is built only from the four stored flags, never from the current font's style.
    ''' </summary>
    Public Sub ChangeDefaultFontStyle()

        Dim varNewStyle As New FontStyle()

        varNewStyle = System.Drawing.FontStyle.Regular

        If boolTextBold Then
            varNewStyle = System.Drawing.FontStyle.Bold
        End If

        If boolTextItalic Then
            ' FontStyle members are separate bits, so adding gives the same result as Or; bold
            ' plus underline is 1 + 4 = 5.
            varNewStyle += System.Drawing.FontStyle.Italic
        End If

        If boolTextUnderline Then
            varNewStyle += System.Drawing.FontStyle.Underline
        End If

        If boolTextStrikeOut Then
            varNewStyle += System.Drawing.FontStyle.Strikeout
        End If

        ' A family that lacks the requested style throws ArgumentException, so the font is first
        ' retried with its previous style; if that also fails, the user is told and the saved font
        ' stays as it was.
        Try
            My.Settings.setDefaultFont = New Font(TextFontFamily, _
                TextFontSize, varNewStyle, GraphicsUnit.Point)
        Catch ex As ArgumentException
            Try
                My.Settings.setDefaultFont = New Font(TextFontFamily, _
                TextFontSize, My.Settings.setDefaultFont.Style, GraphicsUnit.Point)
            Catch ex2 As ArgumentException
                MsgBox("This font does not support the style (bold, italic, underline or strikethrough) you requested." & vbLf & vbLf & _
                "Please choose another font from the list.")
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Code 0 clears everything, 1 selects every category and 2 to 8 select one category each, with
    ''' 5 covering both resources and resource budgets.
    ''' </summary>
    Public Property TextSelected() As Integer
        Get
            Return intTextSelected
        End Get
        Set(ByVal value As Integer)
            intTextSelected = value

            'All bool definitions false
            boolSelectedAllText = False
            boolSelectedAllStructs = False
            boolSelectedAllIndicators = False
            boolSelectedAllVerificationSources = False
            boolSelectedAllResources = False
            boolSelectedAllResourceBudgets = False
            boolSelectedAllBudgetItems = False
            boolSelectedAllAssumptions = False
            boolSelectedAllResponses = False

            Select Case intTextSelected
                Case 1
                    boolSelectedAllText = True
                    boolSelectedAllStructs = True
                    boolSelectedAllIndicators = True
                    boolSelectedAllVerificationSources = True
                    boolSelectedAllResources = True
                    boolSelectedAllResourceBudgets = True
                    boolSelectedAllBudgetItems = True
                    boolSelectedAllAssumptions = True
                    boolSelectedAllResponses = True
                Case 2
                    boolSelectedAllStructs = True
                Case 3
                    boolSelectedAllIndicators = True
                Case 4
                    boolSelectedAllVerificationSources = True
                Case 5
                    boolSelectedAllResources = True
                    boolSelectedAllResourceBudgets = True
                Case 6
                    boolSelectedAllBudgetItems = True
                Case 7
                    boolSelectedAllAssumptions = True
                Case 8
                    boolSelectedAllResponses = True
            End Select

            With Me.dgLogFrame
                ' Any nonzero code marks the grid as selected, including codes above 8, which set
                ' no category flag.
                If intTextSelected <> 0 Then
                    .TextSelected = True
                Else
                    .TextSelected = False
                End If
                .Invalidate()
            End With

            ' The type checks are exact, so only DetailIndicator and DetailResource panels are
            ' told; a subclass of either or any other detail type is left unchanged.
            If CurrentDetail IsNot Nothing Then
                If CurrentDetail.GetType Is GetType(DetailIndicator) Then
                    If intTextSelected <> 0 Then
                        CType(CurrentDetail, DetailIndicator).TextSelected = True
                    Else
                        CType(CurrentDetail, DetailIndicator).TextSelected = False
                    End If
                ElseIf CurrentDetail.GetType Is GetType(DetailResource) Then
                    If intTextSelected <> 0 Then
                        CType(CurrentDetail, DetailResource).TextSelected = True
                    Else
                        CType(CurrentDetail, DetailResource).TextSelected = False
                    End If
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' These read-only views report the flags last written by TextSelected or AllTextSelected.
    ''' </summary>
    Public ReadOnly Property SelectedAllText() As Boolean
        Get
            Return boolSelectedAllText
        End Get
    End Property

    Public ReadOnly Property SelectedAllStructs() As Boolean
        Get
            Return boolSelectedAllStructs
        End Get
    End Property

    Public ReadOnly Property SelectedAllIndicators() As Boolean
        Get
            Return boolSelectedAllIndicators
        End Get
    End Property

    Public ReadOnly Property SelectedAllVerificationSources() As Boolean
        Get
            Return boolSelectedAllVerificationSources
        End Get
    End Property

    Public ReadOnly Property SelectedAllResources() As Boolean
        Get
            Return boolSelectedAllResources
        End Get
    End Property

    Public ReadOnly Property SelectedAllResourceBudgets() As Boolean
        Get
            Return boolSelectedAllResourceBudgets
        End Get
    End Property

    Public ReadOnly Property SelectedAllBudgetItems() As Boolean
        Get
            Return boolSelectedAllBudgetItems
        End Get
    End Property

    Public ReadOnly Property SelectedAllAssumptions() As Boolean
        Get
            Return boolSelectedAllAssumptions
        End Get
    End Property

    Public ReadOnly Property SelectedAllResponses() As Boolean
        Get
            Return boolSelectedAllResponses
        End Get
    End Property

    ''' <summary>
    ''' Cell images are redrawn on every resize so that they follow the new cell sizes.
    ''' </summary>
    Private Sub frmLogFrame_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.dgLogFrame.RedrawCellImages()
    End Sub

    ''' <summary>
    ''' An empty saved name gives the caption "LogFramer - New frame"; a name such as "Water" gives
    ''' "LogFramer - Water".
    ''' </summary>
    Public Sub LogFrameTitle()
        Dim strProjectTitle As String

        strProjectTitle = My.Settings.setDocName
        If strProjectTitle = "" Then
            strProjectTitle = "New frame"
        End If

        Me.Text = "LogFramer - " & strProjectTitle
        ' Refreshed on each caption change, so it runs again whenever the document name is updated
        ' and this method is called.
        buttonHideNew_Set()
    End Sub

End Class
