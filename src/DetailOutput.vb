''' <summary>
''' Shows one output in a panel that fills its parent. The constructor stores the output, and
''' LoadItems copies its text into tbOutput and hands its text and key moments to
''' ListViewKeyMoments. The three tool strip buttons pass new, edit and remove on to that list view.
''' </summary>
Public Class DetailOutput
    Private objCurrentOutput As Output

    Public Sub New(ByVal output As Output)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        CurrentOutput = output
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    Public Property CurrentOutput() As Output
        Get
            Return objCurrentOutput
        End Get
        Set(ByVal value As Output)
            objCurrentOutput = value
        End Set
    End Property

    Public Sub LoadItems()
        tbOutput.Text = CurrentOutput.Text
        ListViewKeyMoments.OutputText = CurrentOutput.Text
        ListViewKeyMoments.KeyMoments = CurrentOutput.KeyMoments
    End Sub

    Private Sub ToolStripButtonNewKeyMoment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewKeyMoment.Click
        ListViewKeyMoments.NewKeyMoment()
    End Sub

    Private Sub ToolStripButtonEditKeyMoment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditKeyMoment.Click
        ListViewKeyMoments.EditKeyMoment()
    End Sub

    Private Sub ToolStripButtonRemoveKeyMoment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveKeyMoment.Click
        ListViewKeyMoments.RemoveKeyMoment()
    End Sub
End Class
