Imports System.Drawing.Printing

''' <summary>
''' Print preview: a landscape document is previewed on a turned page, whole.
''' </summary>
Public Class QAPrintTests

    <Fact>
    Public Sub PreviewRiskRegister_ShowsItsLandscapePageWhole()
        Dim lf As New LogFrame
        Dim goal As New Goal("{\rtf1\ansi Health improves\par}")
        goal.Assumptions.Add(New Assumption("{\rtf1\ansi Peace holds\par}"))
        lf.Goals.Add(goal)
        Dim doc As New PrintRiskRegister(lf)
        Dim ctlPreview As New PreviewPrintController

        ' As the print preview window renders its document.
        doc.PrintController = ctlPreview
        doc.Print()

        Dim page As PreviewPageInfo = ctlPreview.GetPreviewPageInfo()(0)
        Assert.True(page.Image.Width > page.Image.Height)
    End Sub

End Class
