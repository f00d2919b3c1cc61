Imports BrareDex.LogFramer

''' <summary>
''' The program's start (My.Application shows SplashScreenLF, then its main form frmLogFrame) and
''' the settings dialog that renames the four levels of the log frame.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Runs the user's part in the next dialog of type T that opens, while the caller shows it.
    ''' </summary>
    Private Shared Function UserInDialog(Of T As Form)(ByVal actUser As Action(Of T)) As Timer
        ' The timer ticks on the UI thread's message loop. Because of that, it can act on a dialog
        ' while the caller is blocked in the call that shows it.
        Dim tmrUser As New Timer
        tmrUser.Interval = 100
        AddHandler tmrUser.Tick, Sub()
                                     For Each frmOpen As Form In Application.OpenForms
                                         If TypeOf frmOpen Is T Then
                                             ' Stopping first keeps a later tick from running the
                                             ' user's part a second time while actUser is still
                                             ' working inside the dialog.
                                             tmrUser.Stop()
                                             actUser(CType(frmOpen, T))
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        tmrUser.Start()
        ' The caller disposes the timer once the dialog has closed. If no dialog of type T ever
        ' opens, the timer keeps ticking until it is disposed.
        Return tmrUser
    End Function

    <Fact>
    Public Sub Start_MainFormShowsEmptyLogFrameInGrid()
        ' A fresh default instance, as My.Application's OnCreateMainForm takes it and shows it.
        BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame = Nothing
        ' Clearing the default instance makes the next read of the My.Forms property build a new
        ' form, so no earlier test's state carries over.
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        frm.Show()
        ' DoEvents lets the form's load and layout handlers run before the asserts read the title,
        ' grid and log frame.
        Application.DoEvents()

        Assert.EndsWith("New frame", frm.Text)
        Assert.True(frm.SplitContainerLogFrame.Panel1.Controls.Contains(frm.dgLogFrame))
        Assert.Same(frm.LogFrame, frm.dgLogFrame.LogFrame)
        Assert.Equal(0, frm.LogFrame.Goals.Count)
        Assert.Equal(0, frm.LogFrame.Purposes.Count)
        ' A log frame with no goals or purposes still holds four section titles, one per level.
        Assert.Equal(4, frm.LogFrame.SectionTitles.Count)
        Assert.True(frm.dgLogFrame.RowCount > 0)
        ' The grid shows one row per entry in its Grid list.
        Assert.Equal(frm.dgLogFrame.Grid.Count, frm.dgLogFrame.RowCount)
    End Sub

    <Fact>
    Public Sub Customize_RenamedLevel_ReloadsSectionTitles()
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        ' Tests may run in any order, so the shared default form is shown only if an earlier test
        ' has not shown it already.
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        ' Both settings are global and persisted, so they are saved here and restored in Finally
        ' even if an assert fails.
        Dim strOldSing As String = BrareDex.LogFramer.My.MySettings.Default.setStruct3sing
        Dim strOld As String = BrareDex.LogFramer.My.MySettings.Default.setStruct3
        Dim dlgSettings As DialogSettings = Nothing

        Try
            Dim tmrUser As Timer = UserInDialog(Of DialogSettings)( _
                Sub(dlg)
                    dlgSettings = dlg
                    ' The dialog must open on its second tab, the one holding the level names.
                    Assert.Equal(1, dlg.TabControlSettings.SelectedIndex)
                    dlg.tbStruct3sing.Text = "Result"
                    dlg.tbStruct3.Text = "Results"
                    dlg.OK_Button.PerformClick()
                End Sub)
            ' The click returns only after the timer's handler has pressed OK and the dialog has
            ' closed.
            frm.CustomizeToolStripMenuItem.PerformClick()
            tmrUser.Dispose()

            Assert.True(dlgSettings.Reload)
            Assert.Equal("Results", BrareDex.LogFramer.My.MySettings.Default.setStruct3)
            ' Index 2 is the third level, matching setStruct3, because the list is zero-based.
            Assert.Equal("Result", frm.LogFrame.StructName(2))
            Assert.Contains("Results", frm.LogFrame.SectionTitles(2).RTF)
        Finally
            BrareDex.LogFramer.My.MySettings.Default.setStruct3sing = strOldSing
            BrareDex.LogFramer.My.MySettings.Default.setStruct3 = strOld
        End Try
    End Sub

    ''' <summary>
    ''' If OK is pressed with no field changed, Reload must stay False, so nothing is rebuilt.
    ''' </summary>
    <Fact>
    Public Sub Options_Unchanged_DoesNotReload()
        Dim dlg As New DialogSettings
        dlg.Show()
        Application.DoEvents()
        dlg.OK_Button.PerformClick()

        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        Assert.False(dlg.Reload)
    End Sub

End Class
