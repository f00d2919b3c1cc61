''' <summary>
''' Lets the user pick a purpose and then one or all of its target groups. TargetGroupName holds the
''' chosen item text.
''' </summary>
Public Class DialogPrintTargetGroups
    'members
    Private strTargetGroupIndex As String

    'properties
    Public Property TargetGroupName() As String
        Get
            Return Me.strTargetGroupIndex
        End Get
        Set(ByVal Value As String)
            Me.strTargetGroupIndex = Value
        End Set
    End Property

    'constructor
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim i As Integer
        With cmbSelectPurpose
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            For i = 0 To My.Forms.frmLogFrame.LogFrame.Purposes.Count - 1
                .Items.Add(My.Forms.frmLogFrame.LogFrame.Purposes(i).Text)
            Next i
            .Items.Add("- all -")
            ' Selecting the last item, "- all -", raises the purpose handler, which fills the
            ' target group list.
            .SelectedIndex = .Items.Count - 1
        End With
        With cmbSelectTargetGroup
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
        End With

    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbSelectTargetGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectTargetGroup.SelectedIndexChanged
        ' Stores the item text, so "- all -" comes back literally, and equal names from different
        ' purposes cannot be told apart.
        Me.TargetGroupName = cmbSelectTargetGroup.SelectedItem.ToString
    End Sub

    Private Sub cmbSelectPurpose_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectPurpose.SelectedIndexChanged
        Dim i, j As Integer
        Dim PurposeX As Purpose
        'if selected index is not "-all-" = last index then get target groups that belong to 
        'this purpose, else target groups of all purposes
        'clear items of cmbSelectTargetGroup
        With Me.cmbSelectTargetGroup
            .Items.Clear()
            'added extra condition in if-statement prevent attempt to access non-existing item in purposes
            'which might happen if purposes are deleted later on and number of purposes is reduced.
            If cmbSelectPurpose.SelectedIndex < My.Forms.frmLogFrame.LogFrame.Purposes.Count Then
                PurposeX = My.Forms.frmLogFrame.LogFrame.Purposes(cmbSelectPurpose.SelectedIndex)
                For i = 0 To PurposeX.TargetGroups.Count - 1
                    .Items.Add(PurposeX.TargetGroups(i).Name)
                Next i
                .Items.Add("- all -")
            Else
                ' Lists every purpose's target groups in purpose order, keeping duplicate names.
                For i = 0 To My.Forms.frmLogFrame.LogFrame.Purposes.Count - 1
                    PurposeX = My.Forms.frmLogFrame.LogFrame.Purposes(i)
                    For j = 0 To PurposeX.TargetGroups.Count - 1
                        .Items.Add(PurposeX.TargetGroups(j).Name)
                    Next j
                Next i
                .Items.Add("- all -")
            End If
            ' Defaults to "- all -" after each purpose change, which also updates TargetGroupName
            ' through its handler.
            .SelectedIndex = .Items.Count - 1
        End With
    End Sub
End Class
