Imports System.ComponentModel
Imports System.Reflection
Imports BrareDex.LogFramer

''' <summary>
''' The undo codes: a change recorded under one holder's name (ucListView*, ListViewPartners,
''' DataGridViewResponsesBoolean, DataGridViewLF) is undone by the frmLogFrame handler that tests
''' another; DialogWarning, which can stop a deletion in the grid; and the text colour and marker
''' palettes, opened while a response grid is the current grid.
''' </summary>
Public Class CodesTests

    Private Shared Function MainForm() As frmLogFrame
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' A new log frame in the main form: a goal with one indicator, and a purpose.
    ''' </summary>
    Private Shared Function NewLogFrame(ByVal frm As frmLogFrame) As LogFrame
        BrareDex.LogFramer.My.MySettings.Default.setShowDetails = True
        BrareDex.LogFramer.My.MySettings.Default.setShowMeansBudget = False
        frm.ClearUndo()
        frm.LogFrame = New LogFrame
        frm.dgLogFrame.LogFrame = frm.LogFrame
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText("Health improves")
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.PurposesSection).SetText("Clean water")
        frm.LogFrame.Goals(0).Indicators.Add(New Indicator("Fewer cases of cholera"))
        frm.dgLogFrame.Reload()
        Return frm.LogFrame
    End Function

    ''' <summary>
    ''' Makes the cell of the column in the first row of the object the current cell, as a click
    ''' does, and shows its detail.
    ''' </summary>
    Private Shared Function SelectCell(ByVal frm As frmLogFrame, ByVal strColumn As String, ByVal obj As Object) As UserControl
        With frm.dgLogFrame
            For i As Integer = 0 To .Grid.Count - 1
                If .Grid(i).Struct Is obj Or .Grid(i).Indicator Is obj Then
                    .CurrentCell = .Item(strColumn, i)
                    Exit For
                End If
            Next
        End With
        frm.ShowDetail()
        Return frm.CurrentDetail
    End Function

    Private Shared Sub Raise(ByVal ctl As Control, ByVal strMethod As String, ByVal e As EventArgs)
        ctl.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>
    ''' What focus does when the user enters a control, writes in it and leaves it.
    ''' </summary>
    Private Shared Sub WriteInto(ByVal ctl As Control, ByVal strText As String)
        Raise(ctl, "OnEnter", EventArgs.Empty)
        ctl.Text = strText
        Raise(ctl, "OnValidating", New CancelEventArgs)
        Raise(ctl, "OnValidated", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs the user's part in the next modal window that matches, while the caller shows it.
    ''' </summary>
    Private Shared Function UserInWindow(ByVal fnMatch As Func(Of Form, Boolean), ByVal actUser As Action(Of Form)) As Timer
        Dim tmrUser As New Timer
        tmrUser.Interval = 100
        AddHandler tmrUser.Tick, Sub()
                                     For Each frmOpen As Form In Application.OpenForms
                                         If fnMatch(frmOpen) Then
                                             tmrUser.Stop()
                                             actUser(frmOpen)
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        tmrUser.Start()
        Return tmrUser
    End Function

    ''' <summary>
    ''' The user confirms the next message box with OK.
    ''' </summary>
    Private Shared Function UserConfirms() As Timer
        Return UserInWindow(Function(f) f.GetType.Name.Contains("MessageBox"), Sub(f) f.DialogResult = DialogResult.OK)
    End Function

    ''' <summary>
    ''' Shows the list control on a form of its own, as DialogOrganisation does.
    ''' </summary>
    Private Shared Function Shown(Of T As Control)(ByVal ctl As T) As T
        Dim frmHost As New Form
        frmHost.Controls.Add(ctl)
        frmHost.Show()
        Application.DoEvents()
        Return ctl
    End Function

    <Fact>
    Public Sub AddressAddedInOrganisationList_IsUndoneByUndoAddress()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objOrganisation As New Organisation
        objOrganisation.Name = "Aqua"
        lf.Partners.Add(objOrganisation)
        SelectCell(frm, "StructRTF", lf.Goals(0))

        Dim lvAddresses As New ucListViewAddresses
        lvAddresses.Addresses = objOrganisation.Addresses
        Using tmrUser As Timer = UserInWindow(Function(f) TypeOf f Is DialogAddress, _
                                              Sub(f)
                                                  Dim dlg As DialogAddress = f
                                                  WriteInto(dlg.tbStreet, "Main street 1")
                                                  dlg.OK_Button.PerformClick()
                                              End Sub)
            lvAddresses.NewAddressDetails()
        End Using
        Assert.Equal(1, objOrganisation.Addresses.Count)
        Assert.Equal("Main street 1", objOrganisation.Addresses(0).Street)
        Assert.Equal("Main street 1", lvAddresses.Items(0).Text)

        frm.Undo(0)
        Assert.Equal(0, objOrganisation.Addresses.Count)
    End Sub

    <Fact>
    Public Sub EmailRemovedFromOrganisationList_IsPutBackByUndoEmail()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objOrganisation As New Organisation
        lf.Partners.Add(objOrganisation)
        Dim objFirst As New Email, objSecond As New Email
        objFirst.EmailAddress = "info@aqua.org"
        objSecond.EmailAddress = "director@aqua.org"
        objOrganisation.Emails.Add(objFirst)
        objOrganisation.Emails.Add(objSecond)

        Dim lvEmails As ucListViewEmails = Shown(New ucListViewEmails)
        lvEmails.Emails = objOrganisation.Emails
        lvEmails.Items(0).Selected = True
        Using tmrUser As Timer = UserConfirms()
            lvEmails.RemoveEmailDetails()
        End Using
        Assert.Equal(1, objOrganisation.Emails.Count)
        Assert.Same(objSecond, objOrganisation.Emails(0))

        frm.Undo(0)
        Assert.Equal(2, objOrganisation.Emails.Count)
        Assert.Same(objFirst, objOrganisation.Emails(0))
    End Sub

    <Fact>
    Public Sub TelephoneNumberAddedInOrganisationList_IsAddedAgainByRedo()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objOrganisation As New Organisation
        lf.Partners.Add(objOrganisation)

        Dim lvTelephoneNumbers As ucListViewTelephoneNumbers = Shown(New ucListViewTelephoneNumbers)
        lvTelephoneNumbers.TelephoneNumbers = objOrganisation.TelephoneNumbers
        Using tmrUser As Timer = UserInWindow(Function(f) TypeOf f Is DialogTelephoneNumber, _
                                              Sub(f)
                                                  WriteInto(CType(f, DialogTelephoneNumber).tbNumber, "+32 2 123 45 67")
                                                  CType(f, DialogTelephoneNumber).OK_Button.PerformClick()
                                              End Sub)
            lvTelephoneNumbers.NewTelephoneNumberDetails()
        End Using
        Dim objTelephoneNumber As TelephoneNumber = objOrganisation.TelephoneNumbers(0)

        frm.Undo(0)
        Assert.Equal(0, objOrganisation.TelephoneNumbers.Count)
        frm.Redo(0)
        Assert.Equal(1, objOrganisation.TelephoneNumbers.Count)
        Assert.Same(objTelephoneNumber, objOrganisation.TelephoneNumbers(0))
        Assert.Equal("+32 2 123 45 67", objTelephoneNumber.Number)
    End Sub

    <Fact>
    Public Sub PartnerRemovedFromPartnerList_IsPutBackByUndoOrganisation()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objOrganisation As New Organisation
        objOrganisation.Name = "Aqua"
        lf.Partners.Add(objOrganisation)

        Dim lvPartners As ListViewPartners = Shown(New ListViewPartners)
        lvPartners.Organisations = lf.Partners
        lvPartners.Items(0).Selected = True
        Using tmrUser As Timer = UserConfirms()
            lvPartners.RemoveOrganisation()
        End Using
        Assert.Equal(0, lf.Partners.Count)

        frm.Undo(0)
        Assert.Equal(1, lf.Partners.Count)
        Assert.Same(objOrganisation, lf.Partners(0))
    End Sub

    ''' <summary>
    ''' Asks the indicator for the most or least important, shows its detail pane and has the user
    ''' tick "Most important" in the new row of its response grid, which is returned.
    ''' </summary>
    Private Shared Function BooleanGridWithTickedResponse(ByVal frm As frmLogFrame, ByVal objIndicator As Indicator) As DataGridViewResponsesBoolean
        objIndicator.ResponseType = 31 'most or least important
        Dim dgvBoolean As DataGridViewResponsesBoolean = CType(SelectCell(frm, "IndRTF", objIndicator), DetailIndicator).dgvResponses
        Dim e As New DataGridViewCellValueEventArgs(0, objIndicator.Responses.Count)
        e.Value = True
        Raise(dgvBoolean, "OnCellValuePushed", e)
        Return dgvBoolean
    End Function

    <Fact>
    Public Sub ResponseAddedInBooleanGrid_IsUndoneByUndoResponse()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objIndicator As Indicator = lf.Goals(0).Indicators(0)

        BooleanGridWithTickedResponse(frm, objIndicator)
        Assert.Equal(1, objIndicator.Responses.Count)
        Assert.True(objIndicator.Responses(0).BooleanResponses(0).Target)

        frm.Undo(0)
        Assert.Equal(0, objIndicator.Responses.Count)
    End Sub

    <Fact>
    Public Sub TextColourAndMarker_OverABooleanResponseGrid_LeaveItsResponse()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objIndicator As Indicator = lf.Goals(0).Indicators(0)
        Dim dgvBoolean As DataGridViewResponsesBoolean = BooleanGridWithTickedResponse(frm, objIndicator)

        ' The user clicks the response's check box, then picks a colour from each palette.
        dgvBoolean.CurrentCell = dgvBoolean.Item(0, 0)
        Raise(dgvBoolean, "OnCellClick", New DataGridViewCellEventArgs(0, 0))
        For Each btnPalette As ToolStripSplitButton In {frm.buttonTextColor, frm.buttonTextBackGround}
            Using tmrUser As Timer = UserInWindow(Function(f) TypeOf f Is ucColorPaletteDialog, _
                                                  Sub(f) CType(f, ucColorPaletteDialog).OnMouseUpPanel(f.Controls.OfType(Of Panel)().First(), EventArgs.Empty))
                btnPalette.ShowDropDown()
            End Using
            btnPalette.HideDropDown()
        Next
        Assert.Equal(1, objIndicator.Responses.Count)
        Assert.True(objIndicator.Responses(0).BooleanResponses(0).Target)
    End Sub

    ''' <summary>
    ''' Deleting the goal's cell in the grid, which takes its indicator with it, while the user
    ''' answers the warning with the given button.
    ''' </summary>
    Private Shared Sub DeleteGoalCell(ByVal frm As frmLogFrame, ByVal lf As LogFrame, ByVal strButton As String)
        BrareDex.LogFramer.My.MySettings.Default.setWarnLinkedObjDelete = True
        SelectCell(frm, "StructRTF", lf.Goals(0))
        frm.dgLogFrame.SelectionRectangle()
        Using tmrUser As Timer = UserInWindow(Function(f) TypeOf f Is DialogWarning, _
                                              Sub(f) CType(f.Controls.Find(strButton, True)(0), Button).PerformClick())
            frm.dgLogFrame.DeleteCells()
        End Using
    End Sub

    <Fact>
    Public Sub DialogWarning_No_CancelsTheDeletion()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objGoal As Goal = lf.Goals(0)

        DeleteGoalCell(frm, lf, "No_Button")
        Assert.Equal(1, lf.Goals.Count)
        Assert.Same(objGoal, lf.Goals(0))
        Assert.Equal(1, objGoal.Indicators.Count)
        Assert.Equal(0, frm.UndoList.Count)

        ' The next deletion takes only its own selection, not the rows of the cancelled one.
        BrareDex.LogFramer.My.MySettings.Default.setWarnLinkedObjDelete = False
        SelectCell(frm, "StructRTF", lf.Purposes(0))
        frm.dgLogFrame.SelectionRectangle()
        frm.dgLogFrame.DeleteCells()
        Assert.Equal(0, lf.Purposes.Count)
        Assert.Same(objGoal, lf.Goals(0))
    End Sub

    <Fact>
    Public Sub DialogWarning_Yes_DeletesTheGoal_AndUndoPutsItBack()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objGoal As Goal = lf.Goals(0)

        DeleteGoalCell(frm, lf, "Yes_Button")
        Assert.False(lf.Goals.Contains(objGoal))

        frm.Undo(0)
        Assert.Same(objGoal, lf.Goals(0))
        Assert.Equal(1, objGoal.Indicators.Count)
    End Sub

End Class
