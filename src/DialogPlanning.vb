''' <summary>
''' View > Planning: the planning of the entire project, every activity and key moment of every
''' output against time from the project's first to its last event. PrintPlanning draws it; this
''' dialog shows its pages in a preview control.
''' </summary>
Public Class DialogPlanning

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' The document's Guid stays empty, so PrintPlanning takes the activities and key moments
        ' of all outputs.
        Dim theDoc As New PrintPlanning(frmLogFrame.LogFrame)
        With theDoc
            .PlanningElements = PrintPlanning.ShowElements.ShowBoth
            .PeriodView = 2 ' months, as DialogPrintPlanning numbers the views
            .PeriodFrom = frmLogFrame.LogFrame.PeriodStart
            .PeriodUntil = frmLogFrame.LogFrame.PeriodEnd
        End With

        PrintPreviewControlPlanning.Document = theDoc

    End Sub

    Private Sub Close_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Close_Button.Click
        Me.Close()
    End Sub

End Class
