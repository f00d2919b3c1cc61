<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPrintTargetGroups
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.cmbSelectTargetGroup = New System.Windows.Forms.ComboBox()
        Me.lblSelectTargetGroup = New System.Windows.Forms.Label()
        Me.lblSelectPurpose = New System.Windows.Forms.Label()
        Me.cmbSelectPurpose = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(260, 75)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'cmbSelectTargetGroup
        '
        Me.cmbSelectTargetGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSelectTargetGroup.FormattingEnabled = True
        Me.cmbSelectTargetGroup.Location = New System.Drawing.Point(129, 39)
        Me.cmbSelectTargetGroup.Name = "cmbSelectTargetGroup"
        Me.cmbSelectTargetGroup.Size = New System.Drawing.Size(277, 21)
        Me.cmbSelectTargetGroup.TabIndex = 1
        '
        'lblSelectTargetGroup
        '
        Me.lblSelectTargetGroup.AutoSize = True
        Me.lblSelectTargetGroup.Location = New System.Drawing.Point(12, 42)
        Me.lblSelectTargetGroup.Name = "lblSelectTargetGroup"
        Me.lblSelectTargetGroup.Size = New System.Drawing.Size(111, 13)
        Me.lblSelectTargetGroup.TabIndex = 2
        Me.lblSelectTargetGroup.Text = "Select target group(s):"
        '
        'lblSelectPurpose
        '
        Me.lblSelectPurpose.AutoSize = True
        Me.lblSelectPurpose.Location = New System.Drawing.Point(12, 15)
        Me.lblSelectPurpose.Name = "lblSelectPurpose"
        Me.lblSelectPurpose.Size = New System.Drawing.Size(81, 13)
        Me.lblSelectPurpose.TabIndex = 4
        Me.lblSelectPurpose.Text = "Select purpose:"
        '
        'cmbSelectPurpose
        '
        Me.cmbSelectPurpose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSelectPurpose.FormattingEnabled = True
        Me.cmbSelectPurpose.Location = New System.Drawing.Point(129, 12)
        Me.cmbSelectPurpose.Name = "cmbSelectPurpose"
        Me.cmbSelectPurpose.Size = New System.Drawing.Size(277, 21)
        Me.cmbSelectPurpose.TabIndex = 3
        '
        'DialogPrintTargetGroups
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(418, 116)
        Me.Controls.Add(Me.lblSelectPurpose)
        Me.Controls.Add(Me.cmbSelectPurpose)
        Me.Controls.Add(Me.lblSelectTargetGroup)
        Me.Controls.Add(Me.cmbSelectTargetGroup)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogPrintTargetGroups"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Target groups - printing options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cmbSelectTargetGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectTargetGroup As System.Windows.Forms.Label
    Friend WithEvents lblSelectPurpose As System.Windows.Forms.Label
    Friend WithEvents cmbSelectPurpose As System.Windows.Forms.ComboBox
End Class
