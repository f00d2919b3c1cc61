<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailPurpose
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPurpose = New System.Windows.Forms.Label
        Me.tbPurpose = New System.Windows.Forms.TextBox
        Me.SplitContainerTargetGroups = New System.Windows.Forms.SplitContainer
        Me.lblTargetGroups = New System.Windows.Forms.Label
        Me.tspTargetGroups = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonNewTargetGroup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonRemoveTargetGroup = New System.Windows.Forms.ToolStripButton
        Me.lblName = New System.Windows.Forms.Label
        Me.tbName = New BrareDex.LogFramer.TextBoxLF
        Me.ListViewTargetGroups = New BrareDex.LogFramer.ListViewTargetGroups
        Me.lblTargetGroupProperties = New System.Windows.Forms.Label
        Me.tspTargetGroupProperties = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonNewProperty = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonEditProperty = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonRemoveProperty = New System.Windows.Forms.ToolStripButton
        Me.lvTargetGroupProperties = New BrareDex.LogFramer.ListViewTargetGroupProperties
        Me.SplitContainerTargetGroups.Panel1.SuspendLayout()
        Me.SplitContainerTargetGroups.Panel2.SuspendLayout()
        Me.SplitContainerTargetGroups.SuspendLayout()
        Me.tspTargetGroups.SuspendLayout()
        Me.tspTargetGroupProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPurpose
        '
        Me.lblPurpose.AutoSize = True
        Me.lblPurpose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPurpose.Location = New System.Drawing.Point(8, 5)
        Me.lblPurpose.Name = "lblPurpose"
        Me.lblPurpose.Size = New System.Drawing.Size(57, 13)
        Me.lblPurpose.TabIndex = 0
        Me.lblPurpose.Text = "Purpose:"
        '
        'tbPurpose
        '
        Me.tbPurpose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbPurpose.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbPurpose.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPurpose.ForeColor = System.Drawing.Color.Blue
        Me.tbPurpose.Location = New System.Drawing.Point(89, 3)
        Me.tbPurpose.Name = "tbPurpose"
        Me.tbPurpose.ReadOnly = True
        Me.tbPurpose.Size = New System.Drawing.Size(767, 16)
        Me.tbPurpose.TabIndex = 1
        '
        'SplitContainerTargetGroups
        '
        Me.SplitContainerTargetGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainerTargetGroups.Location = New System.Drawing.Point(11, 25)
        Me.SplitContainerTargetGroups.Name = "SplitContainerTargetGroups"
        '
        'SplitContainerTargetGroups.Panel1
        '
        Me.SplitContainerTargetGroups.Panel1.Controls.Add(Me.ListViewTargetGroups)
        Me.SplitContainerTargetGroups.Panel1.Controls.Add(Me.tbName)
        Me.SplitContainerTargetGroups.Panel1.Controls.Add(Me.lblName)
        Me.SplitContainerTargetGroups.Panel1.Controls.Add(Me.tspTargetGroups)
        Me.SplitContainerTargetGroups.Panel1.Controls.Add(Me.lblTargetGroups)
        '
        'SplitContainerTargetGroups.Panel2
        '
        Me.SplitContainerTargetGroups.Panel2.Controls.Add(Me.lvTargetGroupProperties)
        Me.SplitContainerTargetGroups.Panel2.Controls.Add(Me.tspTargetGroupProperties)
        Me.SplitContainerTargetGroups.Panel2.Controls.Add(Me.lblTargetGroupProperties)
        Me.SplitContainerTargetGroups.Size = New System.Drawing.Size(845, 214)
        Me.SplitContainerTargetGroups.SplitterDistance = 415
        Me.SplitContainerTargetGroups.TabIndex = 2
        '
        'lblTargetGroups
        '
        Me.lblTargetGroups.AutoSize = True
        Me.lblTargetGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetGroups.Location = New System.Drawing.Point(3, 6)
        Me.lblTargetGroups.Name = "lblTargetGroups"
        Me.lblTargetGroups.Size = New System.Drawing.Size(92, 13)
        Me.lblTargetGroups.TabIndex = 0
        Me.lblTargetGroups.Text = "Target groups:"
        '
        'tspTargetGroups
        '
        Me.tspTargetGroups.Dock = System.Windows.Forms.DockStyle.None
        Me.tspTargetGroups.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspTargetGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewTargetGroup, Me.ToolStripButtonRemoveTargetGroup})
        Me.tspTargetGroups.Location = New System.Drawing.Point(100, 0)
        Me.tspTargetGroups.Name = "tspTargetGroups"
        Me.tspTargetGroups.Size = New System.Drawing.Size(200, 25)
        Me.tspTargetGroups.TabIndex = 1
        '
        'ToolStripButtonNewTargetGroup
        '
        Me.ToolStripButtonNewTargetGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonNewTargetGroup.Name = "ToolStripButtonNewTargetGroup"
        Me.ToolStripButtonNewTargetGroup.Size = New System.Drawing.Size(105, 22)
        Me.ToolStripButtonNewTargetGroup.Text = "New target group"
        '
        'ToolStripButtonRemoveTargetGroup
        '
        Me.ToolStripButtonRemoveTargetGroup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonRemoveTargetGroup.Name = "ToolStripButtonRemoveTargetGroup"
        Me.ToolStripButtonRemoveTargetGroup.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripButtonRemoveTargetGroup.Text = "Remove"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(3, 32)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Name:"
        '
        'tbName
        '
        Me.tbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbName.Location = New System.Drawing.Point(50, 29)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(362, 20)
        Me.tbName.TabIndex = 3
        '
        'ListViewTargetGroups
        '
        Me.ListViewTargetGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewTargetGroups.Location = New System.Drawing.Point(3, 55)
        Me.ListViewTargetGroups.Name = "ListViewTargetGroups"
        Me.ListViewTargetGroups.Size = New System.Drawing.Size(409, 156)
        Me.ListViewTargetGroups.TabIndex = 4
        Me.ListViewTargetGroups.UseCompatibleStateImageBehavior = False
        '
        'lblTargetGroupProperties
        '
        Me.lblTargetGroupProperties.AutoSize = True
        Me.lblTargetGroupProperties.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetGroupProperties.Location = New System.Drawing.Point(3, 6)
        Me.lblTargetGroupProperties.Name = "lblTargetGroupProperties"
        Me.lblTargetGroupProperties.Size = New System.Drawing.Size(72, 13)
        Me.lblTargetGroupProperties.TabIndex = 0
        Me.lblTargetGroupProperties.Text = "Properties:"
        '
        'tspTargetGroupProperties
        '
        Me.tspTargetGroupProperties.Dock = System.Windows.Forms.DockStyle.None
        Me.tspTargetGroupProperties.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspTargetGroupProperties.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewProperty, Me.ToolStripButtonEditProperty, Me.ToolStripButtonRemoveProperty})
        Me.tspTargetGroupProperties.Location = New System.Drawing.Point(100, 0)
        Me.tspTargetGroupProperties.Name = "tspTargetGroupProperties"
        Me.tspTargetGroupProperties.Size = New System.Drawing.Size(200, 25)
        Me.tspTargetGroupProperties.TabIndex = 1
        '
        'ToolStripButtonNewProperty
        '
        Me.ToolStripButtonNewProperty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonNewProperty.Name = "ToolStripButtonNewProperty"
        Me.ToolStripButtonNewProperty.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripButtonNewProperty.Text = "New property"
        '
        'ToolStripButtonEditProperty
        '
        Me.ToolStripButtonEditProperty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonEditProperty.Name = "ToolStripButtonEditProperty"
        Me.ToolStripButtonEditProperty.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripButtonEditProperty.Text = "Edit"
        '
        'ToolStripButtonRemoveProperty
        '
        Me.ToolStripButtonRemoveProperty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonRemoveProperty.Name = "ToolStripButtonRemoveProperty"
        Me.ToolStripButtonRemoveProperty.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripButtonRemoveProperty.Text = "Remove"
        '
        'lvTargetGroupProperties
        '
        Me.lvTargetGroupProperties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvTargetGroupProperties.Location = New System.Drawing.Point(3, 29)
        Me.lvTargetGroupProperties.Name = "lvTargetGroupProperties"
        Me.lvTargetGroupProperties.Size = New System.Drawing.Size(420, 182)
        Me.lvTargetGroupProperties.TabIndex = 2
        Me.lvTargetGroupProperties.UseCompatibleStateImageBehavior = False
        '
        'DetailPurpose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.SplitContainerTargetGroups)
        Me.Controls.Add(Me.tbPurpose)
        Me.Controls.Add(Me.lblPurpose)
        Me.Name = "DetailPurpose"
        Me.Size = New System.Drawing.Size(859, 242)
        Me.SplitContainerTargetGroups.Panel1.ResumeLayout(False)
        Me.SplitContainerTargetGroups.Panel1.PerformLayout()
        Me.SplitContainerTargetGroups.Panel2.ResumeLayout(False)
        Me.SplitContainerTargetGroups.Panel2.PerformLayout()
        Me.SplitContainerTargetGroups.ResumeLayout(False)
        Me.tspTargetGroups.ResumeLayout(False)
        Me.tspTargetGroups.PerformLayout()
        Me.tspTargetGroupProperties.ResumeLayout(False)
        Me.tspTargetGroupProperties.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPurpose As System.Windows.Forms.Label
    Friend WithEvents tbPurpose As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainerTargetGroups As System.Windows.Forms.SplitContainer
    Friend WithEvents lblTargetGroups As System.Windows.Forms.Label
    Friend WithEvents tspTargetGroups As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewTargetGroup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveTargetGroup As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents tbName As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents ListViewTargetGroups As BrareDex.LogFramer.ListViewTargetGroups
    Friend WithEvents lblTargetGroupProperties As System.Windows.Forms.Label
    Friend WithEvents tspTargetGroupProperties As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewProperty As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditProperty As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveProperty As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvTargetGroupProperties As BrareDex.LogFramer.ListViewTargetGroupProperties

End Class
