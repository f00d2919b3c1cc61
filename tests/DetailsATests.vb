Imports System.ComponentModel
Imports System.Reflection
Imports BrareDex.LogFramer

''' <summary>
''' The goal, purpose and output detail panes, shown by frmLogFrame.ShowDetail for a selected cell
''' of a small log frame in the main form's default instance.
''' </summary>
Public Class DetailsATests

    ''' <summary>
    ''' The default instance that the program's own code reaches as frmLogFrame.
    ''' </summary>
    Private Shared Function MainForm() As frmLogFrame
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Puts a new log frame in the main form and gives it a goal, a purpose and an output.
    ''' </summary>
    Private Shared Function NewLogFrame(ByVal frm As frmLogFrame) As LogFrame
        ' The setting is written on every call, so a test does not depend on what an earlier test
        ' left in it.
        BrareDex.LogFramer.My.MySettings.Default.setShowDetails = True
        ' Clearing first leaves the undo list holding only the entries made by the test's own
        ' edits, so the frm.Undo(0) calls in the tests act on those edits.
        frm.ClearUndo()
        frm.LogFrame = New LogFrame
        ' The grid must point at the same LogFrame object the form holds, or it would keep showing
        ' the frame of the previous test.
        frm.dgLogFrame.LogFrame = frm.LogFrame
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText("Health improves")
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.PurposesSection).SetText("Clean water")
        ' The tests reach these as Goals(0), Purposes(0) and Purposes(0).Outputs(0), so the output
        ' ends up under the added purpose.
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.OutputsSection).SetText("Wells built")
        ' Rebuilds the grid's rows from the new frame, so SelectStruct can find them in Grid.
        frm.dgLogFrame.Reload()
        Return frm.LogFrame
    End Function

    ''' <summary>
    ''' Selects the structure cell of the struct's row, as a click does, and shows its detail.
    ''' </summary>
    Private Shared Function SelectStruct(ByVal frm As frmLogFrame, ByVal selStruct As Struct) As UserControl
        With frm.dgLogFrame
            ' Rows are matched by reference, and only the first match is taken. If no row holds
            ' the struct, the current cell is left as it was, and ShowDetail shows that cell's
            ' pane.
            For i As Integer = 0 To .Grid.Count - 1
                If .Grid(i).Struct Is selStruct Then
                    .CurrentCell = .Item("StructRTF", i)
                    Exit For
                End If
            Next
        End With
        ' The pane follows the current cell. Callers assign the UserControl to a specific pane
        ' type, and that assignment throws an invalid cast if another pane was shown.
        frm.ShowDetail()
        Return frm.CurrentDetail
    End Function

    Private Shared Sub Raise(ByVal ctl As Control, ByVal strMethod As String, ByVal e As EventArgs)
        ' Reflection reaches the protected On… method, so the control's handlers run as if the
        ' event had happened, without real focus or keyboard input.
        ctl.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>
    ''' What focus does when the user enters a control, writes in it and leaves it.
    ''' </summary>
    Private Shared Sub WriteInto(ByVal ctl As Control, ByVal strText As String)
        ' Same order as a real focus change: Enter, the edit, Validating, then Validated. The
        ' asserts after each WriteInto check that the pane has passed the text on by then.
        Raise(ctl, "OnEnter", EventArgs.Empty)
        ctl.Text = strText
        Raise(ctl, "OnValidating", New CancelEventArgs)
        Raise(ctl, "OnValidated", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub GoalDetail_ProjectTitleEdit_ReachesLogFrame_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        ' Set before the pane is shown, so the pane loads "Water" as its starting text.
        lf.ProjectTitle = "Water"

        Dim detail As DetailGoal = SelectStruct(frm, lf.Goals(0))
        Assert.Equal("DetailGoal", detail.Name)
        Assert.Equal("Water", detail.tbProjectTitle.Text)

        WriteInto(detail.tbProjectTitle, "Water for all")
        Assert.Equal("Water for all", lf.ProjectTitle)

        ' Undo must restore both the log frame and the text box that is still on screen.
        frm.Undo(0)
        Assert.Equal("Water", lf.ProjectTitle)
        Assert.Equal("Water", detail.tbProjectTitle.Text)
    End Sub

    <Fact>
    Public Sub GoalDetail_PasteButton_PastesIntoTheProjectTitle()
        Dim frm As frmLogFrame = MainForm()
        Dim detail As DetailGoal = SelectStruct(frm, NewLogFrame(frm).Goals(0))
        Clipboard.SetText("Water")

        ' Focus and CurrentControlName together tell the form which pane and control the toolbar's
        ' paste goes to.
        detail.tbProjectTitle.Focus()
        frm.CurrentControlName = detail.Name
        frm.PasteToolStripButton.PerformClick()
        Assert.Equal("Water", detail.tbProjectTitle.Text)
    End Sub

    <Fact>
    Public Sub GoalDetail_DurationEdit_MovesEndDate_AndUndoMovesItBack()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        ' Start 2026-01-01 plus 3 months gives an end of 2026-04-01. Editing the duration to 6
        ' gives 2026-07-01, and undo brings back 3 and 2026-04-01.
        lf.StartDate = New Date(2026, 1, 1)
        lf.Duration = 3
        lf.DurationUnit = LogFrame.DurationUnits.Months

        Dim detail As DetailGoal = SelectStruct(frm, lf.Goals(0))
        WriteInto(detail.ntbDuration, "6")
        Assert.Equal(6.0!, lf.Duration)
        Assert.Equal(New Date(2026, 7, 1), lf.EndDate)

        frm.Undo(0)
        Assert.Equal(3.0!, lf.Duration)
        Assert.Equal(New Date(2026, 4, 1), lf.EndDate)
    End Sub

    <Fact>
    Public Sub PurposeDetail_TargetGroupRename_ReachesTargetGroupAndIndicators_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objPurpose As Purpose = lf.Purposes(0)
        Dim objTargetGroup As New TargetGroup
        objTargetGroup.Name = "Farmers"
        objPurpose.TargetGroups.Add(objTargetGroup)
        Dim objIndicator As New Indicator
        ' The indicator is linked to the group only by this name string, so a rename has to be
        ' carried over to it as well.
        objIndicator.TargetGroupName = "Farmers"
        objPurpose.Indicators.Add(objIndicator)

        Dim detail As DetailPurpose = SelectStruct(frm, objPurpose)
        Assert.Equal("DetailPurpose", detail.Name)
        ' Selecting the first item makes tbName edit that target group.
        detail.ListViewTargetGroups.Items(0).Selected = True

        WriteInto(detail.tbName, "Smallholders")
        Assert.Equal("Smallholders", objTargetGroup.Name)
        Assert.Equal("Smallholders", objIndicator.TargetGroupName)
        Assert.Equal("Smallholders", detail.ListViewTargetGroups.Items(0).Text)

        frm.Undo(0)
        Assert.Equal("Farmers", objTargetGroup.Name)
        Assert.Equal("Farmers", detail.ListViewTargetGroups.Items(0).Text)
    End Sub

    <Fact>
    Public Sub PurposeDetail_NewTargetGroup_IsAdded_AndUndoRemovesIt()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objPurpose As Purpose = lf.Purposes(0)

        Dim detail As DetailPurpose = SelectStruct(frm, objPurpose)
        ' No dialog timer is started here; the group is expected to be added at once.
        detail.ListViewTargetGroups.NewTargetGroup()
        Assert.Equal(1, objPurpose.TargetGroups.Count)
        ' The new group is selected, so its name can be written at once.
        Assert.True(detail.tbName.Enabled)
        Assert.Equal(objPurpose.TargetGroups(0).Name, detail.tbName.Text)

        frm.Undo(0)
        Assert.Equal(0, objPurpose.TargetGroups.Count)
        Assert.Equal(0, detail.ListViewTargetGroups.Items.Count)
    End Sub

    <Fact>
    Public Sub OutputDetail_NewKeyMoment_FromDialog_IsAdded_AndUndoRemovesIt()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objOutput As Output = lf.Purposes(0).Outputs(0)

        Dim detail As DetailOutput = SelectStruct(frm, objOutput)
        Assert.Equal("DetailOutput", detail.Name)

        ' The user writes a description in DialogKeyMoment and presses OK.
        Dim tmrUser As New Timer
        tmrUser.Interval = 100
        AddHandler tmrUser.Tick, Sub()
                                     For Each frmOpen As Form In Application.OpenForms
                                         If TypeOf frmOpen Is DialogKeyMoment Then
                                             ' Stopped before acting, so a later tick cannot
                                             ' handle the same dialog a second time while it is
                                             ' being filled in and closed.
                                             tmrUser.Stop()
                                             Dim dlg As DialogKeyMoment = frmOpen
                                             WriteInto(dlg.tbDescription, "Wells dug")
                                             dlg.OK_Button.PerformClick()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        tmrUser.Start()
        detail.ListViewKeyMoments.NewKeyMoment()
        ' Disposed once NewKeyMoment has returned, which happens only after the dialog was closed
        ' with OK.
        tmrUser.Dispose()

        Assert.Equal(1, objOutput.KeyMoments.Count)
        Assert.Equal("Wells dug", objOutput.KeyMoments(0).Description)
        Assert.Equal("Wells dug", detail.ListViewKeyMoments.Items(0).Text)

        ' Undo must remove the moment from both the output and the list view.
        frm.Undo(0)
        Assert.Equal(0, objOutput.KeyMoments.Count)
        Assert.Equal(0, detail.ListViewKeyMoments.Items.Count)
    End Sub

End Class
