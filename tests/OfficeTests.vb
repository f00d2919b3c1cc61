''' <summary>
''' The Export and Import menus of frmLogFrame, run on its default instance as the menu runs them,
''' against the Excel and Word stand-ins (stubs/OfficeStandIns), which write their files to
''' LOGFRAMER_OFFICE_DIR.
''' </summary>
Public Class OfficeTests
    Implements IDisposable

    Private ReadOnly strOfficeDir As String

    Public Sub New()
        ' The directory name carries a 32-digit hex GUID ("N" format, no hyphens), so every test
        ' class instance gets an empty folder of its own. OfficeFileText depends on that, because
        ' it expects exactly one file in it.
        strOfficeDir = Path.Combine(Path.GetTempPath(), "logframer-office-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strOfficeDir)
        ' Environment variables are process-wide, so this setting stays in force until Dispose
        ' clears it. It has to be in place before any menu click that writes a file.
        Environment.SetEnvironmentVariable("LOGFRAMER_OFFICE_DIR", strOfficeDir)
    End Sub

    ''' <summary>
    ''' The default instance that the program's own code reaches as frmLogFrame, showing the small
    ''' log frame. Default instances are kept per thread, so each test takes it itself.
    ''' </summary>
    Private Shared Function MainForm() As frmLogFrame
        ' The menu handlers reach this same default instance, so anything set on it here is what
        ' they export.
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        ' It is shown only on the first call on a thread. Later calls reuse the open form.
        If Not frm.Visible Then frm.Show()
        ' A fresh frame is assigned every time, so changes from an earlier import on the same
        ' instance don't leak into the next test.
        frm.LogFrame = SmallLogFrame()
        ' Without this reload the grid would keep showing the rows of the previous frame.
        frm.dgLogFrame.Reload()
        ' Pending window messages are processed so the form and grid are laid out before a menu
        ' item is clicked.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' xUnit calls Dispose after each test. The variable is cleared before the folder is deleted,
    ''' so nothing later is pointed at a removed path.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("LOGFRAMER_OFFICE_DIR", Nothing)
        Directory.Delete(strOfficeDir, True)
    End Sub

    Private Shared Function GetRtf(ByVal strText As String) As String
        ' The text is set and the Rtf read back, so the structures hold real RTF whose plain text
        ' matches the strings the assertions look for.
        Dim objRtp As New RichTextPainter
        objRtp.Text = strText
        Return objRtp.Rtf
    End Function

    ''' <summary>
    ''' One goal, two purposes with an output each, an activity under the second output; indicators
    ''' with verification sources and assumptions on several levels.
    ''' </summary>
    Private Shared Function SmallLogFrame() As LogFrame
        Dim lf As New LogFrame
        ' The structures are created in this interleaved order. Describe later walks purposes,
        ' their outputs and their activities, so the import test compares whatever nesting these
        ' calls build.
        Dim goal As Struct = lf.AddNewStruct(LogFrame.SectionTypes.GoalsSection)
        Dim purpose1 As Struct = lf.AddNewStruct(LogFrame.SectionTypes.PurposesSection)
        Dim output1 As Struct = lf.AddNewStruct(LogFrame.SectionTypes.OutputsSection)
        Dim purpose2 As Struct = lf.AddNewStruct(LogFrame.SectionTypes.PurposesSection)
        Dim output2 As Struct = lf.AddNewStruct(LogFrame.SectionTypes.OutputsSection)
        Dim activity As Struct = lf.AddNewStruct(LogFrame.SectionTypes.ActivitiesSection)

        goal.RTF = GetRtf("Fewer children die of malaria")
        purpose1.RTF = GetRtf("Families sleep under nets")
        purpose2.RTF = GetRtf("Clinics treat fever early")
        output1.RTF = GetRtf("Nets are handed out")
        output2.RTF = GetRtf("Nurses are trained")
        activity.RTF = GetRtf("Hold training weeks")

        ' ind is reused for each new indicator. The goal gets two indicators, and only the first
        ' has sources (two of them).
        Dim ind As New Indicator(GetRtf("Child mortality rate"))
        ind.VerificationSources.Add(New VerificationSource(GetRtf("Health ministry statistics")))
        ind.VerificationSources.Add(New VerificationSource(GetRtf("Hospital records")))
        goal.Indicators.Add(ind)
        goal.Indicators.Add(New Indicator(GetRtf("Malaria cases per year")))
        ind = New Indicator(GetRtf("Share of families using nets"))
        ind.VerificationSources.Add(New VerificationSource(GetRtf("Household survey")))
        purpose1.Indicators.Add(ind)
        purpose1.Assumptions.Add(New Assumption(GetRtf("Nets are not sold on")))
        purpose1.Assumptions.Add(New Assumption(GetRtf("Prices stay stable")))
        ind = New Indicator(GetRtf("Number of nurses trained"))
        ' Only this response's RTF text is checked later, by the indicator export test. It is not
        ' in FrameTexts.
        ind.Responses.Add(New Response(GetRtf("Nurses of rural clinics"), "", "", "", 0, ""))
        ind.VerificationSources.Add(New VerificationSource(GetRtf("Attendance lists")))
        output2.Indicators.Add(ind)
        output2.Assumptions.Add(New Assumption(GetRtf("Nurses stay in their posts")))

        Return lf
    End Function

    ''' <summary>
    ''' Lists all 17 texts of SmallLogFrame (6 structures, 4 indicators, 4 sources, 3 assumptions)
    ''' except the response text.
    ''' </summary>
    Private Shared ReadOnly FrameTexts() As String = { _
        "Fewer children die of malaria", "Families sleep under nets", "Clinics treat fever early", _
        "Nets are handed out", "Nurses are trained", "Hold training weeks", _
        "Child mortality rate", "Health ministry statistics", "Hospital records", "Malaria cases per year", _
        "Share of families using nets", "Household survey", "Nets are not sold on", "Prices stay stable", _
        "Number of nurses trained", "Attendance lists", "Nurses stay in their posts"}

    ''' <summary>
    ''' Runs the action on the dialog of type T as soon as it shows (its ShowDialog blocks the
    ''' menu item's click).
    ''' </summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        ' A Windows Forms timer ticks on the UI thread. ShowDialog's modal loop still dispatches
        ' those ticks, so the check runs while PerformClick is blocked. Callers must register
        ' before clicking.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 Dim dlg As T = Nothing
                                 ' If several forms of type T are open, the last one found is
                                 ' used.
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is T Then dlg = CType(f, T)
                                 Next
                                 If dlg IsNot Nothing Then
                                     ' The timer is stopped before the action so a later tick
                                     ' cannot act on the same dialog again while it is closing.
                                     tmr.Stop()
                                     action(dlg)
                                 End If
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' The text of the one file that the stand-in left.
    ''' </summary>
    Private Function OfficeFileText() As String
        Dim strFiles() As String = Directory.GetFiles(strOfficeDir)
        ' Fails if the export wrote no file or more than one.
        Assert.Single(strFiles)
        Return File.ReadAllText(strFiles(0))
    End Function

    Private Sub AssertHasTexts(ByVal strFile As String, ByVal strTexts() As String)
        For Each strText As String In strTexts
            ' This is a substring search, so each text only has to appear somewhere in the file as
            ' plain characters. The first missing text fails the test.
            Assert.Contains(strText, strFile)
        Next
    End Sub

    <Fact>
    Public Sub ExportLogFrameToExcel_WritesEveryCell()
        Dim frmMain As frmLogFrame = MainForm()
        ' The Excel export opens no dialog, so no WhenShown is needed.
        frmMain.ToolStripMenuItemExportLfToExcel.PerformClick()

        AssertHasTexts(OfficeFileText(), FrameTexts)
    End Sub

    <Fact>
    Public Sub ExportLogFrameToWord_WritesEveryCell()
        Dim frmMain As frmLogFrame = MainForm()
        ' Registered before the click, because the click returns only after the dialog closes.
        WhenShown(Of DialogExportToWord)(Sub(dlg) dlg.OK_Button.PerformClick())
        frmMain.ToolStripMenuItemExportLfToWord.PerformClick()

        AssertHasTexts(OfficeFileText(), FrameTexts)
    End Sub

    <Fact>
    Public Sub ExportIndicatorsToWord_WritesTheChosenSectionsIndicators()
        Dim frmMain As frmLogFrame = MainForm()
        WhenShown(Of DialogExportToWordIndicators)(Sub(dlg)
                                                       ' Choosing the outputs level leaves out goal and
                                                       ' purpose indicators. The two checkboxes add the
                                                       ' parent purpose's text and the indicator's
                                                       ' responses.
                                                       dlg.cmbPrintLevel.SelectedIndex = DialogExportToWordIndicators.SectionNames.SelectOutputs
                                                       dlg.chkPrintPurpose.Checked = True
                                                       dlg.chkPrintResponse.Checked = True
                                                       dlg.OK_Button.PerformClick()
                                                   End Sub)
        frmMain.ToolStripMenuItemExportIndicatorsToWord.PerformClick()

        Dim strFile As String = OfficeFileText()
        ' Only output2 has an indicator, so its purpose "Clinics treat fever early" and its
        ' response must appear.
        AssertHasTexts(strFile, {"Nurses are trained", "Number of nurses trained", "Clinics treat fever early", "Nurses of rural clinics"})
        Assert.DoesNotContain("Child mortality rate", strFile)
        Assert.DoesNotContain("Share of families using nets", strFile)
    End Sub

    <Fact>
    Public Sub ExportPmfToExcel_WritesResultsIndicatorsAndSources()
        Dim frmMain As frmLogFrame = MainForm()
        frmMain.ToolStripMenuItemExportPmfToExcel.PerformClick()

        ' "Nets are handed out" has no indicator, yet its result row is still expected.
        AssertHasTexts(OfficeFileText(), {"Fewer children die of malaria", "Child mortality rate", "Hospital records", _
                                          "Nets are handed out", "Number of nurses trained", "Attendance lists"})
    End Sub

    <Fact>
    Public Sub ExportPmfToWord_WritesResultsIndicatorsAndSources()
        Dim frmMain As frmLogFrame = MainForm()
        frmMain.ToolStripMenuItemExportPmfToWord.PerformClick()

        AssertHasTexts(OfficeFileText(), {"Fewer children die of malaria", "Child mortality rate", "Hospital records", _
                                          "Nets are handed out", "Number of nurses trained", "Attendance lists"})
    End Sub

    <Fact>
    Public Sub ExportRiskRegisterToExcel_WritesEveryAssumption()
        Dim frmMain As frmLogFrame = MainForm()
        frmMain.ToolStripMenuItemExportRiskRegisterToExcel.PerformClick()

        ' These are all three assumptions in SmallLogFrame: two on purpose1 and one on output2.
        AssertHasTexts(OfficeFileText(), {"Nets are not sold on", "Prices stay stable", "Nurses stay in their posts"})
    End Sub

    <Fact>
    Public Sub ExportRiskRegisterToWord_WritesEveryAssumption()
        Dim frmMain As frmLogFrame = MainForm()
        frmMain.ToolStripMenuItemExportRiskRegisterToWord.PerformClick()

        AssertHasTexts(OfficeFileText(), {"Nets are not sold on", "Prices stay stable", "Nurses stay in their posts"})
    End Sub

    ''' <summary>
    ''' Each structure with its place in the tree, indicators, sources and assumptions, as text.
    ''' </summary>
    Private Shared Function Describe(ByVal lf As LogFrame) As List(Of String)
        Dim lstLines As New List(Of String)
        ' Goals are collected first, then each purpose followed by its outputs and each output's
        ' activities. Lines therefore come out in tree order.
        Dim lstStructs As New List(Of Struct)

        For Each goal As Goal In lf.Goals
            lstStructs.Add(goal)
        Next
        For Each purpose As Purpose In lf.Purposes
            lstStructs.Add(purpose)
            For Each output As Output In purpose.Outputs
                lstStructs.Add(output)
                For Each activity As Activity In output.Activities
                    lstStructs.Add(activity)
                Next
            Next
        Next
        For Each selStruct As Struct In lstStructs
            ' Each line pairs the type name with the frame's sort number, for example "Goal
            ' <number>: Fewer children die of malaria". A change in nesting or numbering after a
            ' round trip alters the line.
            lstLines.Add(selStruct.GetType.Name & " " & lf.GetStructSortNumber(selStruct) & ": " & selStruct.Text)
            For Each ind As Indicator In selStruct.Indicators
                lstLines.Add("  indicator: " & ind.Text)
                For Each ver As VerificationSource In ind.VerificationSources
                    lstLines.Add("    source: " & ver.Text)
                Next
            Next
            For Each asm As Assumption In selStruct.Assumptions
                lstLines.Add("  assumption: " & asm.Text)
            Next
        Next
        Return lstLines
    End Function

    <Fact>
    Public Sub ImportFromExcel_GivesBackTheExportedFrame()
        Dim frmMain As frmLogFrame = MainForm()
        ' Taken before the import, because the import replaces the form's LogFrame.
        Dim lstExported As List(Of String) = Describe(frmMain.LogFrame)
        frmMain.ToolStripMenuItemExportLfToExcel.PerformClick()
        ' The folder was empty before this export, so its only file is the workbook just written.
        Dim strWorkbook As String = Directory.GetFiles(strOfficeDir)(0)

        WhenShown(Of DialogImportFromExcel)(Sub(dlg)
                                                ' The file name is set before OK so the dialog
                                                ' imports this workbook.
                                                dlg.FileName = strWorkbook
                                                dlg.OK_Button.PerformClick()
                                            End Sub)
        frmMain.ToolStripMenuItemImportFromExcel.PerformClick()

        ' The lists are compared element by element, so order, types, numbers and every text must
        ' all survive the round trip.
        Assert.Equal(lstExported, Describe(frmMain.LogFrame))
    End Sub

End Class
