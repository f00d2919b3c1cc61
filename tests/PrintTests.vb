Imports System.Drawing.Printing
Imports BrareDex.LogFramer

''' <summary>
''' The print jobs of File > Print preview, run from frmLogFrame's menu for a small log frame: the
''' selection dialog (if any) is answered, and the document handed to the preview window is
''' rendered through a PreviewPrintController while that window is open.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Returns the project's default frmLogFrame instance, so every test in this class works on the
    ''' same window. The form is shown only if hidden, and DoEvents lets its pending messages run
    ''' before the test uses its menus and grid. State left by one test stays on this form unless
    ''' NewLogFrame replaces it.
    ''' </summary>
    Private Shared Function MainForm() As frmLogFrame
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Wraps plain text in a minimal RTF document, so Rtf("Peace holds") gives "{\rtf1\ansi Peace
    ''' holds\par}". The tests later compare the print rows' RTF strings with the structs' RTF, so
    ''' both sides must come from this same wrapping.
    ''' </summary>
    Private Shared Function Rtf(ByVal strText As String) As String
        Return "{\rtf1\ansi " & strText & "\par}"
    End Function

    ''' <summary>
    ''' Builds an indicator with one response. An empty strTargetGroup leaves the indicator without
    ''' a target group; the indicator test filtered on "Pupils" relies on only the output's
    ''' indicator getting that name.
    ''' </summary>
    Private Shared Function NewIndicator(ByVal strText As String, ByVal strTargetGroup As String) As Indicator
        Dim ind As New Indicator(Rtf(strText))
        ind.TargetGroupName = strTargetGroup
        Dim resp As New Response(Rtf("Number of " & strText), "", "", "persons", 0, "x")
        ' The value range is 0 to 100, and the target has a lower bound of 40 and an empty upper
        ' operator.
        resp.ValueRange = New ValueRange(">=", 0, "<=", 100)
        resp.Target = New ValueRange(">=", 40, "", 0)
        ind.Responses.Add(resp)
        Return ind
    End Function

    ''' <summary>
    ''' A goal, a purpose with two target groups (the second without properties), an output with a
    ''' key moment and two activities; each struct with an indicator and an assumption; two
    ''' partners. It is put in the main form as the user's frame.
    ''' </summary>
    Private Shared Function NewLogFrame(ByVal frm As frmLogFrame) As LogFrame
        ' The project runs from 1 January 2025 to 31 December 2026, two full years. The planning
        ' test's page counts depend on this span.
        Dim lf As New LogFrame
        lf.ProjectTitle = "Clean water"
        lf.StartDate = New Date(2025, 1, 1)
        lf.EndDate = New Date(2026, 12, 31)

        Dim goal As New Goal(Rtf("Health improves"))
        goal.Indicators.Add(NewIndicator("healthy children", ""))
        goal.Assumptions.Add(New Assumption(Rtf("Peace holds")))
        lf.Goals.Add(goal)

        Dim purp As New Purpose(Rtf("Clean water"))
        purp.Indicators.Add(NewIndicator("households served", "Farmers"))
        Dim asm As New Assumption(Rtf("Rain falls"))
        asm.Likelihood = Assumption.Likelihoods.Likely
        asm.RiskImpact = Assumption.RiskImpacts.High
        asm.RiskResponse = Assumption.RiskResponses.Reducing
        asm.ResponseStrategy = "Store water"
        purp.Assumptions.Add(asm)
        Dim tg As New TargetGroup
        tg.Name = "Farmers"
        tg.TargetGroupProperties.Add(New TargetGroupProperty("Age", 1, New List(Of String), 0, "years"))
        purp.TargetGroups.Add(tg)
        Dim tgEmpty As New TargetGroup
        tgEmpty.Name = "Pupils"
        purp.TargetGroups.Add(tgEmpty)
        lf.Purposes.Add(purp)

        Dim outp As New Output(Rtf("Wells built"))
        outp.Indicators.Add(NewIndicator("wells", "Pupils"))
        outp.Assumptions.Add(New Assumption(Rtf("Roads open")))
        outp.KeyMoments.Add(New KeyMoment(New Date(2025, 6, 15), "Wells dug", KeyMoment.KeyMomentType.Other))
        purp.Outputs.Add(outp)

        ' With a = 1 and a = 2 the activities start on 1 February and 1 April 2025, and each lasts
        ' three units.
        For a As Integer = 1 To 2
            Dim act As New Activity(Rtf("Dig well " & a))
            act.Indicators.Add(NewIndicator("metres dug " & a, ""))
            act.Assumptions.Add(New Assumption(Rtf("Tools arrive " & a)))
            act.StartDate = New Date(2025, a * 2, 1)
            act.Duration = 3
            act.DurationUnit = 3 'months
            outp.Activities.Add(act)
        Next

        ' Two partners, each with one address and one contact, so the partners preview is expected
        ' to give one page per partner: two pages in all.
        For p As Integer = 1 To 2
            Dim org As New Organisation
            org.Name = "Partner " & p
            Dim adr As New Address
            adr.Street = "Main street " & p
            org.Addresses.Add(adr)
            Dim con As New Contact
            con.FirstName = "Ann " & p
            org.Contacts.Add(con)
            lf.Partners.Add(org)
        Next

        ' The undo list is cleared first so that entries left by an earlier test cannot point into
        ' the frame being replaced. The frame is then set on both the form and its grid, and
        ' Reload rebuilds the grid rows from the new frame.
        frm.ClearUndo()
        frm.LogFrame = lf
        frm.dgLogFrame.LogFrame = lf
        frm.dgLogFrame.Reload()
        Return lf
    End Function

    ''' <summary>
    ''' Clicks a File > Print preview item. A selection dialog that opens is handed to choose and
    ''' confirmed with its OK button; when the preview window opens, its document is rendered
    ''' through a PreviewPrintController and the window is closed. Returns the document; the
    ''' rendered pages are in pages.
    ''' </summary>
    Private Shared Function Preview(ByVal mnuItem As ToolStripMenuItem, ByVal choose As Action(Of Form), ByRef pages() As PreviewPageInfo) As PrintDocument
        ' These locals are written from inside the timer's handler and read after PerformClick
        ' returns, so the handler hands its results back through them.
        Dim doc As PrintDocument = Nothing
        Dim pagesPrinted() As PreviewPageInfo = Nothing
        ' The handler runs on the UI thread while the menu item's modal dialogs run their message
        ' loops, so it can see and answer windows that PerformClick is still waiting on.
        ' PerformClick returns only after those windows have closed.
        Dim tmrUser As New Timer
        tmrUser.Interval = 100
        Dim exFailed As Exception = Nothing
        AddHandler tmrUser.Tick, Sub()
                                     Try
                                         For Each frmOpen As Form In Application.OpenForms
                                             ' The preview window comes last in the job. Rendering
                                             ' its document again through a PreviewPrintController
                                             ' yields the page images without a printer. The timer
                                             ' is stopped first so that no second tick runs while
                                             ' Print is still working.
                                             If TypeOf frmOpen Is PrintPreviewDialog Then
                                                 tmrUser.Stop()
                                                 doc = CType(frmOpen, PrintPreviewDialog).Document
                                                 Dim ctlPreview As New PreviewPrintController
                                                 doc.PrintController = ctlPreview
                                                 doc.Print()
                                                 pagesPrinted = ctlPreview.GetPreviewPageInfo()
                                                 ' The window is closed and the loop left right away,
                                                 ' because closing a form changes
                                                 ' Application.OpenForms while it is being
                                                 ' enumerated.
                                                 frmOpen.Close()
                                                 Exit For
                                             ElseIf frmOpen.Modal And frmOpen.AcceptButton IsNot Nothing And frmOpen.Tag Is Nothing Then
                                                 ' The Tag marks the dialog as handled. Ticks that
                                                 ' come before it has closed then skip it, so choose
                                                 ' runs once and OK is clicked only once.
                                                 frmOpen.Tag = "answered"
                                                 If choose IsNot Nothing Then choose(frmOpen)
                                                 CType(frmOpen.AcceptButton, Button).PerformClick()
                                                 Exit For
                                             End If
                                         Next
                                     Catch ex As Exception
                                         ' A failing job closes every window it opened, so the test fails instead of waiting.
                                         tmrUser.Stop()
                                         exFailed = ex
                                         ' Forms are closed from the end of the collection
                                         ' backwards, because each Close removes a form from
                                         ' Application.OpenForms. The main form stays open for the
                                         ' other tests.
                                         For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                                             If Not TypeOf Application.OpenForms(i) Is frmLogFrame Then Application.OpenForms(i).Close()
                                         Next
                                     End Try
                                 End Sub
        tmrUser.Start()
        mnuItem.PerformClick()
        ' By this point every window of the job has closed, so the timer is no longer needed.
        tmrUser.Dispose()

        ' An exception raised inside the tick is rethrown here on the test's own path, wrapped
        ' with the original as its inner exception, so the test fails with the cause.
        If exFailed IsNot Nothing Then Throw New InvalidOperationException("The print job failed.", exFailed)

        ' pages stays Nothing if no preview window appeared. In that case doc is Nothing too, and
        ' the next assertion fails.
        pages = pagesPrinted
        Assert.NotNull(doc)
        Return doc
    End Function

    ''' <summary>
    ''' True when the page has dark pixels in its print area, away from the page number band.
    ''' </summary>
    Private Shared Function HasInk(ByVal page As PreviewPageInfo) As Boolean
        ' Copies the page image into a bitmap so that its pixels can be read.
        Dim bmp As New Bitmap(page.Image)
        ' Every second row and column is sampled, from row 100 down to 80% of the height. For a
        ' 1100-pixel-high page that means rows 100 to 880.
        For y As Integer = 100 To CInt(bmp.Height * 0.8) Step 2
            For x As Integer = 0 To bmp.Width - 1 Step 2
                ' A brightness below 0.5 counts as ink. White paper is 1.0, so only darker marks
                ' pass.
                If bmp.GetPixel(x, y).GetBrightness < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub PreviewLogFrame_PrintsTheGridRows()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pages() As PreviewPageInfo = Nothing

        ' The returned PrintDocument is narrowed to PrintLogFrame without an explicit cast. This
        ' works only if the form's log-frame preview builds that type.
        Dim doc As PrintLogFrame = Preview(frm.ToolStripMenuItemPreviewLogFrame, Nothing, pages)

        Assert.True(pages.Length >= 1)
        Assert.True(HasInk(pages(0)))
        Dim lstStructs As New List(Of Struct)
        ' The structs are collected from the document's own grid, which shows that the printout
        ' covers the goal, the purpose and the second activity.
        For i As Integer = 0 To doc.DataGridView.Grid.Count - 1
            lstStructs.Add(doc.DataGridView.Grid(i).Struct)
        Next
        Assert.Contains(lf.Goals(0), lstStructs)
        Assert.Contains(lf.Purposes(0), lstStructs)
        Assert.Contains(lf.Purposes(0).Outputs(0).Activities(1), lstStructs)
    End Sub

    <Fact>
    Public Sub PreviewIndicators_AllSections_PrintsEachIndicatorWithWhatTheDialogAsks()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pages() As PreviewPageInfo = Nothing

        Dim doc As PrintIndicators = Preview(frm.ToolStripMenuItemPreviewIndicators, _
            Sub(dlg As Form)
                Dim dlgInd As DialogPrintIndicators = dlg
                dlgInd.cmbPrintLevel.SelectedIndex = DialogPrintIndicators.PrintSections.printall
                dlgInd.chkPrintPurpose.Checked = True
                dlgInd.chkPrintOutput.Checked = True
                dlgInd.chkPrintResponse.Checked = True
                dlgInd.chkPrintRange.Checked = True
                dlgInd.chkPrintTarget.Checked = False
            End Sub, pages)

        Assert.True(pages.Length >= 1)
        Assert.True(HasInk(pages(0)))
        Dim lstHeaders As New List(Of String)
        Dim lstLabels As New List(Of String)
        For Each row As PrintIndicatorRow In doc.PrintList
            If row.IsHeader Then lstHeaders.Add(row.Rtf)
            lstLabels.Add(row.Label)
        Next
        ' Goal, purpose, output and both activities: five indicators, each with its own band.
        Assert.Equal(5, lstHeaders.Count)
        Assert.Contains(lf.Purposes(0).Outputs(0).Indicators(0).RTF, lstHeaders)
        Assert.Contains(lf.Purposes(0).Outputs(0).Activities(1).Indicators(0).RTF, lstHeaders)
        ' "Output 1" shows that the chkPrintOutput option was applied, and "Range" shows that
        ' chkPrintRange was.
        Assert.Contains("Output 1", lstLabels)
        Assert.Contains("Range", lstLabels)
        ' The dialog's unchecked option is left out.
        Assert.DoesNotContain("Target", lstLabels)
    End Sub

    <Fact>
    Public Sub PreviewIndicators_OneSectionAndTargetGroup_PrintsOnlyThoseIndicators()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pages() As PreviewPageInfo = Nothing

        Dim doc As PrintIndicators = Preview(frm.ToolStripMenuItemPreviewIndicators, _
            Sub(dlg As Form)
                Dim dlgInd As DialogPrintIndicators = dlg
                dlgInd.cmbPrintLevel.SelectedIndex = DialogPrintIndicators.PrintSections.printall
                dlgInd.cmbTargetGroupName.SelectedItem = "Pupils"
            End Sub, pages)

        ' Selecting the combo item in the dialog is what sets the document's TargetGroupName.
        Assert.Equal("Pupils", doc.TargetGroupName)
        Dim lstHeaders As New List(Of String)
        For Each row As PrintIndicatorRow In doc.PrintList
            If row.IsHeader Then lstHeaders.Add(row.Rtf)
        Next
        ' In NewLogFrame only the output's indicator has the target group "Pupils", so exactly one
        ' header is left.
        Assert.Equal(New String() {lf.Purposes(0).Outputs(0).Indicators(0).RTF}, lstHeaders.ToArray)

        ' The document is rebuilt by setting its properties and calling CreateList, without a
        ' second preview. This checks the activities-only section apart from the dialog.
        doc.TargetGroupName = ""
        doc.PrintSection = DialogPrintIndicators.PrintSections.printactivities
        doc.CreateList()
        lstHeaders.Clear()
        For Each row As PrintIndicatorRow In doc.PrintList
            If row.IsHeader Then lstHeaders.Add(row.Label)
        Next
        ' There is one header per activity indicator, in the order of the activities, and here the
        ' labels are compared instead of the RTF.
        Assert.Equal(New String() {"Indicator 1.1", "Indicator 2.1"}, lstHeaders.ToArray)
    End Sub

    <Fact>
    Public Sub PreviewPMF_PrintsTheChosenResults()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pages() As PreviewPageInfo = Nothing

        Dim doc As PrintPMF = Preview(frm.ToolStripMenuItemPreviewPMF, _
            Sub(dlg As Form) CType(dlg, DialogPrintPMF).cmbPrintLevel.SelectedIndex = PrintPMF.PrintSections.PrintAll, pages)

        Assert.True(pages.Length >= 1)
        Assert.True(HasInk(pages(0)))
        Dim lstStructs As New List(Of String)
        ' Each PMF row carries the RTF of its struct, and the goal, purpose and output must all be
        ' among them.
        For Each row As PmfRow In doc.PrintList
            lstStructs.Add(row.StructRtf)
        Next
        Assert.Contains(lf.Goals(0).RTF, lstStructs)
        Assert.Contains(lf.Purposes(0).RTF, lstStructs)
        Assert.Contains(lf.Purposes(0).Outputs(0).RTF, lstStructs)
    End Sub

    <Fact>
    Public Sub PreviewRiskRegister_PrintsEveryAssumptionWithItsRisk()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pages() As PreviewPageInfo = Nothing

        Dim doc As PrintRiskRegister = Preview(frm.ToolStripMenuItemPreviewRiskRegister, Nothing, pages)

        Assert.True(pages.Length >= 1)
        Assert.True(HasInk(pages(0)))
        ' There are five assumptions: one each for the goal, the purpose and the output, and one
        ' for each of the two activities.
        Assert.Equal(5, doc.PrintList.Count)
        ' Row 1 is the purpose's assumption, which shows that the rows follow the order goal,
        ' purpose, output, activities.
        Dim row As RiskRegisterRow = doc.PrintList(1)
        Assert.Equal(lf.Purposes(0).Assumptions(0).RTF, row.AsmRtf)
        Assert.Equal(lf.Purposes(0).RTF, row.StructRtf)
        Assert.Equal("1.1", row.AsmSortNumber)
        Assert.Equal("Likely", row.LikelihoodText)
        ' The response text is the response label, a line feed, and the ResponseStrategy.
        Assert.Equal("Reducing risk" & vbLf & "Store water", row.Response)
        Assert.Equal(lf.Purposes(0).Outputs(0).Activities(1).Assumptions(0).RTF, doc.PrintList(4).AsmRtf)
    End Sub

    <Fact>
    Public Sub PreviewPlanning_PrintsActivitiesAndKeyMoments_OverPagesSideBySideForDays()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pagesYears() As PreviewPageInfo = Nothing
        Dim pagesDays() As PreviewPageInfo = Nothing

        ' View index 3 is expected to fit the whole planning on a single page.
        Dim doc As PrintPlanning = Preview(frm.ToolStripMenuItemPreviewPlanning, _
            Sub(dlg As Form) CType(dlg, DialogPrintPlanning).cmbSelectView.SelectedIndex = 3, pagesYears)

        Assert.Equal(1, pagesYears.Length)
        Assert.True(HasInk(pagesYears(0)))
        Dim lstTexts As New List(Of String)
        For i As Integer = 0 To doc.PrintList.Count - 1
            lstTexts.Add(doc.PrintList(i).Text)
        Next
        Assert.Contains(lf.Purposes(0).Outputs(0).Activities(0).RTF, lstTexts)
        Assert.Contains(lf.Purposes(0).Outputs(0).Activities(1).RTF, lstTexts)
        ' The key moment's row ends with ": Wells dug", its description after a prefix.
        Assert.Contains(lstTexts, Function(strText) strText.EndsWith(": Wells dug"))

        ' Two years at 20 units a day do not fit one page: the same rows go on over several.
        Preview(frm.ToolStripMenuItemPreviewPlanning, _
            Sub(dlg As Form) CType(dlg, DialogPrintPlanning).cmbSelectView.SelectedIndex = 0, pagesDays)
        Assert.True(pagesDays.Length > 10)
        ' Ink on the last page shows that the rows really go on onto the later pages and are not
        ' just followed by blank ones.
        Assert.True(HasInk(pagesDays(pagesDays.Length - 1)))
    End Sub

    <Fact>
    Public Sub PreviewPartners_PrintsEachPartnerOnItsOwnPage()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pagesAll() As PreviewPageInfo = Nothing
        Dim pagesOne() As PreviewPageInfo = Nothing

        Dim doc As PrintPartners = Preview(frm.ToolStripMenuItemPreviewPartners, Nothing, pagesAll)

        ' Same checks that the document holds the frame's own Partners collection, not a copy of
        ' it.
        Assert.Same(lf.Partners, doc.Partners)
        Assert.Equal(2, pagesAll.Length)
        Assert.True(HasInk(pagesAll(1)))

        ' Choosing index 1 in the dialog leaves just the second partner, on one page.
        doc = Preview(frm.ToolStripMenuItemPreviewPartners, _
            Sub(dlg As Form) CType(dlg, DialogPrintPartners).cmbSelectPartner.SelectedIndex = 1, pagesOne)
        Assert.Equal(1, pagesOne.Length)
        Assert.Same(lf.Partners(1), doc.Partners(0))
    End Sub

    <Fact>
    Public Sub PreviewTargetGroups_PrintsEachGroup_AlsoTheLastWithoutProperties()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim pages() As PreviewPageInfo = Nothing

        Dim doc As PrintIdentificationForm = Preview(frm.ToolStripMenuItemPreviewTargetGroups, Nothing, pages)

        ' The second group, "Pupils", has no properties, yet it still gets a page with ink.
        Assert.Equal(2, doc.TargetGroups.Count)
        Assert.Equal(2, pages.Length)
        Assert.True(HasInk(pages(1)))
    End Sub

    <Fact>
    Public Sub PreviewTargetGroups_WithoutTargetGroups_PrintsAnEmptyPage()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        ' With no target groups left, the preview still gives exactly one page rather than none.
        lf.Purposes(0).TargetGroups.Clear()
        Dim pages() As PreviewPageInfo = Nothing

        Preview(frm.ToolStripMenuItemPreviewTargetGroups, Nothing, pages)

        Assert.Equal(1, pages.Length)
    End Sub

End Class
