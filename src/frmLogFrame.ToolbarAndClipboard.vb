' Routes the form's toolbar and Help menu clicks to help viewing, file commands, clipboard actions
' and rich-text formatting. Cut, copy and paste first branch on CurrentControlName. In the log
' frame grid and the indicator and resource detail grids they act on the open RTF editor or, with
' none open, on the whole current cell. Elsewhere GetActiveControl searches the detail panel for
' the focused text box or combo box. Font, colour and alignment commands either change only the
' open editor, when TextSelected is 0, or walk every goal, purpose, output and activity with one
' RichTextPainter, rewriting the RTF that the SelectedAll flags allow, then redraw the grid and
' detail view; every formatting handler here calls SetUndoAction before the change is applied.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.IO
Imports BrareDex.LogFramer.DataGridViewLogFrame
Imports BrareDex.LogFramer.SharedFunctions
Imports BrareDex.LogFramer.RichTextPainting
Imports System.Runtime.InteropServices

Partial Public Class frmLogFrame
    Inherits System.Windows.Forms.Form

#Region "Toolstrip formatting options"

    ''' <summary>
    ''' Resolves the help file against the process working directory at the moment of the call, not
    ''' the executable's folder, so the result moves if anything changes the current directory.
    ''' </summary>
    Private Function GetHelpPath() As String
        Dim strCurDir As String = Directory.GetCurrentDirectory
        Return Path.Combine(strCurDir, My.Settings.setHelpPath)
    End Function
    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ContentsToolStripMenuItem.Click

        Help.ShowHelp(Me, GetHelpPath, HelpNavigator.TableOfContents)

    End Sub
    Private Sub IndexToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles IndexToolStripMenuItem.Click

        Help.ShowHelp(Me, GetHelpPath, HelpNavigator.Index)

    End Sub
    Private Sub SearchToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SearchToolStripMenuItem.Click

        ' HelpNavigator.Find opens the search page, with the empty string passed as its parameter.
        Help.ShowHelp(Me, GetHelpPath, HelpNavigator.Find, "")

    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click

        Dim dlgAbout As New AboutLogframer
        ' Shown modally with this form as owner, so the log frame can't be used until the dialog
        ' closes.
        dlgAbout.ShowDialog(Me)

    End Sub
    Private Sub NewToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripButton.Click

        NewLogFrame()

    End Sub
    Private Sub OpenToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripButton.Click

        OpenLogFrame()

    End Sub
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click

        SaveLogFrame(False)

    End Sub

    Private Sub DeleteToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteToolStripButton.Click

        Delete()

    End Sub
    Private Sub PrintToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripButton.Click

        Print()

    End Sub
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintPreviewToolStripButton.Click

        PrintPreview()

        'Cut, copy, and paste
    End Sub
    Private Sub CutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutToolStripButton.Click

        CutText()

    End Sub
    ''' <summary>
    ''' In the grid contexts the open RTF editor cuts its own selection; with no editor open the
    ''' whole current cell is moved to the clipboard and reset to an empty value; in the detail view
    ''' only the focused text box or combo box found by GetActiveControl is used.
    ''' </summary>
    Private Sub CutText()
        Dim objActiveControl As Control
        Select Case CurrentControlName
            ' These three names are the contexts whose text is edited in an
            ' RTFeditingControlLogFrame; any other name is treated as a detail view.
            Case Is = "dgLogFrame", "DetailIndicator", "DetailResource"
                Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
                If Not objEditingControl Is Nothing Then
                    ' An empty selection is skipped, so a cut with nothing selected leaves the
                    ' clipboard as it was.
                    If objEditingControl.SelectionLength > 0 Then
                        objEditingControl.Cut()
                    End If
                Else
                    ' When no cell is being edited, the whole value of the current cell is taken,
                    ' provided that cell is selected and holds text.
                    If Not CurrentDataGridView Is Nothing Then
                        With CurrentDataGridView
                            ' Convert.ToString turns Nothing into an empty string, so both empty
                            ' and null cells are skipped instead of putting nothing on the
                            ' clipboard.
                            If .CurrentCell.Selected AndAlso Convert.ToString(.CurrentCell.Value) <> "" Then
                                Clipboard.SetText(.CurrentCell.Value.ToString)
                                ' The reset value must match the cell's type: a numeric cell
                                ' holding 12 puts "12" on the clipboard and becomes 0, while a
                                ' text cell becomes an empty string.
                                If .CurrentCell.ValueType Is GetType(String) Then
                                    .CurrentCell.Value = ""
                                Else
                                    .CurrentCell.Value = CInt(0)
                                End If
                            End If
                        End With
                    End If
                End If
            Case Else 'Detail View
                ' Searched from the current detail panel's controls; if nothing inside it has
                ' focus, the cut does nothing.
                objActiveControl = GetActiveControl(CurrentDetail.Controls)
                If Not objActiveControl Is Nothing Then
                    ' Types are compared exactly, so a subclass not named here is not matched; the
                    ' DirectCast needs TextBoxLF and SimpleNumericTextBox to derive from TextBox.
                    If objActiveControl.GetType Is GetType(TextBox) Or objActiveControl.GetType Is GetType(TextBoxLF) Or objActiveControl.GetType Is GetType(SimpleNumericTextBox) Then
                        DirectCast(objActiveControl, TextBox).Cut()
                    ElseIf objActiveControl.GetType Is GetType(ComboBoxText) AndAlso DirectCast(objActiveControl, ComboBoxText).SelectedText <> "" Then
                        ' For ComboBoxText only the selected text is put on the clipboard; the
                        ' box's own text is not changed here.
                        Clipboard.SetText(DirectCast(objActiveControl, ComboBoxText).SelectedText)
                    End If
                End If
        End Select

    End Sub
    Private Sub CopyToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripButton.Click

        CopyText()

    End Sub
    ''' <summary>
    ''' Same branches as CutText but the source is left unchanged: the open editor copies its
    ''' selection, or, with no editor open, the whole text of a selected, non-empty current cell
    ''' goes to the clipboard.
    ''' </summary>
    Private Sub CopyText()
        Dim objActiveControl As Control
        Select Case CurrentControlName
            Case Is = "dgLogFrame", "DetailIndicator", "DetailResource"
                Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
                If Not objEditingControl Is Nothing Then
                    If objEditingControl.SelectionLength > 0 Then
                        objEditingControl.Copy()
                    End If
                Else
                    If Not CurrentDataGridView Is Nothing Then
                        With CurrentDataGridView
                            If .CurrentCell.Selected AndAlso Convert.ToString(.CurrentCell.Value) <> "" Then
                                Clipboard.SetText(.CurrentCell.Value.ToString)
                            End If
                        End With
                    End If
                End If
            Case Else 'Detail View
                objActiveControl = GetActiveControl(CurrentDetail.Controls)
                If Not objActiveControl Is Nothing Then
                    If objActiveControl.GetType Is GetType(TextBox) Or objActiveControl.GetType Is GetType(TextBoxLF) Or objActiveControl.GetType Is GetType(SimpleNumericTextBox) Then
                        DirectCast(objActiveControl, TextBox).Copy()
                    ElseIf objActiveControl.GetType Is GetType(ComboBoxText) AndAlso DirectCast(objActiveControl, ComboBoxText).SelectedText <> "" Then
                        Clipboard.SetText(DirectCast(objActiveControl, ComboBoxText).SelectedText)
                    End If
                End If
        End Select

    End Sub
    Private Sub PasteToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripButton.Click

        PasteText()

    End Sub
    ''' <summary>
    ''' Unlike cut and copy, the editor paste has no selection check, since pasting at the caret
    ''' needs none; with no editor open, a selected current cell is overwritten with the clipboard's
    ''' plain text.
    ''' </summary>
    Private Sub PasteText()
        Dim objActiveControl As Control
        Select Case CurrentControlName
            Case Is = "dgLogFrame", "DetailIndicator", "DetailResource"
                Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
                If Not objEditingControl Is Nothing Then
                    objEditingControl.Paste()
                Else
                    If Not CurrentDataGridView Is Nothing Then
                        With CurrentDataGridView
                            ' Only a selected current cell is written, so a paste with the cell
                            ' unselected does nothing.
                            If .CurrentCell.Selected Then
                                ' Clipboard.GetText returns an empty string when the clipboard
                                ' holds no text, so pasting then clears the cell.
                                .CurrentCell.Value = Clipboard.GetText(TextDataFormat.Text)
                            End If
                        End With
                    End If
                End If
            Case Else 'Detail View
                objActiveControl = GetActiveControl(CurrentDetail.Controls)
                If Not objActiveControl Is Nothing Then
                    If objActiveControl.GetType Is GetType(TextBox) Or objActiveControl.GetType Is GetType(TextBoxLF) Or objActiveControl.GetType Is GetType(SimpleNumericTextBox) Then
                        DirectCast(objActiveControl, TextBox).Paste()
                    ElseIf objActiveControl.GetType Is GetType(ComboBoxText) Then
                        ' Assigning SelectedText replaces the selection, or inserts at the caret
                        ' when nothing is selected.
                        DirectCast(objActiveControl, ComboBoxText).SelectedText = Clipboard.GetText(TextDataFormat.Text)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Depth-first search returning the first focused control found, or Nothing when none has
    ''' focus. Only TabControl (every tab page, not just the visible one), SplitContainer (Panel1
    ''' before Panel2), GroupBox and TableLayoutPanel are descended into, matched by exact type; any
    ''' other control, a plain Panel included, is tested only for its own Focused flag.
    ''' </summary>
    Private Function GetActiveControl(ByVal selControls As Object) As Control
        'This function is a recursive function that iterates down the control tree to find which control is the active control.
        'The starting object should be a container control.
        Dim returnControl As Control = Nothing
        ' selControls is typed Object and enumerated late-bound, so it has to be a collection of
        ' Control such as a ControlCollection.
        For Each ctl As Control In selControls
            If ctl.GetType Is GetType(TabControl) Then
                Dim objTab As TabControl = DirectCast(ctl, TabControl)
                For Each objTabPage As TabPage In objTab.TabPages
                    returnControl = GetActiveControl(objTabPage.Controls)
                    If Not returnControl Is Nothing Then Return returnControl
                Next
            ElseIf ctl.GetType Is GetType(SplitContainer) Then
                Dim objSplitCont As SplitContainer = DirectCast(ctl, SplitContainer)
                returnControl = GetActiveControl(objSplitCont.Panel1.Controls)
                If Not returnControl Is Nothing Then Return returnControl
                returnControl = GetActiveControl(objSplitCont.Panel2.Controls)
                If Not returnControl Is Nothing Then Return returnControl
            ElseIf ctl.GetType Is GetType(GroupBox) Or ctl.GetType Is GetType(TableLayoutPanel) Then
                returnControl = GetActiveControl(ctl.Controls)
                If Not returnControl Is Nothing Then Return returnControl
            Else
                ' Focused is true only for the control holding keyboard focus, so a container
                ' whose child has focus is not returned itself.
                If ctl.Focused Then
                    returnControl = ctl
                    Return returnControl
                End If
            End If
            If Not returnControl Is Nothing Then Return returnControl
        Next ctl
        Return returnControl
    End Function

    ''' <summary>
    ''' Same as Contents in the Help menu.
    ''' </summary>
    Private Sub HelpToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpToolStripButton.Click
        Help.ShowHelp(Me, GetHelpPath, HelpNavigator.TableOfContents)
    End Sub

    ''' <summary>
    ''' With TextSelected 0 only the open editor's selection is restyled. Otherwise every goal,
    ''' purpose, output and activity is visited; a struct's own text is rewritten only when
    ''' SelectedAllStructs is set, and its indicators, resources and assumptions go through
    ''' ChangeFont_Children. The style is not passed in: neither ChangeFont call takes it, so the
    ''' form's TextFontFamily, TextFontSize and style fields must be set before this runs.
    ''' </summary>
    Private Sub ChangeFont()
        If TextSelected = 0 Then
            Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
            If Not objEditingControl Is Nothing Then
                objEditingControl.ChangeFont()
            End If
        Else
            ' One painter serves the whole walk and is disposed by Using when it ends.
            Using objRTFPainter As New RichTextPainter()
                For Each objGoal As Goal In LogFrame.Goals
                    If SelectedAllStructs Then objGoal.RTF = objRTFPainter.ChangeFont(objGoal.RTF)
                    ' Called even when SelectedAllStructs is false, so child items can be restyled
                    ' without touching the struct's own text.
                    ChangeFont_Children(objRTFPainter, objGoal)
                Next
                For Each objPurpose As Purpose In LogFrame.Purposes
                    If SelectedAllStructs Then objPurpose.RTF = objRTFPainter.ChangeFont(objPurpose.RTF)
                    ChangeFont_Children(objRTFPainter, objPurpose)
                    For Each objOutput As Output In objPurpose.Outputs
                        If SelectedAllStructs Then objOutput.RTF = objRTFPainter.ChangeFont(objOutput.RTF)
                        ChangeFont_Children(objRTFPainter, objOutput)
                        For Each objActivity As Activity In objOutput.Activities
                            If SelectedAllStructs Then objActivity.RTF = objRTFPainter.ChangeFont(objActivity.RTF)
                            ChangeFont_Children(objRTFPainter, objActivity)
                        Next
                    Next
                Next
            End Using
            ' Only the family and size are kept as the default font, once the painter has read the
            ' chosen bold, italic, underline and strikeout from it.
            My.Settings.setDefaultFont = New Font(TextFontFamily, TextFontSize, FontStyle.Regular)

            ' Only this branch refreshes the grid: cell images and row heights are rebuilt from
            ' the changed RTF, the grid is repainted and the detail panel, if one is shown, is
            ' refreshed.
            dgLogFrame.RedrawCellImages()
            dgLogFrame.ResetRowHeights()
            dgLogFrame.Invalidate()
            If Not CurrentDetail Is Nothing Then CurrentDetail.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Each item kind has its own flag: indicators, verification sources, responses (both Label1
    ''' and Label2), resources, budget items and assumptions. The indicator and resource loops run
    ''' whatever their own flag says, because the verification sources, responses and budget items
    ''' nested in them are reached only through those loops.
    ''' </summary>
    Private Sub ChangeFont_Children(ByVal objRtf As RichTextPainter, ByVal selStruct As Struct)
        For Each objIndicator As Indicator In selStruct.Indicators
            If SelectedAllIndicators Then objIndicator.RTF = objRtf.ChangeFont(objIndicator.RTF)
            If SelectedAllVerificationSources Then
                For Each objVS As VerificationSource In objIndicator.VerificationSources
                    objVS.RTF = objRtf.ChangeFont(objVS.RTF)
                Next
            End If
            If SelectedAllResponses Then
                For Each objResponse As Response In objIndicator.Responses
                    objResponse.Label1 = objRtf.ChangeFont(objResponse.Label1)
                    objResponse.Label2 = objRtf.ChangeFont(objResponse.Label2)
                Next
            End If
        Next
        For Each objResource As Resource In selStruct.Resources
            If SelectedAllResources Then objResource.RTF = objRtf.ChangeFont(objResource.RTF)
            If SelectedAllBudgetItems Then
                For Each objBudgetItem As BudgetItem In objResource.BudgetItems
                    objBudgetItem.RTF = objRtf.ChangeFont(objBudgetItem.RTF)
                Next
            End If
        Next
        If SelectedAllAssumptions Then
            For Each objAssumption As Assumption In selStruct.Assumptions
                objAssumption.RTF = objRtf.ChangeFont(objAssumption.RTF)
            Next
        End If
    End Sub


    ''' <summary>
    ''' FontNameModifiedByUser is raised only when the box is entered with the left mouse button
    ''' down, so selection changes made by code leave it false and SelectedIndexChanged ignores
    ''' them.
    ''' </summary>
    Private Sub cmbFonts_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFonts.Enter
        If MouseButtons = Windows.Forms.MouseButtons.Left Then
            FontNameModifiedByUser = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing on Leave stops a later change set by code from being taken as the user's choice.
    ''' </summary>
    Private Sub cmbFonts_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFonts.Leave
        FontNameModifiedByUser = False
    End Sub
    ''' <summary>
    ''' The flag is cleared after one change, so a further pick needs the box to be entered again;
    ''' TextFontFamily is set before ChangeFont because ChangeFont reads it instead of taking an
    ''' argument.
    ''' </summary>
    Private Sub cmbFonts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFonts.SelectedIndexChanged
        If FontNameModifiedByUser Then
            TextFontFamily = cmbFonts.SelectedItem.ToString
            SetUndoAction(FrmLogframeAction.cmbFonts)

            ChangeFont()
            FontNameModifiedByUser = False
        End If
    End Sub

    Private Sub cmbFontSize_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFontSize.Enter
        If MouseButtons = Windows.Forms.MouseButtons.Left Then
            FontSizeModifiedByUser = True
        End If
    End Sub
    Private Sub cmbFontSize_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFontSize.Leave
        FontSizeModifiedByUser = False
    End Sub
    Private Sub cmbFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbFontSize.SelectedIndexChanged
        If FontSizeModifiedByUser Then

            ' CStr of a missing item gives an empty string; when parsing fails Single.TryParse
            ' sets TextFontSize to 0 and ChangeFont still runs with that value.
            Dim selSize As String = CStr(cmbFontSize.SelectedItem)
            Single.TryParse(selSize, TextFontSize)
            SetUndoAction(FrmLogframeAction.cmbFontSize)
            ChangeFont()
            FontSizeModifiedByUser = False
        End If
    End Sub

    ''' <summary>
    ''' The Checked state is toggled by hand and mirrored into TextBold, which the font change
    ''' reads; the italic, underline and strikeout buttons below follow the same pattern.
    ''' </summary>
    Private Sub buttonTextBold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonTextBold.Click
        If buttonTextBold.Checked = False Then
            buttonTextBold.Checked = True
            TextBold = True
        Else
            buttonTextBold.Checked = False
            TextBold = False
        End If
        SetUndoAction(FrmLogframeAction.buttonTextBold)
        ChangeFont()
    End Sub

    Private Sub buttonTextItalics_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonTextItalics.Click
        If buttonTextItalics.Checked = False Then
            buttonTextItalics.Checked = True
            TextItalic = True
        Else
            buttonTextItalics.Checked = False
            TextItalic = False
        End If
        SetUndoAction(FrmLogframeAction.buttonTextItalic)
        ChangeFont()
    End Sub

    Private Sub buttonTextUnderlined_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonTextUnderlined.Click
        If buttonTextUnderlined.Checked = False Then
            buttonTextUnderlined.Checked = True
            TextUnderline = True
        Else
            buttonTextUnderlined.Checked = False
            TextUnderline = False
        End If
        SetUndoAction(FrmLogframeAction.buttonTextUnderline)
        ChangeFont()
    End Sub
    Private Sub buttonTextStrikeThrough_Click(ByVal sender As Object, ByVal e As EventArgs) Handles buttonTextStrikeThrough.Click
        If buttonTextStrikeThrough.Checked = False Then
            buttonTextStrikeThrough.Checked = True
            TextStrikeOut = True
        Else
            buttonTextStrikeThrough.Checked = False
            TextStrikeOut = False
        End If
        SetUndoAction(FrmLogframeAction.buttonTextStrikeOut)
        ChangeFont()
    End Sub

    ''' <summary>
    ''' A direction of 1 raises the text (superscript) and -1 lowers it (subscript). The offset
    ''' applies only to the current editing control, and nothing happens when the current cell has
    ''' no text editor. With a nonzero TextSelected nothing happens.
    ''' </summary>
    Private Sub ChangeFontOffSet(ByVal intDirection As Integer)
        If TextSelected = 0 Then
            Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
            If objEditingControl IsNot Nothing Then objEditingControl.TextOffset(intDirection)
        End If
    End Sub

    ''' <summary>
    ''' The undo action is recorded even when no editor is open and the offset call then does
    ''' nothing.
    ''' </summary>
    Private Sub buttonTextSuperscript_Click(sender As Object, e As EventArgs) Handles buttonTextSuperscript.Click
        SetUndoAction(FrmLogframeAction.buttonTextSuperscript)
        ChangeFontOffSet(1)
    End Sub
    Private Sub buttonTextSubscript_Click(sender As Object, e As EventArgs) Handles buttonTextSubscript.Click
        SetUndoAction(FrmLogframeAction.buttonTextSubscript)
        ChangeFontOffSet(-1)
    End Sub
    ''' <summary>
    ''' boolMarker picks the target: False sets the text colour, True the marker (background)
    ''' colour, in both the open editor and the painter. The walk matches ChangeFont's and uses the
    ''' same SelectedAll flags, except that budget items are governed by SelectedAllResourceBudgets.
    ''' </summary>
    Private Sub ChangeFontColor(ByVal selColor As Color, ByVal boolMarker As Boolean)

        If TextSelected = 0 Then
            Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
            If objEditingControl Is Nothing Then Exit Sub
            If Not boolMarker Then
                objEditingControl.ChangeTextColor(selColor)
            Else
                objEditingControl.ChangeMarkerColor(selColor)
            End If
        Else
            Using objRTFPainter As New RichTextPainter()
                For Each objGoal As Goal In LogFrame.Goals
                    If SelectedAllStructs Then
                        If Not boolMarker Then
                            objGoal.RTF = objRTFPainter.ChangeFontColor(objGoal.RTF, selColor)
                        Else
                            objGoal.RTF = objRTFPainter.ChangeMarkerColor(objGoal.RTF, selColor)
                        End If
                    End If
                    ChangeFontColor_Children(objRTFPainter, objGoal, selColor, boolMarker)
                Next
                For Each objPurpose As Purpose In LogFrame.Purposes
                    If SelectedAllStructs Then
                        If Not boolMarker Then
                            objPurpose.RTF = objRTFPainter.ChangeFontColor(objPurpose.RTF, selColor)
                        Else
                            objPurpose.RTF = objRTFPainter.ChangeMarkerColor(objPurpose.RTF, selColor)
                        End If
                    End If
                    ChangeFontColor_Children(objRTFPainter, objPurpose, selColor, boolMarker)
                    For Each objOutput As Output In objPurpose.Outputs
                        If SelectedAllStructs Then
                            If Not boolMarker Then
                                objOutput.RTF = objRTFPainter.ChangeFontColor(objOutput.RTF, selColor)
                            Else
                                objOutput.RTF = objRTFPainter.ChangeMarkerColor(objOutput.RTF, selColor)
                            End If
                        End If
                        ChangeFontColor_Children(objRTFPainter, objOutput, selColor, boolMarker)
                        For Each objActivity As Activity In objOutput.Activities
                            If SelectedAllStructs Then
                                If Not boolMarker Then
                                    objActivity.RTF = objRTFPainter.ChangeFontColor(objActivity.RTF, selColor)
                                Else
                                    objActivity.RTF = objRTFPainter.ChangeMarkerColor(objActivity.RTF, selColor)
                                End If
                            End If
                            ChangeFontColor_Children(objRTFPainter, objActivity, selColor, boolMarker)
                        Next
                    Next
                Next
            End Using
            dgLogFrame.RedrawCellImages()
            dgLogFrame.ResetRowHeights()
            dgLogFrame.Invalidate()
            If Not CurrentDetail Is Nothing Then CurrentDetail.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same item walk as ChangeFont_Children, with each item's RTF passed through ChangeFontColor
    ''' or ChangeMarkerColor according to boolMarker.
    ''' </summary>
    Private Sub ChangeFontColor_Children(ByVal objRtf As RichTextPainter, ByVal selStruct As Struct, ByVal selColor As Color, ByVal boolMarker As Boolean)
        For Each objIndicator As Indicator In selStruct.Indicators
            If SelectedAllIndicators Then
                If Not boolMarker Then
                    objIndicator.RTF = objRtf.ChangeFontColor(objIndicator.RTF, selColor)
                Else
                    objIndicator.RTF = objRtf.ChangeMarkerColor(objIndicator.RTF, selColor)
                End If
            End If
            If SelectedAllVerificationSources Then
                For Each objVS As VerificationSource In objIndicator.VerificationSources
                    If Not boolMarker Then
                        objVS.RTF = objRtf.ChangeFontColor(objVS.RTF, selColor)
                    Else
                        objVS.RTF = objRtf.ChangeMarkerColor(objVS.RTF, selColor)
                    End If
                Next
            End If
            If SelectedAllResponses Then
                For Each objResponse As Response In objIndicator.Responses
                    If Not boolMarker Then
                        objResponse.Label1 = objRtf.ChangeFontColor(objResponse.Label1, selColor)
                        objResponse.Label2 = objRtf.ChangeFontColor(objResponse.Label2, selColor)
                    Else
                        objResponse.Label1 = objRtf.ChangeMarkerColor(objResponse.Label1, selColor)
                        objResponse.Label2 = objRtf.ChangeMarkerColor(objResponse.Label2, selColor)
                    End If
                Next
            End If
        Next
        For Each objResource As Resource In selStruct.Resources
            If SelectedAllResources Then
                If Not boolMarker Then
                    objResource.RTF = objRtf.ChangeFontColor(objResource.RTF, selColor)
                Else
                    objResource.RTF = objRtf.ChangeMarkerColor(objResource.RTF, selColor)
                End If
            End If
            If SelectedAllResourceBudgets Then
                For Each objBudgetItem As BudgetItem In objResource.BudgetItems
                    If Not boolMarker Then
                        objBudgetItem.RTF = objRtf.ChangeFontColor(objBudgetItem.RTF, selColor)
                    Else
                        objBudgetItem.RTF = objRtf.ChangeMarkerColor(objBudgetItem.RTF, selColor)
                    End If
                Next
            End If
        Next
        If SelectedAllAssumptions Then
            For Each objAssumption As Assumption In selStruct.Assumptions
                If Not boolMarker Then
                    objAssumption.RTF = objRtf.ChangeFontColor(objAssumption.RTF, selColor)
                Else
                    objAssumption.RTF = objRtf.ChangeMarkerColor(objAssumption.RTF, selColor)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The main part of the split button reapplies the colour held in its ForeColor without opening
    ''' the palette.
    ''' </summary>
    Private Sub buttonTextColor_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles buttonTextColor.ButtonClick
        SetUndoAction(FrmLogframeAction.buttonTextColor)
        ChangeFontColor(buttonTextColor.ForeColor, False)
    End Sub

    ''' <summary>
    ''' Opens the colour palette just below the text colour button, preset to the open editor's
    ''' selection colour, and records undo and applies the pick only when the palette closes with
    ''' OK.
    ''' </summary>
    Private Sub buttonTextColor_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles buttonTextColor.DropDownOpening
        Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
        Dim objColorPalette As New ucColorPaletteDialog


        ' Button bounds are relative to the tool strip, so the strip's top is added for y while x
        ' uses the button's left as is; adding the button height puts the palette under it, e.g.
        ' strip top 25, button top 2 and height 22 give y = 49 before PointToScreen.
        Dim xLoc As Integer = buttonTextColor.Bounds.Left
        Dim yLoc As Integer = tspFormatting.Bounds.Top + buttonTextColor.Bounds.Top + buttonTextColor.Bounds.Height

        Dim dropPoint As New Point(xLoc, yLoc)
        dropPoint = PointToScreen(dropPoint)

        objColorPalette.Type = ColorPaletteType.Text
        objColorPalette.ColorPaletteDialog(dropPoint.X, dropPoint.Y)
        ' With no editor open the palette keeps its own starting colour.
        If objEditingControl IsNot Nothing Then objColorPalette.ColorText = objEditingControl.SelectionColor
        objColorPalette.ShowDialog()
        If objColorPalette.DialogResult = DialogResult.OK Then
            SetUndoAction(FrmLogframeAction.buttonTextColor)
            ChangeFontColor(objColorPalette.ColorChoice, False)
        End If


    End Sub

    ''' <summary>
    ''' Uses the button's BackColor, and True sends ChangeFontColor to the marker colour.
    ''' </summary>
    Private Sub buttonTextBackGround_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonTextBackGround.ButtonClick
        SetUndoAction(FrmLogframeAction.buttonTextMarker)
        ChangeFontColor(buttonTextBackGround.BackColor, True)
    End Sub


    ''' <summary>
    ''' Same as the text colour drop-down but for the marker colour, preset from the editor's
    ''' SelectionBackColor.
    ''' </summary>
    Private Sub buttonTextBackGround_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles buttonTextBackGround.DropDownOpening
        Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
        Dim objColorPalette As New ucColorPaletteDialog


        Dim xLoc As Integer = buttonTextBackGround.Bounds.Left
        Dim yLoc As Integer = tspFormatting.Bounds.Top + buttonTextBackGround.Bounds.Top + buttonTextBackGround.Bounds.Height

        Dim dropPoint As New Point(xLoc, yLoc)
        dropPoint = PointToScreen(dropPoint)
        objColorPalette.Type = ColorPaletteType.TextMarker
        objColorPalette.ColorPaletteDialog(dropPoint.X, dropPoint.Y)
        If objEditingControl IsNot Nothing Then objColorPalette.ColorMarker = objEditingControl.SelectionBackColor
        objColorPalette.ShowDialog()
        If objColorPalette.DialogResult = DialogResult.OK Then
            SetUndoAction(FrmLogframeAction.buttonTextMarker)
            ChangeFontColor(objColorPalette.ColorChoice, True)
        End If

    End Sub

    ''' <summary>
    ''' Applies an alignment code to the open editor or, with TextSelected nonzero, to every struct
    ''' and its children through the painter, then refreshes the grid and detail view. The code is
    ''' passed through unchanged, so its meaning lies with TextAlignment and ChangeAlignment; unlike
    ''' ChangeFont, no default setting is saved.
    ''' </summary>
    Private Sub ChangeFontAlignment(ByVal intAlignment As Integer)

        If TextSelected = 0 Then
            Dim objEditingControl As RTFeditingControlLogFrame = CurrentEditingControl
            If objEditingControl IsNot Nothing Then objEditingControl.TextAlignment(intAlignment)
        Else
            Using objRTFPainter As New RichTextPainter()
                For Each objGoal As Goal In LogFrame.Goals
                    If SelectedAllStructs Then
                        objGoal.RTF = objRTFPainter.ChangeAlignment(objGoal.RTF, intAlignment)
                    End If
                    ChangeFontAlignment_Children(objRTFPainter, objGoal, intAlignment)
                Next
                For Each objPurpose As Purpose In LogFrame.Purposes
                    If SelectedAllStructs Then
                        objPurpose.RTF = objRTFPainter.ChangeAlignment(objPurpose.RTF, intAlignment)
                    End If
                    ChangeFontAlignment_Children(objRTFPainter, objPurpose, intAlignment)
                    For Each objOutput As Output In objPurpose.Outputs
                        If SelectedAllStructs Then
                            objOutput.RTF = objRTFPainter.ChangeAlignment(objOutput.RTF, intAlignment)
                        End If
                        ChangeFontAlignment_Children(objRTFPainter, objOutput, intAlignment)
                        For Each objActivity As Activity In objOutput.Activities
                            If SelectedAllStructs Then
                                objActivity.RTF = objRTFPainter.ChangeAlignment(objActivity.RTF, intAlignment)
                            End If
                            ChangeFontAlignment_Children(objRTFPainter, objActivity, intAlignment)
                        Next
                    Next
                Next
            End Using
            dgLogFrame.RedrawCellImages()
            dgLogFrame.ResetRowHeights()
            dgLogFrame.Invalidate()
            If Not CurrentDetail Is Nothing Then CurrentDetail.Refresh()
        End If
    End Sub


#End Region

End Class
