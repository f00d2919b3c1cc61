Imports System.Reflection
Imports System.Xml.Serialization

''' <summary>
''' The data model: a log frame saved and opened as frmLogFrame does, the look-ups by Guid, the
''' copy of a struct, the dates of the planning and the total of a budget.
''' </summary>
Public Class ModelTests

    ''' <summary>
    ''' The main form's default instance of the program (My.Forms.frmLogFrame), whose LogFrame the
    ''' model reads to resolve relative dates.
    ''' </summary>
    Private Shared Function MainForm() As frmLogFrame
        Dim tMyProject As Type = GetType(LogFrame).Assembly.GetType("BrareDex.LogFramer.My.MyProject")
        Dim objForms As Object = tMyProject.GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing, Nothing)
        Return CType(objForms.GetType.GetProperty("frmLogFrame").GetValue(objForms, Nothing), frmLogFrame)
    End Function

    Private Shared Function Rtf(ByVal strText As String) As String
        Return "{\rtf1\ansi " & strText & "\par}"
    End Function

    Private Shared Function NewIndicator(ByVal strText As String) As Indicator
        Dim ind As New Indicator(Rtf(strText))
        ind.ResponseType = 50
        Dim resp As New Response("Label " & strText, "", "", "persons", 0, "x")
        resp.ValueRange = New ValueRange(">=", 0, "<=", 100)
        resp.Target = New ValueRange(">=", 40, "", 0)
        resp.BooleanResponses.Add(New BooleanResponse(True))
        resp.IntegerResponses.Add(New IntegerResponse(3))
        ind.Responses.Add(resp)
        Dim ver As New VerificationSource(Rtf("Survey of " & strText))
        ver.CollectionMethod = "Interviews"
        ver.Frequency = "Yearly"
        ver.Responsibility = "Team"
        ind.VerificationSources.Add(ver)
        Return ind
    End Function

    ''' <summary>
    ''' Two goals, two purposes with two outputs each and two activities per output, each struct
    ''' with an indicator (response, verification source) and an assumption, each activity with a
    ''' resource of two budget items and its planning; target groups, key moments and a partner
    ''' with a contact and their addresses, numbers, e-mails and websites.
    ''' </summary>
    Private Shared Function BuildLogFrame() As LogFrame
        Dim lf As New LogFrame
        lf.ProjectTitle = "Clean water"
        lf.StartDate = New Date(2024, 3, 1)
        lf.EndDate = New Date(2026, 2, 28)

        Dim kmReview As New KeyMoment(Nothing, "Final review", KeyMoment.KeyMomentType.Other)
        kmReview.Relative = True
        kmReview.Period = 2
        kmReview.PeriodUnit = 2 'weeks
        kmReview.PeriodDirection = 0 'before
        For Each km As KeyMoment In lf.KeyMoments
            If km.Type = KeyMoment.KeyMomentType.ProjectEnd Then kmReview.ReferenceMoment = km.Guid
        Next
        lf.KeyMoments.Add(kmReview)

        For g As Integer = 1 To 2
            Dim goal As New Goal(Rtf("Goal " & g))
            goal.Indicators.Add(NewIndicator("goal " & g))
            goal.Assumptions.Add(New Assumption(Rtf("Peace " & g)))
            lf.Goals.Add(goal)
        Next

        For p As Integer = 1 To 2
            Dim purp As New Purpose(Rtf("Purpose " & p))
            purp.Indicators.Add(NewIndicator("purpose " & p))
            purp.Assumptions.Add(New Assumption(Rtf("Rain " & p)))
            Dim tg As New TargetGroup
            tg.Name = "Farmers " & p
            tg.TargetGroupProperties.Add(New TargetGroupProperty("Age", 1, New List(Of String), 0, "years"))
            purp.TargetGroups.Add(tg)
            lf.Purposes.Add(purp)

            For o As Integer = 1 To 2
                Dim outp As New Output(Rtf("Output " & p & "." & o))
                outp.Indicators.Add(NewIndicator("output " & p & "." & o))
                outp.Assumptions.Add(New Assumption(Rtf("Roads " & p & "." & o)))
                outp.KeyMoments.Add(New KeyMoment(New Date(2025, o, 15), "Wells dug " & o, KeyMoment.KeyMomentType.Other))
                purp.Outputs.Add(outp)

                For a As Integer = 1 To 2
                    Dim act As New Activity(Rtf("Activity " & p & "." & o & "." & a))
                    act.Indicators.Add(NewIndicator("activity " & p & "." & o & "." & a))
                    act.Assumptions.Add(New Assumption(Rtf("Tools " & a)))
                    act.StartDate = New Date(2024, 4, a)
                    act.Duration = 3
                    act.DurationUnit = 3 'months
                    act.Preparation = 1
                    act.PreparationUnit = 2 'weeks
                    act.Location = "Village " & a
                    act.Organisation = "Aqua"
                    Dim rsc As New Resource(Rtf("Pumps " & a))
                    Dim bi As New BudgetItem(Rtf("Pump"))
                    bi.Number = 2
                    bi.UnitCost = New Currency(150, "EUR", 1)
                    bi.TotalCost = New Currency(300, "EUR", 1)
                    rsc.BudgetItems.Add(bi)
                    rsc.BudgetItems.Add(New BudgetItem(Rtf("Pipes")))
                    act.Resources.Add(rsc)
                    outp.Activities.Add(act)
                Next
            Next
        Next

        Dim org As New Organisation
        org.Name = "Aqua for all"
        org.Abreviation = "AQ"
        org.Role = 2
        Dim adr As New Address
        adr.Street = "Main street 1"
        adr.Town = "Brussels"
        org.Addresses.Add(adr)
        Dim tel As New TelephoneNumber
        tel.Number = "+32 2 123 45 67"
        org.TelephoneNumbers.Add(tel)
        Dim mail As New Email
        mail.EmailAddress = "info@example.org"
        org.Emails.Add(mail)
        Dim web As New Website
        web.Url = "http://example.org"
        org.WebSites.Add(web)
        Dim con As New Contact
        con.FirstName = "Ann"
        con.LastName = "Peeters"
        Dim conAdr As New Address
        conAdr.Street = "Side street 2"
        con.Addresses.Add(conAdr)
        Dim conMail As New Email
        conMail.EmailAddress = "ann@example.org"
        con.Emails.Add(conMail)
        org.Contacts.Add(con)
        lf.Partners.Add(org)

        Return lf
    End Function

    Private Shared Function ReviewMoment(ByVal lf As LogFrame) As KeyMoment
        For Each km As KeyMoment In lf.KeyMoments
            If km.Relative Then Return km
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub SavedLogFrameOpensWhole()
        Dim lf As LogFrame = BuildLogFrame()
        MainForm.LogFrame = lf
        Dim strPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".lfr")

        ' As frmLogFrame.SaveLogFrame and OpenLogFrame do.
        Dim xmlSave As New XmlSerializer(GetType(LogFrame))
        Using fs As New FileStream(strPath, FileMode.Create, FileAccess.Write)
            xmlSave.Serialize(fs, lf)
        End Using
        Dim lfOpen As LogFrame
        Dim xmlOpen As New XmlSerializer(GetType(LogFrame))
        Using fs As New FileStream(strPath, FileMode.Open)
            lfOpen = CType(xmlOpen.Deserialize(fs), LogFrame)
        End Using
        File.Delete(strPath)

        Assert.Equal("Clean water", lfOpen.ProjectTitle)
        Assert.Equal(2, lfOpen.Goals.Count)
        Assert.Equal(lf.Goals(1).Guid, lfOpen.Goals(1).Guid)
        Assert.Equal(lf.Goals(1).Assumptions(0).RTF, lfOpen.Goals(1).Assumptions(0).RTF)
        Assert.Equal(2, lfOpen.Purposes.Count)
        Assert.Equal("Farmers 2", lfOpen.Purposes(1).TargetGroups(0).Name)
        Assert.Equal("Age", lfOpen.Purposes(1).TargetGroups(0).TargetGroupProperties(0).PropertyName)

        Dim outOpen As Output = lfOpen.Purposes(1).Outputs(1)
        Assert.Equal(2, lfOpen.Purposes(1).Outputs.Count)
        Assert.Equal("Wells dug 2", outOpen.KeyMoments(0).Description)
        Assert.Equal(New Date(2025, 2, 15), outOpen.KeyMoments(0).Date)

        Dim actOpen As Activity = outOpen.Activities(1)
        Dim act As Activity = lf.Purposes(1).Outputs(1).Activities(1)
        Assert.Equal(2, outOpen.Activities.Count)
        Assert.Equal(act.Guid, actOpen.Guid)
        Assert.Equal(act.RTF, actOpen.RTF)
        Assert.Equal(Struct.SectionTypes.activity, actOpen.Section)
        Assert.Equal(act.ExactStartDate, actOpen.ExactStartDate)
        Assert.Equal(act.ExactEndDate, actOpen.ExactEndDate)
        Assert.Equal("Village 2", actOpen.Location)

        Dim indOpen As Indicator = actOpen.Indicators(0)
        Assert.Equal(act.Indicators(0).Guid, indOpen.Guid)
        Assert.Equal(50, indOpen.ResponseType)
        Assert.Equal(">=", indOpen.Responses(0).Target.OpMin)
        Assert.Equal(40.0F, indOpen.Responses(0).Target.MinValue)
        Assert.Equal(100.0F, indOpen.Responses(0).ValueRange.MaxValue)
        Assert.True(indOpen.Responses(0).BooleanResponses(0).Target)
        Assert.Equal(3, indOpen.Responses(0).IntegerResponses(0).Target)
        Assert.Equal("Yearly", indOpen.VerificationSources(0).Frequency)
        Assert.Equal(act.Indicators(0).VerificationSources(0).Guid, indOpen.VerificationSources(0).Guid)

        Dim rscOpen As Resource = actOpen.Resources(0)
        Assert.Equal(2, rscOpen.BudgetItems.Count)
        Assert.Equal(300.0F, rscOpen.BudgetItems(0).TotalCost.Amount)
        Assert.Equal("EUR", rscOpen.BudgetItems(0).UnitCost.CurrencyCode)

        ' Saving sorts the project's key moments by date (LogFrame.AllKeyMoments), so the
        ' relative one is found by its Guid.
        Assert.Equal(3, lfOpen.KeyMoments.Count)
        Assert.Equal(New Date(2026, 2, 28), lfOpen.EndDate)
        Dim kmReview As KeyMoment = ReviewMoment(lf)
        Dim kmOpen As KeyMoment = lfOpen.KeyMoments.GetKeyMomentByGuid(kmReview.Guid)
        Assert.True(kmOpen.Relative)
        Assert.Equal(2, kmOpen.Period)
        Assert.Equal(kmReview.ReferenceMoment, kmOpen.ReferenceMoment)

        Dim orgOpen As Organisation = lfOpen.Partners(0)
        Assert.Equal("Aqua for all (AQ)", orgOpen.FullName)
        Assert.Equal("Implementing partner", orgOpen.RoleName)
        Assert.Equal("Main street 1, Brussels", orgOpen.MainAddress)
        Assert.Equal("+32 2 123 45 67", orgOpen.TelephoneNumbers(0).Number)
        Assert.Equal("info@example.org", orgOpen.Emails(0).EmailAddress)
        Assert.Equal("http://example.org", orgOpen.WebSites(0).Url)
        Assert.Equal("Ann Peeters", orgOpen.Contacts(0).FullName)
        Assert.Equal("Side street 2", orgOpen.Contacts(0).Addresses(0).Street)
        Assert.Equal("ann@example.org", orgOpen.Contacts(0).Emails(0).EmailAddress)
    End Sub

    <Fact>
    Public Sub LookUpsByGuidReachEveryLevel()
        Dim lf As LogFrame = BuildLogFrame()
        Dim goal As Goal = lf.Goals(1)
        Dim purp As Purpose = lf.Purposes(1)
        Dim outp As Output = purp.Outputs(1)
        Dim act As Activity = outp.Activities(1)

        Assert.Same(goal.Indicators(0), lf.GetIndicatorByGuid(goal.Indicators(0).Guid))
        Assert.Same(purp.Indicators(0).Responses(0), lf.GetResponseByGuid(purp.Indicators(0).Responses(0).Guid))
        Dim br As BooleanResponse = outp.Indicators(0).Responses(0).BooleanResponses(0)
        Assert.Same(br, lf.GetBooleanResponseByGuid(br.Guid))
        Dim ir As IntegerResponse = act.Indicators(0).Responses(0).IntegerResponses(0)
        Assert.Same(ir, lf.GetIntegerResponseByGuid(ir.Guid))
        Dim ver As VerificationSource = act.Indicators(0).VerificationSources(0)
        Assert.Same(ver, lf.GetVerificationSourceByGuid(ver.Guid))
        Assert.Same(outp.Assumptions(0), lf.GetAssumptionByGuid(outp.Assumptions(0).Guid))
        Assert.Same(goal.Assumptions(0), lf.GetAssumptionByGuid(goal.Assumptions(0).Guid))
        Assert.Same(act, lf.GetActivityByGuid(act.Guid))
        Assert.Same(act.Resources(0), lf.GetResourceByGuid(act.Resources(0).Guid))
        Assert.Same(act.Resources(0).BudgetItems(1), lf.GetBudgetItemByGuid(act.Resources(0).BudgetItems(1).Guid))
        Assert.Same(purp.TargetGroups(0), lf.GetTargetGroupByGuid(purp.TargetGroups(0).Guid))
        Assert.Same(outp.KeyMoments(0), lf.GetKeyMomentByGuid(outp.KeyMoments(0).Guid))

        Dim con As Contact = lf.Partners(0).Contacts(0)
        Assert.Same(con.Addresses(0), lf.GetAddressByGuid(con.Addresses(0).Guid))
        Assert.Same(con.Emails(0), lf.GetEmailByGuid(con.Emails(0).Guid))
        Assert.Same(lf.Partners(0).TelephoneNumbers(0), lf.GetTelephoneNumberByGuid(lf.Partners(0).TelephoneNumbers(0).Guid))
        Assert.Same(lf.Partners(0).WebSites(0), lf.GetWebsiteByGuid(lf.Partners(0).WebSites(0).Guid))

        Dim guidUnknown As Guid = Guid.NewGuid
        Assert.Null(lf.GetIndicatorByGuid(guidUnknown))
        Assert.Null(lf.GetVerificationSourceByGuid(guidUnknown))
        Assert.Null(lf.GetBudgetItemByGuid(guidUnknown))
        Assert.Null(lf.GetActivityByGuid(guidUnknown))
    End Sub

    <Fact>
    Public Sub RemovedStructLeavesItsParent()
        Dim lf As LogFrame = BuildLogFrame()
        Dim outp As Output = lf.Purposes(1).Outputs(0)
        Dim act As Activity = outp.Activities(0)

        Assert.Same(outp, lf.GetParentOf(act))
        Assert.Equal("2.1.1", lf.GetStructSortNumber(act))
        lf.RemoveStruct(act)
        Assert.Equal(1, outp.Activities.Count)
        Assert.Null(lf.GetParentOf(act))
        lf.RemoveStruct(outp)
        Assert.Equal(1, lf.Purposes(1).Outputs.Count)
        Assert.Null(lf.GetParentOf(outp))
    End Sub

    <Fact>
    Public Sub CopyOfStructHasItsOwnChildren()
        Dim lf As LogFrame = BuildLogFrame()
        Dim outp As Output = lf.Purposes(0).Outputs(0)

        Dim outCopy As Output
        Using c As New ObjectCopy
            outCopy = DirectCast(c.CopyObject(outp), Output)
        End Using

        Assert.NotEqual(outp.Guid, outCopy.Guid)
        Assert.Equal(outp.RTF, outCopy.RTF)
        Assert.Equal(Struct.SectionTypes.output, outCopy.Section)
        Assert.Equal(2, outCopy.Activities.Count)
        Assert.NotSame(outp.Activities(0), outCopy.Activities(0))
        Assert.Equal(outp.Activities(1).RTF, outCopy.Activities(1).RTF)
        Assert.Equal("Village 2", outCopy.Activities(1).Location)
        Assert.Equal(1, outCopy.Activities(0).Resources.Count)
        Assert.Equal(2, outCopy.Activities(0).Resources(0).BudgetItems.Count)
        Assert.Equal(1, outCopy.Indicators.Count)
        Assert.NotSame(outp.Indicators(0), outCopy.Indicators(0))
        Assert.Equal(1, outCopy.Assumptions.Count)
        Assert.Equal(1, outCopy.KeyMoments.Count)
        Assert.Equal("Wells dug 1", outCopy.KeyMoments(0).Description)

        outCopy.Activities.Remove(outCopy.Activities(0))
        Assert.Equal(2, outp.Activities.Count)
    End Sub

    <Fact>
    Public Sub RelativeDatesCountFromTheirReference()
        Dim lf As LogFrame = BuildLogFrame()
        MainForm.LogFrame = lf

        ' Two weeks before the end of the project (28 February 2026).
        Dim kmReview As KeyMoment = ReviewMoment(lf)
        Assert.Equal(New Date(2026, 2, 14), kmReview.ExactDateKeyMoment)

        ' An activity after another one starts at that one's end, before it at its start.
        Dim actFirst As Activity = lf.Purposes(0).Outputs(0).Activities(0)
        Dim actNext As Activity = lf.Purposes(0).Outputs(0).Activities(1)
        actNext.GuidReferenceMoment = actFirst.Guid
        actNext.Period = 10
        actNext.PeriodUnit = 1 'days
        actNext.PeriodDirection = 1 'after
        Assert.Equal(New Date(2024, 7, 11), actNext.ExactStartDate)
        actNext.PeriodDirection = 0 'before
        Assert.Equal(New Date(2024, 3, 22), actNext.ExactStartDate)

        ' A key moment after that activity, and one whose reference is gone.
        Dim kmVisit As New KeyMoment
        kmVisit.Relative = True
        kmVisit.ReferenceMoment = actNext.Guid
        kmVisit.Period = 1
        kmVisit.PeriodUnit = 3 'months
        kmVisit.PeriodDirection = 1 'after
        Assert.Equal(New Date(2024, 7, 22), kmVisit.ExactDateKeyMoment)
        kmVisit.ReferenceMoment = Guid.NewGuid
        Assert.Equal(Date.MinValue, kmVisit.ExactDateKeyMoment)
    End Sub

    <Fact>
    Public Sub ActivityPlanningGivesItsDates()
        Dim act As New Activity
        act.StartDate = New Date(2024, 3, 1)
        act.Duration = 2
        act.DurationUnit = 2 'weeks
        act.Preparation = 1
        act.PreparationUnit = 3 'months
        act.FollowUp = 1
        act.FollowUpUnit = 4 'years
        act.Repeat = 1
        act.RepeatUnit = 3 'months
        act.RepeatTimes = 2

        Assert.Equal(New Date(2024, 3, 15), act.ExactEndDate)
        Assert.Equal(New Date(2024, 2, 1), act.ExactPreparationStartDate)
        Assert.Equal(New Date(2025, 3, 15), act.ExactFollowUpEndDate)
        Assert.Equal(New Date() {New Date(2024, 4, 1), New Date(2024, 5, 1)}, act.RepeatStartDates.ToArray)
        Assert.Equal(New Date() {New Date(2024, 4, 15), New Date(2024, 5, 15)}, act.RepeatEndDates.ToArray)
    End Sub

    <Fact>
    Public Sub TotalBudgetAddsTheTotalCosts()
        Dim rsc As New Resource
        Dim bi1 As New BudgetItem
        bi1.TotalCost = New Currency(100, "EUR", 1)
        Dim bi2 As New BudgetItem
        bi2.TotalCost = New Currency(50.5F, "USD", 1)
        rsc.BudgetItems.Add(bi1)
        rsc.BudgetItems.Add(bi2)

        Dim curTotal As Currency = rsc.BudgetItems.TotalBudget
        Assert.Equal(150.5F, curTotal.Amount)
        ' The amounts are added as they stand, under the code of the last line.
        Assert.Equal("USD", curTotal.CurrencyCode)
        ' The cost cell shows the amount as text that the grid parses back.
        Assert.Equal(150.5F, Single.Parse(curTotal.ToString))
    End Sub

End Class
