Imports BrareDex.LogFramer

''' <summary>
''' Closing a dialog validates only the control the user entered: Mono validates every child on
''' close, and the undo-recording controls must then still record that one edit and nothing else.
''' </summary>
Public Class ValidateTests

    <Fact>
    Public Sub PartnerDialog_OneFieldEdited_OK_RecordsOnlyThatEdit()
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()

        ' Details must be on for ShowDetail to put the goal's detail pane in view.
        BrareDex.LogFramer.My.MySettings.Default.setShowDetails = True
        frm.LogFrame = New LogFrame
        ' The grid must use the same new log frame as the form, or the goal and partner added
        ' below would not appear in it.
        frm.dgLogFrame.LogFrame = frm.LogFrame
        Dim objGoal As Struct = frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection)
        objGoal.SetText("Health improves")
        Dim objPartner As New Organisation
        objPartner.Name = "Water Aid"
        frm.LogFrame.Partners.Add(objPartner)
        frm.dgLogFrame.Reload()
        ' Setup edits are cleared here so that the only undo entry left is the one the dialog
        ' makes.
        frm.ClearUndo()

        ' The goal's detail pane holds the partner list.
        frm.dgLogFrame.CurrentCell = frm.dgLogFrame.Item("StructRTF", 0)
        frm.ShowDetail()
        Dim detail As DetailGoal = frm.CurrentDetail
        ' EditOrganisation acts on the selected partner, so the first and only partner is
        ' selected.
        detail.lvPartners.Items(0).Selected = True

        ' The user enters the name field only, changes it and presses OK.
        Dim exClose As Exception = Nothing
        Dim blnClosed As Boolean
        ' An inline timer replaces UserInDialog so that any exception and the dialog's visibility
        ' can be captured after OK.
        Dim tmrUser As New Timer
        tmrUser.Interval = 100
        AddHandler tmrUser.Tick, Sub()
                                     For Each frmOpen As Form In Application.OpenForms
                                         If TypeOf frmOpen Is DialogOrganisation Then
                                             tmrUser.Stop()
                                             Dim dlg As DialogOrganisation = frmOpen
                                             Try
                                                 ' Focus makes tbName the one control the user
                                                 ' entered, which is the only control whose edit
                                                 ' should be validated and recorded.
                                                 dlg.tbName.Focus()
                                                 dlg.tbName.Text = "Water Aid Kenya"
                                                 dlg.OK_Button.PerformClick()
                                                 blnClosed = Not dlg.Visible
                                             Catch ex As Exception
                                                 exClose = ex
                                                 ' Disposing the dialog ends its modal loop, so
                                                 ' EditOrganisation returns and the asserts can
                                                 ' report the exception.
                                                 dlg.Dispose()
                                             End Try
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        tmrUser.Start()
        ' This call blocks until the dialog closes.
        detail.lvPartners.EditOrganisation()
        tmrUser.Dispose()

        Assert.Null(exClose)
        Assert.True(blnClosed)
        Assert.Equal("Water Aid Kenya", objPartner.Name)
        ' Exactly one entry is expected: the partner's Name changing from its old value to its new
        ' value, keyed by the partner's Guid.
        Assert.Equal(1, frm.UndoList.Count)
        Assert.Equal(objPartner.Guid, frm.UndoList(0).Guid)
        Assert.Equal("Name", frm.UndoList(0).PropertyName)
        Assert.Equal("Water Aid", frm.UndoList(0).OldValue)
        Assert.Equal("Water Aid Kenya", frm.UndoList(0).NewValue)
    End Sub

End Class
