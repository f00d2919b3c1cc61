Public Class DetailPurpose
    ''' <summary>
    ''' Bound to the selected target group, so that tbName writes its Name and records undo.
    ''' </summary>
    Public TargetGroupBindingSource As New BindingSource
    Private objCurrentPurpose As Purpose
    Private strOldName As String

    Public Sub New(ByVal purpose As Purpose)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        CurrentPurpose = purpose
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    Public Property CurrentPurpose() As Purpose
        Get
            Return objCurrentPurpose
        End Get
        Set(ByVal value As Purpose)
            objCurrentPurpose = value
        End Set
    End Property

    Public Sub LoadItems()
        tbPurpose.Text = CurrentPurpose.Text
        ListViewTargetGroups.TargetGroups = CurrentPurpose.TargetGroups
        ShowTargetGroup()
    End Sub

    ''' <summary>
    ''' Shows the name and properties of the selected target group. With none selected, the name
    ''' and properties are cleared and cannot be edited.
    ''' </summary>
    Private Sub ShowTargetGroup()
        Dim objTargetGroup As TargetGroup = ListViewTargetGroups.SelectedTargetGroup

        ' A binding is added per target group, so the one of the previous target group goes first.
        tbName.DataBindings.Clear()
        If objTargetGroup IsNot Nothing Then
            TargetGroupBindingSource.DataSource = objTargetGroup
            tbName.DataBindings.Add("Text", TargetGroupBindingSource, "Name")
            lvTargetGroupProperties.TargetGroupProperties = objTargetGroup.TargetGroupProperties
        Else
            tbName.Text = ""
            lvTargetGroupProperties.Items.Clear()
        End If
        tbName.Enabled = objTargetGroup IsNot Nothing
        tspTargetGroupProperties.Enabled = objTargetGroup IsNot Nothing
    End Sub

    Private Sub ListViewTargetGroups_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewTargetGroups.SelectedIndexChanged
        ShowTargetGroup()
    End Sub

    Private Sub tbName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbName.Enter
        strOldName = tbName.Text
    End Sub

    ''' <summary>
    ''' The binding has written the new name before Validated is raised. Indicators that name the
    ''' target group take the new name too.
    ''' </summary>
    Private Sub tbName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbName.Validated
        If tbName.DataBindings.Count > 0 And tbName.Text <> strOldName Then
            Dim objTargetGroup As TargetGroup = TargetGroupBindingSource.DataSource
            frmLogFrame.LogFrame.ChangeTargetGroupName(strOldName, objTargetGroup.Name)
            ListViewTargetGroups.Items(objTargetGroup.Guid.ToString).Text = objTargetGroup.Name
            strOldName = objTargetGroup.Name
        End If
    End Sub

    Private Sub ToolStripButtonNewTargetGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewTargetGroup.Click
        ListViewTargetGroups.NewTargetGroup()
        tbName.Focus()
        tbName.SelectAll()
    End Sub

    Private Sub ToolStripButtonRemoveTargetGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveTargetGroup.Click
        ListViewTargetGroups.RemoveTargetGroup()
    End Sub

    Private Sub ToolStripButtonNewProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewProperty.Click
        lvTargetGroupProperties.NewTargetGroupPropertyDetails()
    End Sub

    Private Sub ToolStripButtonEditProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditProperty.Click
        lvTargetGroupProperties.EditTargetGroupPropertyDetails()
    End Sub

    Private Sub ToolStripButtonRemoveProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveProperty.Click
        lvTargetGroupProperties.RemoveTargetGroupPropertyDetails()
    End Sub
End Class
