<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailOutput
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
        Me.lblOutput = New System.Windows.Forms.Label
        Me.tbOutput = New System.Windows.Forms.TextBox
        Me.lblKeyMoments = New System.Windows.Forms.Label
        Me.tspKeyMoments = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonNewKeyMoment = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonEditKeyMoment = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonRemoveKeyMoment = New System.Windows.Forms.ToolStripButton
        Me.ListViewKeyMoments = New BrareDex.LogFramer.ListViewKeyMoments
        Me.tspKeyMoments.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblOutput
        '
        Me.lblOutput.AutoSize = True
        Me.lblOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutput.Location = New System.Drawing.Point(8, 5)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(48, 13)
        Me.lblOutput.TabIndex = 0
        Me.lblOutput.Text = "Output:"
        '
        'tbOutput
        '
        Me.tbOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOutput.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbOutput.ForeColor = System.Drawing.Color.Blue
        Me.tbOutput.Location = New System.Drawing.Point(89, 3)
        Me.tbOutput.Name = "tbOutput"
        Me.tbOutput.ReadOnly = True
        Me.tbOutput.Size = New System.Drawing.Size(767, 16)
        Me.tbOutput.TabIndex = 1
        '
        'lblKeyMoments
        '
        Me.lblKeyMoments.AutoSize = True
        Me.lblKeyMoments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeyMoments.Location = New System.Drawing.Point(8, 31)
        Me.lblKeyMoments.Name = "lblKeyMoments"
        Me.lblKeyMoments.Size = New System.Drawing.Size(83, 13)
        Me.lblKeyMoments.TabIndex = 2
        Me.lblKeyMoments.Text = "Key moments:"
        '
        'tspKeyMoments
        '
        Me.tspKeyMoments.Dock = System.Windows.Forms.DockStyle.None
        Me.tspKeyMoments.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspKeyMoments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewKeyMoment, Me.ToolStripButtonEditKeyMoment, Me.ToolStripButtonRemoveKeyMoment})
        Me.tspKeyMoments.Location = New System.Drawing.Point(95, 25)
        Me.tspKeyMoments.Name = "tspKeyMoments"
        Me.tspKeyMoments.Size = New System.Drawing.Size(250, 25)
        Me.tspKeyMoments.TabIndex = 3
        '
        'ToolStripButtonNewKeyMoment
        '
        Me.ToolStripButtonNewKeyMoment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonNewKeyMoment.Name = "ToolStripButtonNewKeyMoment"
        Me.ToolStripButtonNewKeyMoment.Size = New System.Drawing.Size(100, 22)
        Me.ToolStripButtonNewKeyMoment.Text = "New key moment"
        '
        'ToolStripButtonEditKeyMoment
        '
        Me.ToolStripButtonEditKeyMoment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonEditKeyMoment.Name = "ToolStripButtonEditKeyMoment"
        Me.ToolStripButtonEditKeyMoment.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripButtonEditKeyMoment.Text = "Edit"
        '
        'ToolStripButtonRemoveKeyMoment
        '
        Me.ToolStripButtonRemoveKeyMoment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonRemoveKeyMoment.Name = "ToolStripButtonRemoveKeyMoment"
        Me.ToolStripButtonRemoveKeyMoment.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripButtonRemoveKeyMoment.Text = "Remove"
        '
        'ListViewKeyMoments
        '
        Me.ListViewKeyMoments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewKeyMoments.Location = New System.Drawing.Point(11, 53)
        Me.ListViewKeyMoments.Name = "ListViewKeyMoments"
        Me.ListViewKeyMoments.Size = New System.Drawing.Size(845, 186)
        Me.ListViewKeyMoments.TabIndex = 4
        Me.ListViewKeyMoments.UseCompatibleStateImageBehavior = False
        '
        'DetailOutput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.ListViewKeyMoments)
        Me.Controls.Add(Me.tspKeyMoments)
        Me.Controls.Add(Me.lblKeyMoments)
        Me.Controls.Add(Me.tbOutput)
        Me.Controls.Add(Me.lblOutput)
        Me.Name = "DetailOutput"
        Me.Size = New System.Drawing.Size(859, 242)
        Me.tspKeyMoments.ResumeLayout(False)
        Me.tspKeyMoments.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents tbOutput As System.Windows.Forms.TextBox
    Friend WithEvents lblKeyMoments As System.Windows.Forms.Label
    Friend WithEvents tspKeyMoments As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewKeyMoment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditKeyMoment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveKeyMoment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListViewKeyMoments As BrareDex.LogFramer.ListViewKeyMoments

End Class
