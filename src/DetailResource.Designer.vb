<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailResource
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
        Me.lblResource = New System.Windows.Forms.Label
        Me.tbResource = New System.Windows.Forms.TextBox
        Me.dgvBudgetItems = New BrareDex.LogFramer.DataGridViewBudgetItems
        CType(Me.dgvBudgetItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblResource
        '
        Me.lblResource.AutoSize = True
        Me.lblResource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResource.Location = New System.Drawing.Point(8, 5)
        Me.lblResource.Name = "lblResource"
        Me.lblResource.Size = New System.Drawing.Size(65, 13)
        Me.lblResource.TabIndex = 0
        Me.lblResource.Text = "Resource:"
        '
        'tbResource
        '
        Me.tbResource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbResource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbResource.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbResource.ForeColor = System.Drawing.Color.Blue
        Me.tbResource.Location = New System.Drawing.Point(89, 3)
        Me.tbResource.Name = "tbResource"
        Me.tbResource.ReadOnly = True
        Me.tbResource.Size = New System.Drawing.Size(767, 16)
        Me.tbResource.TabIndex = 1
        '
        'dgvBudgetItems
        '
        Me.dgvBudgetItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvBudgetItems.Location = New System.Drawing.Point(11, 25)
        Me.dgvBudgetItems.Name = "dgvBudgetItems"
        Me.dgvBudgetItems.Size = New System.Drawing.Size(845, 214)
        Me.dgvBudgetItems.TabIndex = 2
        '
        'DetailResource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.dgvBudgetItems)
        Me.Controls.Add(Me.tbResource)
        Me.Controls.Add(Me.lblResource)
        Me.Name = "DetailResource"
        Me.Size = New System.Drawing.Size(859, 242)
        CType(Me.dgvBudgetItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblResource As System.Windows.Forms.Label
    Friend WithEvents tbResource As System.Windows.Forms.TextBox
    Friend WithEvents dgvBudgetItems As BrareDex.LogFramer.DataGridViewBudgetItems

End Class
