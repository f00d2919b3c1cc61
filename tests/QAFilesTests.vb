Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Files: a frame opens back with the key moments it was saved with; the planning period.
''' </summary>
Public Class QAFilesTests

    <Fact>
    Public Sub FrameWithoutEndDateOpensWithoutEndMoment()
        Dim lf As New LogFrame
        lf.StartDate = New Date(2026, 3, 1)
        Dim xml As New XmlSerializer(GetType(LogFrame))
        Dim lfOpen As LogFrame

        ' As frmLogFrame.SaveLogFrame and OpenLogFrame do.
        Using ms As New MemoryStream
            xml.Serialize(ms, lf)
            ms.Position = 0
            lfOpen = CType(xml.Deserialize(ms), LogFrame)
        End Using

        Assert.Equal(1, lfOpen.KeyMoments.Count)
        Assert.Equal(New Date(2026, 3, 1), lfOpen.StartDate)
        Assert.Equal(Date.MinValue, lfOpen.EndDate)
    End Sub

    <Fact>
    Public Sub PlanningPeriodWithoutProjectStartBeginsAtTheFirstDatedActivity()
        Dim lf As New LogFrame
        Dim pur As New Purpose("Purpose")
        Dim out As New Output("Output")
        Dim actUndated As New Activity
        Dim actDated As New Activity
        actDated.StartDate = New Date(2027, 2, 1)
        out.Activities.Add(actUndated)
        out.Activities.Add(actDated)
        pur.Outputs.Add(out)
        lf.Purposes.Add(pur)

        ' DialogPlanning and DialogPrintPlanning draw from PeriodStart on.
        Assert.Equal(New Date(2027, 2, 1), lf.PeriodStart)
    End Sub

End Class
