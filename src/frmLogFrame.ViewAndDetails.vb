' Handles the main logframe form's view, formatting and print commands: it applies paragraph
' alignment to selected items, syncs the font toolbar to a given font, switches the grid between
' indicators and means and budget, hides empty cells, swaps the detail control shown under the
' grid, and prints or previews. Grid clicks and the detail control's Enter event record
' CurrentControlName, and Print and PrintPreview read it to decide which document to produce.
' ShowDetail builds a detail control into NewDetail and ChangeDetail swaps it into Panel2 as
' CurrentDetail; ReloadDetailWindow later refreshes that same NewDetail. Most view choices are
' kept in My.Settings, so grid reloads and print routines see the same state the buttons set.
Imports System.Drawing.Printing

Partial Public Class frmLogFrame
    Inherits System.Windows.Forms.Form

#Region "Text Section"

#Region "Font Change Events"

    ''' <summary>
    ''' Applies one alignment to the child texts of a structure, each group gated by its own
    ''' SelectedAll flag, so only the kinds of item the user fully selected change. Indicator flags
    ''' are tested per indicator inside the loop, while assumptions are gated once outside theirs.
    ''' ChangeAlignment returns the rewritten text, which is stored back into the same property.
    ''' With an empty Indicators or Resources collection the matching loop simply does nothing.
    ''' </summary>
    Private Sub ChangeFontAlignment_Children(ByVal objRtf As RichTextPainter, ByVal selStruct As Struct, ByVal intAlignment As Integer)
        For Each Indicator As Indicator In selStruct.Indicators
            ' Verification sources and responses are gated separately, so they can be realigned
            ' even when the indicator text itself is not.
            If SelectedAllIndicators Then
                Indicator.RTF = objRtf.ChangeAlignment(Indicator.RTF, intAlignment)
            End If
            If SelectedAllVerificationSources Then
                For Each vs As VerificationSource In Indicator.VerificationSources
                    vs.RTF = objRtf.ChangeAlignment(vs.RTF, intAlignment)
                Next
            End If
            If SelectedAllResponses Then
                For Each Response As Response In Indicator.Responses
                    ' A response carries two label texts, and both are realigned so the pair stays
                    ' consistent.
                    Response.Label1 = objRtf.ChangeAlignment(Response.Label1, intAlignment)
                    Response.Label2 = objRtf.ChangeAlignment(Response.Label2, intAlignment)
                Next
            End If
        Next
        For Each Resource As Resource In selStruct.Resources
            ' The resource text and its budget items are gated independently, so budget items can
            ' be realigned without touching the resource.
            If SelectedAllResources Then Resource.RTF = objRtf.ChangeAlignment(Resource.RTF, intAlignment)
            If SelectedAllResourceBudgets Then
                For Each Budget As BudgetItem In Resource.BudgetItems
                    Budget.RTF = objRtf.ChangeAlignment(Budget.RTF, intAlignment)
                Next
            End If
        Next
        If SelectedAllAssumptions Then
            For Each Assumption As Assumption In selStruct.Assumptions
                Assumption.RTF = objRtf.ChangeAlignment(Assumption.RTF, intAlignment)
            Next
        End If
    End Sub

#Region "Left Align Text"

    ''' <summary>
    ''' The three alignment buttons differ only in the UserAction recorded and the
    ''' HorizontalAlignment passed; each records the undo action before applying the change.
    ''' </summary>
    Private Sub buttonParAlignLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonParAlignLeft.Click
        Me.SetUndoAction(UserAction.AlignLeft)
        Me.ChangeFontAlignment(HorizontalAlignment.Left)
    End Sub

#End Region

#Region "Center Text"

    Private Sub buttonParAlignCentre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonParAlignCentre.Click
        Me.SetUndoAction(UserAction.AlignCenter)
        Me.ChangeFontAlignment(HorizontalAlignment.Center)
    End Sub

#End Region

#Region "Right Align Text"

    Private Sub buttonParAlignRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonParAlignRight.Click
        Me.SetUndoAction(UserAction.AlignRight)
        Me.ChangeFontAlignment(HorizontalAlignment.Right)
    End Sub

#End Region

#End Region

#Region "Show Indicators or Means"

    ''' <summary>
    ''' Pushes a font's family, size and style flags into the toolbar controls and into the form's
    ''' Text* properties, so the toolbar mirrors the font given. Both ModifiedByUser flags are
    ''' cleared first, marking these control values as set by code.
    ''' </summary>
    Public Sub ButtonSelect(ByVal selFont As System.Drawing.Font)
        FontNameModifiedByUser = False
        FontSizeModifiedByUser = False
        Try
            ' The family is selected only if the combo already lists it; otherwise the combo and
            ' TextFontFamily keep their previous values.
            If cmbFonts.FindString(selFont.FontFamily.Name) >= 0 Then
                cmbFonts.SelectedItem = selFont.FontFamily.Name.ToString
                Me.TextFontFamily = selFont.FontFamily.Name
            End If
            Dim sngFont As Single = selFont.SizeInPoints
            ' The size string follows the current culture, so 10.5 points may appear as "10.5" or
            ' "10,5", and the Contains test must match the item text exactly.
            Dim strFont As String = sngFont.ToString
            Dim sngVariableFont As Single

            ' A size missing from the list is inserted before the first larger item to keep the
            ' list sorted. With items 8, 10, 12 and size 11, index 2 holds 12, so 11 is inserted
            ' at index 2. If no item is larger, nothing is inserted.
            If Not cmbFontSize.Items.Contains(strFont) Then
                For i As Integer = 0 To cmbFontSize.Items.Count - 1
                    ' TryParse leaves 0 for an item that is not a number, so such an item never
                    ' counts as larger.
                    Single.TryParse(cmbFontSize.Items(i), sngVariableFont)
                    If sngVariableFont > sngFont Then
                        cmbFontSize.Items.Insert(i, strFont)
                        Exit For
                    End If
                Next
            End If
            cmbFontSize.SelectedItem = strFont
            Me.TextFontSize = selFont.SizeInPoints
            If selFont.Bold Then
                buttonTextBold.Checked = True
                Me.TextBold = True
            Else
                buttonTextBold.Checked = False
                Me.TextBold = False
            End If
            If selFont.Italic Then
                buttonTextItalics.Checked = True
                Me.TextItalic = True
            Else
                buttonTextItalics.Checked = False
                Me.TextItalic = False
            End If
            If selFont.Underline Then
                buttonTextUnderlined.Checked = True
                Me.TextUnderline = True
            Else
                buttonTextUnderlined.Checked = False
                Me.TextUnderline = False
            End If
            If selFont.Strikeout Then
                buttonTextStrikeThrough.Checked = True
                Me.TextStrikeOut = True
            Else
                buttonTextStrikeThrough.Checked = False
                Me.TextStrikeOut = False
            End If
        Catch ex As NullReferenceException
            'not sure why this is occurring
            'number = -2147467261
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Also inserts a size string before a larger item, but at one position lower than that item (i
    ''' - 1), and at 0 when the very first item is larger. Single.Parse throws on an item that is
    ''' not a number, unlike the TryParse used in ButtonSelect.
    ''' </summary>
    Private Sub ButtonSelect_FindSizeInItems(ByVal strSize As String, ByVal sngSize As Single)
        With Me.cmbFontSize
            For i As Integer = 0 To .Items.Count - 1
                Dim sngVariable As Single = Single.Parse(.Items(i))
                If sngVariable > sngSize Then
                    Dim intPosition As Integer
                    If i > 0 Then intPosition = i - 1
                    .Items.Insert(intPosition, strSize)
                    Exit For
                End If
            Next
        End With
    End Sub


    Private Sub cmbShowIndOrMeans_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbShowIndOrMeans.DropDownClosed
        ' UserSelected marks the next selection change as a user pick; SelectedIndexChanged
        ' ignores changes made while the flag is False.
        UserSelected = True
        ' Mono raises SelectedIndexChanged before DropDownClosed, so there the pick is applied here.
        If RunsOnMono Then cmbShowIndOrMeans_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub cmbShowIndOrMeans_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbShowIndOrMeans.SelectedIndexChanged
        ' Only a user pick is applied, and the flag is cleared afterwards, so later index changes
        ' made in code do not rewrite the setting or reload the grid.
        If UserSelected Then
            With My.Settings
                ' Index 1 means means and budget, and any other index, including -1 for no
                ' selection, falls back to indicators. Both menu items are kept checked opposite
                ' to each other to match.
                If cmbShowIndOrMeans.SelectedIndex = 1 Then
                    'set to means and budget
                    .setShowMeansBudget = True
                    Me.MeansAndBudgetToolStripMenuItem.Checked = True
                    Me.ProcessIndicatorsToolStripMenuItem.Checked = False
                Else
                    'indicators here
                    .setShowMeansBudget = False
                    Me.MeansAndBudgetToolStripMenuItem.Checked = False
                    Me.ProcessIndicatorsToolStripMenuItem.Checked = True
                End If
                ' Reload rebuilds the grid rows so the changed setShowMeansBudget value takes
                ' effect.
                dgLogFrame.Reload()
                UserSelected = False
            End With
        End If
    End Sub

    Private Sub btnViewIndicators_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewIndicators.Click
        ' Each view button changes what is shown and then calls ShowColumns, so the grid columns
        ' are laid out again for the new view.
        Me.ShowIndicators()
        Me.dgLogFrame.ShowColumns()
    End Sub

    Private Sub btnViewVerificationSources_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewVerificationSources.Click
        Me.ShowVerificationSources()
        Me.dgLogFrame.ShowColumns()
    End Sub

    Private Sub btnViewAssumptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewAssumptions.Click
        Me.ShowAssumptions()
        Me.dgLogFrame.ShowColumns()
    End Sub

#End Region

#Region "Hide Empty Cells"

    Private Sub buttonHideNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonHideNew.Click
        ' The menu item always offers the opposite of the button state: when empty cells are
        ' hidden it reads "Show empty cells" with Tag "show". The setting is saved before
        ' ShowColumns re-lays out the grid.
        If buttonHideNew.CheckState = Windows.Forms.CheckState.Checked Then
            Me.HideEmptyCellsToolStripMenuItem.Text = "Show empty cells"
            Me.HideEmptyCellsToolStripMenuItem.Tag = "show"
            My.Settings.setHideEmptyCells = True
        Else
            Me.HideEmptyCellsToolStripMenuItem.Text = "Hide empty cells"
            Me.HideEmptyCellsToolStripMenuItem.Tag = "hide"
            My.Settings.setHideEmptyCells = False
        End If
        dgLogFrame.ShowColumns()
    End Sub

    ''' <summary>
    ''' With an empty logframe, both hide controls are disabled and the setting is forced to False,
    ''' so empty cells stay visible. The button's CheckState and the menu text are left as they
    ''' were.
    ''' </summary>
    Public Sub buttonHideNew_Set()
        'when empty disable button and set HideEmptyCells
        If Me.LogFrame.IsEmpty Then
            Me.HideEmptyCellsToolStripMenuItem.Enabled = False
            Me.buttonHideNew.Enabled = False
            My.Settings.setHideEmptyCells = False
        Else
            HideEmptyCellsToolStripMenuItem.Enabled = True
            Me.buttonHideNew.Enabled = True
        End If

    End Sub


#End Region

#Region "Show Details"

    Private Sub buttonViewDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonViewDetails.Click
        Dim booDetailCollapsed As Boolean
        ' Passes the opposite of the panel's current collapsed state, so each click flips the
        ' detail panel between shown and hidden.
        If Me.SplitContainerLogFrame.Panel2Collapsed = True Then
            booDetailCollapsed = False
        Else
            booDetailCollapsed = True
        End If
        Me.ShowDetails(booDetailCollapsed)

    End Sub

#End Region

#Region "Planning Form"

    Private Sub buttonPlanning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonPlanning.Click
        Dim dlgPlanning As New DialogPlanning
        dlgPlanning.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        dlgPlanning.Dispose()
    End Sub

#End Region

#Region "Changed datagridview cells selection"

    Private Sub dgLogFrame_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgLogFrame.DataError
        'debug...
        MessageBox.Show("Error happened " & e.Context.ToString)

        If (e.Context = DataGridViewDataErrorContexts.Commit) Then MessageBox.Show("Commit error")
        If (e.Context = DataGridViewDataErrorContexts.CurrentCellChange) Then MessageBox.Show("Cell change")
        If (e.Context = DataGridViewDataErrorContexts.Parsing) Then MessageBox.Show("parsing error")
        If (e.Context = DataGridViewDataErrorContexts.LeaveControl) Then MessageBox.Show("leave control error")

        ' Only a ConstraintException is handled quietly: error text is set on the row and cell,
        ' and ThrowException is cleared. Any other exception keeps the grid's default
        ' ThrowException value.
        If (TypeOf (e.Exception) Is ConstraintException) Then
            Dim view As DataGridView = DirectCast(sender, DataGridView)
            view.Rows(e.RowIndex).ErrorText = "an error"
            view.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "an error"

            e.ThrowException = False
        End If
    End Sub

    Private Sub dgLogFrame_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLogFrame.Enter
        ' Entering the grid makes it the CurrentDataGridView; the IsNot test avoids reassigning
        ' the same grid.
        If dgLogFrame IsNot CurrentDataGridView Then CurrentDataGridView = dgLogFrame
    End Sub

    Private Sub dgLogFrame_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLogFrame.CellClick
        ' Marks the grid as the active control, so Print and PrintPreview produce the logframe,
        ' and clears any text selection state.
        CurrentControlName = "dgLogFrame"
        If dgLogFrame IsNot CurrentDataGridView Then CurrentDataGridView = dgLogFrame
        If Me.TextSelected <> Selected.None Then Me.TextSelected = Selected.None
    End Sub

    Private Sub dgLogFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLogFrame.MouseDown
        Dim info As DataGridView.HitTestInfo = dgLogFrame.HitTest(e.X, e.Y)
        ' HitTest returns -1 for headers and empty areas, and the > 0 tests also skip row 0 and
        ' column 0. And evaluates both sides, which is harmless here because they are plain
        ' comparisons.
        If info.ColumnIndex > 0 And info.RowIndex > 0 Then
            Dim objGridRow As GridRow = dgLogFrame.Grid.Item(info.RowIndex)
            Dim strStruct As String = ""
            ' Sections 1 to 4 take their user-configured structure label in lower case; any other
            ' section leaves the label empty, so the message reads with a blank name.
            Select Case objGridRow.Section
                Case 1
                    strStruct = My.Settings.setStruct1.ToLower
                Case 2
                    strStruct = My.Settings.setStruct2.ToLower
                Case 3
                    strStruct = My.Settings.setStruct3.ToLower
                Case 4
                    strStruct = My.Settings.setStruct4.ToLower
            End Select
            ' The hint only changes for the left and right buttons; other buttons leave the status
            ' text as it was.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ToolStripStatusLabel_Message.Text = "Drag to select multiple " & strStruct & ", indicators, verification sources and/or assumptions."
            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ToolStripStatusLabel_Message.Text = "Drag to move the selected " & strStruct & ", indicators, verification sources and/or assumptions. Hold the [Ctrl] key to copy your selection."
            End If
        End If
    End Sub

    Private Sub dgLogFrame_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLogFrame.MouseUp
        ' Releasing the mouse clears the drag hint and rebuilds the detail panel for the cell now
        ' current.
        ToolStripStatusLabel_Message.Text = ""
        Me.ShowDetail()
    End Sub
#End Region

#Region "Show Details"

    ''' <summary>
    ''' Builds the detail control for the current cell into the NewDetail field, then hands it to
    ''' ChangeDetail. The column is chosen by substring of its name, tested in the order Struct,
    ''' Ind, Ver, Asm, so a name containing two of these keys takes the first. Any unmatched column
    ''' or missing object gives Nothing, which leaves the panel empty. CurrentCell and CurrentRow
    ''' must be set, because both are read without a check.
    ''' </summary>
    Public Sub ShowDetail()
        If My.Settings.setShowDetails Then
            With dgLogFrame
                Dim strColumnName As String = .Columns(.CurrentCell.ColumnIndex).Name
                Dim objGridRow As GridRow = .Grid(.CurrentRow.Index)
                If strColumnName.Contains("Struct") Then 'choose logical structure
                    ' Section 1 always gets a DetailGoal built without an argument. Sections 2 to
                    ' 4 need the row's Struct to be of the matching type, or the panel is emptied.
                    If objGridRow.Section = 1 Then
                        NewDetail = New DetailGoal
                    ElseIf objGridRow.Section = 2 Then
                        Dim objPurpose As Purpose = objGridRow.Struct
                        If objPurpose IsNot Nothing Then
                            NewDetail = New DetailPurpose(objPurpose)
                        Else
                            NewDetail = Nothing
                        End If
                    ElseIf objGridRow.Section = 3 Then
                        Dim objOutput As Output = objGridRow.Struct
                        If objOutput IsNot Nothing Then
                            NewDetail = New DetailOutput(objOutput)
                        Else
                            NewDetail = Nothing
                        End If
                    ElseIf objGridRow.Section = 4 Then
                        Dim objActivity As Activity = objGridRow.Struct
                        If objActivity IsNot Nothing Then
                            NewDetail = New DetailActivity(objActivity)
                        Else
                            NewDetail = Nothing
                        End If
                    Else
                        NewDetail = Nothing
                    End If
                ElseIf strColumnName.Contains("Ind") Then 'choose indicator or show means and budget
                    ' On means and budget rows, both the Ind and Ver columns show the row's
                    ' Resource instead of an indicator or a verification source.
                    If Not objGridRow.MeansBudget Then
                        Dim objIndicator As Indicator = objGridRow.Indicator
                        If objIndicator IsNot Nothing Then
                            ' IndSort from the grid row is passed along with the indicator.
                            NewDetail = New DetailIndicator(objIndicator, objGridRow.IndSort)
                        Else
                            NewDetail = Nothing
                        End If
                    Else
                        Dim objResource As Resource = objGridRow.Resource
                        If objResource IsNot Nothing Then
                            NewDetail = New DetailResource(objResource)
                        Else
                            NewDetail = Nothing
                        End If
                    End If
                ElseIf strColumnName.Contains("Ver") Then 'choose verification source or show means and budget
                    If Not objGridRow.MeansBudget Then
                        Dim objVerificationSource As VerificationSource = objGridRow.VerificationSource
                        If objVerificationSource IsNot Nothing Then
                            NewDetail = New DetailVerificationSource(objVerificationSource)
                        Else
                            NewDetail = Nothing
                        End If
                    Else
                        Dim objResource As Resource = objGridRow.Resource
                        If objResource IsNot Nothing Then
                            NewDetail = New DetailResource(objResource)
                        Else
                            NewDetail = Nothing
                        End If
                    End If
                ElseIf strColumnName.Contains("Asm") Then
                    Dim objAssumption As Assumption = objGridRow.Assumption
                    If objAssumption IsNot Nothing Then
                        NewDetail = New DetailAssumption(objAssumption)
                    Else
                        NewDetail = Nothing
                    End If
                Else
                    NewDetail = Nothing
                End If
                Me.ChangeDetail(NewDetail)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Swaps the control in Panel2: the old one is removed and disposed, unless it is the very
    ''' instance being added again. Disposing it in that case would break the control about to be
    ''' shown. Passing Nothing leaves the panel empty and CurrentDetail Nothing.
    ''' </summary>
    Private Sub ChangeDetail(ByVal NewDetail As UserControl)
        With Me.SplitContainerLogFrame
            If Me.CurrentDetail IsNot Nothing Then
                .Panel2.Controls.Remove(CurrentDetail)
                If CurrentDetail IsNot NewDetail Then CurrentDetail.Dispose()
            End If
            If NewDetail IsNot Nothing Then
                .Panel2.Controls.Add(NewDetail)
            End If
            ' CurrentDetail is declared WithEvents (its Enter event is handled below), so this
            ' assignment also moves the Enter handler to the new control.
            Me.CurrentDetail = NewDetail
        End With
    End Sub
#End Region

#Region "Detail Usercontrol changed"

    Private Sub CurrentDetail_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurrentDetail.Enter
        ' The detail control's Name becomes CurrentControlName, and Print and PrintPreview compare
        ' it against names such as "DetailGoal" to pick a report.
        CurrentControlName = CurrentDetail.Name
    End Sub

    Public Sub ReloadDetailWindow()
        ' Refreshes the lists inside the shown detail control without rebuilding it. Types are
        ' compared exactly with GetType Is, so a derived control type would match none of the
        ' branches. A DetailActivity needs no refresh, while a DetailVerificationSource is rebuilt
        ' entirely through ShowDetail.
        If My.Settings.setShowDetails And Me.NewDetail IsNot Nothing Then
            If Me.NewDetail.GetType Is GetType(DetailGoal) Then
                CType(Me.NewDetail, DetailGoal).lvPartners.LoadItems()
            ElseIf Me.NewDetail.GetType Is GetType(DetailPurpose) Then
                CType(Me.NewDetail, DetailPurpose).ListViewTargetGroups.LoadItems()
            ElseIf Me.NewDetail.GetType Is GetType(DetailOutput) Then
                CType(Me.NewDetail, DetailOutput).ListViewKeyMoments.LoadItems()
            ElseIf Me.NewDetail.GetType Is GetType(DetailActivity) Then

            ElseIf Me.NewDetail.GetType Is GetType(DetailIndicator) Then
                CType(Me.NewDetail, DetailIndicator).dgvResponses.LoadColumns()
            ElseIf Me.NewDetail.GetType Is GetType(DetailVerificationSource) Then
                ShowDetail()
            ElseIf Me.NewDetail.GetType Is GetType(DetailResource) Then
                CType(Me.NewDetail, DetailResource).dgvBudgetItems.LoadItems()
            End If
        End If
    End Sub

#End Region

#Region "Print"
    Public Sub Print()
        ' Dispatches on the last control that was active; any name not listed, such as a resource
        ' or activity detail, prints nothing. Each option dialog must return OK before anything is
        ' printed.
        Select Case CurrentControlName
            Case "dgLogFrame"
                PrintLogFrame()
            Case "DetailGoal"
                Dim dlgPrintPartners As New DialogPrintPartners
                Dim dlgResult As DialogResult = dlgPrintPartners.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    ' PartnerIndex selects one partner or, when it is not below the partner count,
                    ' all partners (see PrintPartners).
                    Me.PrintPartners(dlgPrintPartners.PartnerIndex)
                End If
            Case "DetailPurpose"
                Dim dlgPrintTargetGroups As New DialogPrintTargetGroups
                Dim dlgResult As DialogResult = dlgPrintTargetGroups.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    PrintTargetGroups(dlgPrintTargetGroups.TargetGroupName)
                End If
            Case "DetailIndicator"
                Dim dlgPrintIndicators As New DialogPrintIndicators
                Dim dlgResult As DialogResult = dlgPrintIndicators.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    Me.PrintIndicators(dlgPrintIndicators.PrintSection, dlgPrintIndicators.TargetGroupName)
                End If
            Case "DetailVerificationSource"
                Dim dlgPrintPMF As New DialogPrintPMF
                Dim dlgResult As DialogResult = dlgPrintPMF.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    Me.PrintPMF(dlgPrintPMF.PrintSection)
                End If
            Case "DetailAssumption"
                Me.PrintRiskRegister()
        End Select
    End Sub

    Public Sub PrintPreview()
        ' Mirrors Print case by case but opens preview windows; the same option dialogs gate each
        ' preview.
        Select Case CurrentControlName
            Case "dgLogFrame"
                PrintPreviewLogFrame()
            Case "DetailGoal"
                Dim dlgPrintPartners As New DialogPrintPartners
                Dim dlgResult As DialogResult = dlgPrintPartners.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    Me.PrintPreviewPartners(dlgPrintPartners.PartnerIndex)
                End If
            Case "DetailPurpose"
                Dim dlgPrintTargetGroups As New DialogPrintTargetGroups
                Dim dlgResult As DialogResult = dlgPrintTargetGroups.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    PrintPreviewTargetGroups(dlgPrintTargetGroups.TargetGroupName)
                End If
            Case "DetailIndicator"
                Dim dlgPrintIndicators As New DialogPrintIndicators
                Dim dlgResult As DialogResult = dlgPrintIndicators.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    Me.PrintPreviewIndicators(dlgPrintIndicators.PrintSection, dlgPrintIndicators.TargetGroupName)
                End If
            Case "DetailVerificationSource"
                Dim dlgPrintPMF As New DialogPrintPMF
                Dim dlgResult As DialogResult = dlgPrintPMF.ShowDialog
                If dlgResult = Windows.Forms.DialogResult.OK Then
                    Me.PrintPreviewPMF(dlgPrintPMF.PrintSection)
                End If
            Case "DetailAssumption"
                Me.PrintPreviewRiskRegister()
        End Select
    End Sub

    ''' <summary>
    ''' Prints the logframe through a PrintDialog that allows page ranges. UseEXDialog requests the
    ''' newer style of print dialog.
    ''' </summary>
    Private Sub PrintLogFrame()
        'create document to print
        Dim PD As New PrintLogFrame
        'create dialog to make printing easy
        'and tell it which document to print
        Dim PDi As New PrintDialog
        With PDi
            'letting the user just print ranges of the
            'pages
            .AllowSomePages = True
            'connect the printdialog's document with
            'our document's print routine
            .Document = PD
            .UseEXDialog = True
        End With
        'show the dialog just like you do in other programs
        If PDi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'we will only print if the user presses the print
            'button on the print dialog not the cancel button
            Dim booResized As Boolean
            ' When empty cells are visible, HideEmptyCells and a reload run before printing and
            ' run again afterwards, both only if the user confirmed. booResized records that the
            ' second pass is needed. Setting the current cell to the last row needs at least one
            ' grid row.
            If My.Settings.setHideEmptyCells = False Then
                Me.HideEmptyCells()
                booResized = True
                dgLogFrame.Reload()
                dgLogFrame.CurrentCell = dgLogFrame(0, dgLogFrame.Rows.Count - 1)
            End If
            ' The print document draws from its own grid, which receives the form's LogFrame only
            ' after the on-screen grid has been prepared.
            PD.DataGridView.LogFrame = dgLogFrame.LogFrame
            PD.Print()
            If booResized Then
                ' The grid indexer takes column then row, so this selects column 1, row 1 before
                ' the second HideEmptyCells pass and reload.
                dgLogFrame.CurrentCell = dgLogFrame(1, 1)
                Me.HideEmptyCells()
                dgLogFrame.Reload()
            End If
        End If
    End Sub

    Private Sub PrintPreviewLogFrame()
        Dim DidLarge As Boolean
        ' Unlike printing, preview has no cancel point, so the grid is prepared before the
        ' document is built and always restored after the preview closes. DidLarge plays the role
        ' that booResized plays in PrintLogFrame.
        If My.Settings.setHideEmptyCells = False Then
            Me.HideEmptyCells()
            DidLarge = True
            dgLogFrame.Reload()
            dgLogFrame.CurrentCell = dgLogFrame(0, dgLogFrame.Rows.Count - 1)
        End If
        'create document to print
        Dim PD As New PrintLogFrame
        'create dialog to show a print preview
        'first the document containing the data
        'to be shown
        PD.DataGridView.LogFrame = dgLogFrame.LogFrame
        Dim PPD As New PrintPreviewDialog
        With PPD
            'sets the size to fit with the documents setting
            .ClientSize = New Size(600, 800)
            'Again, connect the dialog to the document which
            'has the onprint routine
            .Document = PD
            'some people have problems with their datagrid
            'looking like nothing when previewing unless
            'the window is maximised, this solves it
            .WindowState = FormWindowState.Maximized
            'show the dialog
            .ShowDialog()
        End With
        ' The preview dialog is disposed once ShowDialog returns, because a modal dialog is not
        ' disposed on close.
        PPD.Dispose()
        If DidLarge Then
            dgLogFrame.CurrentCell = dgLogFrame(1, 1)
            Me.HideEmptyCells()
            dgLogFrame.Reload()
        End If
    End Sub

    ''' <summary>
    ''' An index below the partner count prints that one partner; any larger index prints all of
    ''' them. With three partners, index 2 prints the third and index 3 prints all. The document
    ''' built with no argument is always replaced before use.
    ''' </summary>
    Private Sub PrintPartners(ByVal intPartnerIndex As Integer)
        'create document to print
        Dim PD As New PrintPartners
        'create dialog to make printing easy
        'and tell it which document to print
        If intPartnerIndex < Me.LogFrame.Partners.Count Then
            PD = New PrintPartners(Me.LogFrame.Partners(intPartnerIndex))
        Else
            PD = New PrintPartners(Me.LogFrame.Partners)
        End If

        Dim PDi As New PrintDialog
        With PDi
            'letting the user just print ranges of the
            'pages
            .AllowSomePages = True
            'connect the printdialog's document with
            'our document's print routine
            .Document = PD
            .UseEXDialog = True
        End With
        'show the dialog just like you do in other programs
        If PDi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'we will only print if the user presses the print
            'button on the print dialog not the cancel button
            PD.Print()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the partner document the same way as PrintPartners, then shows it in a maximised 600
    ''' by 800 preview.
    ''' </summary>
    Private Sub PrintPreviewPartners(ByVal intPartnerIndex As Integer)
        'create document to print
        Dim PD As New PrintPartners
        'create dialog to make printing easy
        'and tell it which document to print
        If intPartnerIndex < Me.LogFrame.Partners.Count Then
            PD = New PrintPartners(Me.LogFrame.Partners(intPartnerIndex))
        Else
            PD = New PrintPartners(Me.LogFrame.Partners)
        End If
        Dim PPD As New PrintPreviewDialog
        PPD.ClientSize = New System.Drawing.Size(600, 800)
        PPD.Document = PD
        PPD.WindowState = FormWindowState.Maximized
        PPD.ShowDialog()
        PPD.Dispose()
    End Sub

    ''' <summary>
    ''' "- all -" collects every target group from every purpose into one collection and prints them
    ''' together. For any other name, the loops do not stop at a match, so with duplicate names the
    ''' last group in purpose order is printed. If no group matches, the argument-less document
    ''' built first is the one used.
    ''' </summary>
    Private Sub PrintTargetGroups(ByVal strTargetGroupName As String)
        'create document to print
        Dim PD As New PrintIdentificationForm
        'create dialog to make printing easy
        'and tell it which document to print
        If strTargetGroupName = "- all -" Then
            Dim objTargetGroups As New TargetGroups
            For Each objPurpose As Purpose In Me.LogFrame.Purposes
                For Each objTargetGroup As TargetGroup In objPurpose.TargetGroups
                    objTargetGroups.Add(objTargetGroup)
                Next
            Next
            PD = New PrintIdentificationForm(objTargetGroups)
        Else
            For Each objPurpose As Purpose In Me.LogFrame.Purposes
                For Each objTargetGroup As TargetGroup In objPurpose.TargetGroups
                    If objTargetGroup.Name = strTargetGroupName Then
                        PD = New PrintIdentificationForm(objTargetGroup)
                    End If
                Next
            Next
        End If
        Dim PDi As New PrintDialog
        With PDi
            'letting the user just print ranges of the
            'pages
            .AllowSomePages = True
            'connect the printdialog's document with
            'our document's print routine
            .Document = PD
            .UseEXDialog = True
        End With
        'show the dialog just like you do in other programs
        If PDi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'we will only print if the user presses the print
            'button on the print dialog not the cancel button
            PD.Print()
        End If
    End Sub

    ''' <summary>
    ''' Selects target groups exactly as PrintTargetGroups does, including the "- all -" collection
    ''' and last-match rule, then previews instead of printing.
    ''' </summary>
    Private Sub PrintPreviewTargetGroups(ByVal strTargetGroupName As String)
        'create document to print
        Dim PD As New PrintIdentificationForm
        'create dialog to make printing easy
        'and tell it which document to print
        If strTargetGroupName = "- all -" Then
            Dim objTargetGroups As New TargetGroups
            For Each objPurpose As Purpose In Me.LogFrame.Purposes
                For Each objTargetGroup As TargetGroup In objPurpose.TargetGroups
                    objTargetGroups.Add(objTargetGroup)
                Next
            Next
            PD = New PrintIdentificationForm(objTargetGroups)
        Else
            For Each objPurpose As Purpose In Me.LogFrame.Purposes
                For Each objTargetGroup As TargetGroup In objPurpose.TargetGroups
                    If objTargetGroup.Name = strTargetGroupName Then
                        PD = New PrintIdentificationForm(objTargetGroup)
                    End If
                Next
            Next
        End If

        Dim PPD As New PrintPreviewDialog
        PPD.ClientSize = New System.Drawing.Size(600, 800)
        PPD.Document = PD
        PPD.WindowState = FormWindowState.Maximized
        PPD.ShowDialog()
        PPD.Dispose()
    End Sub
    ''' <summary>
    ''' The indicator document covers the whole logframe; PrintSection limits it to the level chosen
    ''' in the dialog. An empty target group name leaves TargetGroupName at the document's default.
    ''' </summary>
    Private Sub PrintIndicators(ByVal intPrintLevel As Integer, ByVal strTargetGroupName As String)
        'create document to print
        Dim PD As New PrintIndicators(Me.LogFrame)
        PD.PrintSection = intPrintLevel
        If strTargetGroupName <> "" Then PD.TargetGroupName = strTargetGroupName
        'create dialog to make printing easy
        'and tell it which document to print
        Dim PDi As New PrintDialog
        With PDi
            'letting the user just print ranges of the
            'pages
            .AllowSomePages = True
            'connect the printdialog's document with
            'our document's print routine
            .Document = PD
            .UseEXDialog = True
        End With
        'show the dialog just like you do in other programs
        If PDi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'we will only print if the user presses the print
            'button on the print dialog not the cancel button
            PD.Print()
        End If
    End Sub

    ''' <summary>
    ''' Configures the indicator document exactly as PrintIndicators does, then previews it in a
    ''' maximised window that is disposed afterwards.
    ''' </summary>
    Private Sub PrintPreviewIndicators(ByVal intPrintLevel As Integer, ByVal strTargetGroupName As String)
        'create document to print
        Dim PD As New PrintIndicators(Me.LogFrame)
        PD.PrintSection = intPrintLevel
        If strTargetGroupName <> "" Then PD.TargetGroupName = strTargetGroupName
        Dim PPD As New PrintPreviewDialog
        PPD.ClientSize = New System.Drawing.Size(600, 800)
        PPD.Document = PD
        PPD.WindowState = FormWindowState.Maximized
        PPD.ShowDialog()
        PPD.Dispose()
    End Sub

    ''' <summary>
    ''' Prints the logframe's verification source document for the chosen section; the same
    ''' PrintDialog setup is used as for the other reports, and printing happens only on OK.
    ''' </summary>
    Private Sub PrintPMF(ByVal intPrintLevel As Integer)
        'create document to print
        Dim PD As New PrintPMF(Me.LogFrame)
        PD.PrintSection = intPrintLevel
        'create dialog to make printing easy
        'and tell it which document to print
        Dim PDi As New PrintDialog
        With PDi
            'letting the user just print ranges of the
            'pages
            .AllowSomePages = True
            'connect the printdialog's document with
            'our document's print routine
            .Document = PD
            .UseEXDialog = True
        End With
        'show the dialog just like you do in other programs
        If PDi.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'we will only print if the user presses the print
            'button on the print dialog not the cancel button
            PD.Print()
        End If
    End Sub

#End Region

#End Region

End Class
