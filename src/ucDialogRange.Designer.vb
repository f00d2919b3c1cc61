<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDialogRange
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lblMinValue = New System.Windows.Forms.Label
        Me.lblMinValueDescription = New System.Windows.Forms.Label
        Me.cmbOpMin = New System.Windows.Forms.ComboBox
        Me.cmbOpMax = New System.Windows.Forms.ComboBox
        Me.lblMaxValueDescription = New System.Windows.Forms.Label
        Me.lblMaxValue = New System.Windows.Forms.Label
        Me.tbMinValue = New BrareDex.LogFramer.NumericTextBox
        Me.tbMaxValue = New BrareDex.LogFramer.NumericTextBox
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 207)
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
        'lblMinValue
        '
        Me.lblMinValue.AutoSize = True
        Me.lblMinValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinValue.Location = New System.Drawing.Point(12, 9)
        Me.lblMinValue.Name = "lblMinValue"
        Me.lblMinValue.Size = New System.Drawing.Size(90, 13)
        Me.lblMinValue.TabIndex = 1
        Me.lblMinValue.Text = "Minimum value"
        '
        'lblMinValueDescription
        '
        Me.lblMinValueDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMinValueDescription.Location = New System.Drawing.Point(32, 22)
        Me.lblMinValueDescription.Name = "lblMinValueDescription"
        Me.lblMinValueDescription.Size = New System.Drawing.Size(391, 31)
        Me.lblMinValueDescription.TabIndex = 2
        Me.lblMinValueDescription.Text = "The response value has to be larger than (or larger than or equal to) this value." & _
            " Leave empty if you do not want to set a minimum value"
        '
        'cmbOpMin
        '
        Me.cmbOpMin.FormattingEnabled = True
        Me.cmbOpMin.Location = New System.Drawing.Point(35, 56)
        Me.cmbOpMin.Name = "cmbOpMin"
        Me.cmbOpMin.Size = New System.Drawing.Size(67, 21)
        Me.cmbOpMin.TabIndex = 3
        '
        'cmbOpMax
        '
        Me.cmbOpMax.FormattingEnabled = True
        Me.cmbOpMax.Location = New System.Drawing.Point(35, 147)
        Me.cmbOpMax.Name = "cmbOpMax"
        Me.cmbOpMax.Size = New System.Drawing.Size(67, 21)
        Me.cmbOpMax.TabIndex = 7
        '
        'lblMaxValueDescription
        '
        Me.lblMaxValueDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMaxValueDescription.Location = New System.Drawing.Point(32, 113)
        Me.lblMaxValueDescription.Name = "lblMaxValueDescription"
        Me.lblMaxValueDescription.Size = New System.Drawing.Size(391, 31)
        Me.lblMaxValueDescription.TabIndex = 6
        Me.lblMaxValueDescription.Text = "The response value has to be smaller than (or smaller than or equal to) this valu" & _
            "e. Leave empty if you do not want to set a maximum value"
        '
        'lblMaxValue
        '
        Me.lblMaxValue.AutoSize = True
        Me.lblMaxValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxValue.Location = New System.Drawing.Point(12, 100)
        Me.lblMaxValue.Name = "lblMaxValue"
        Me.lblMaxValue.Size = New System.Drawing.Size(93, 13)
        Me.lblMaxValue.TabIndex = 5
        Me.lblMaxValue.Text = "Maximum value"
        '
        'tbMinValue
        '
        Me.tbMinValue.AllowSpace = False
        Me.tbMinValue.IsPercentage = False
        Me.tbMinValue.Location = New System.Drawing.Point(108, 56)
        Me.tbMinValue.Name = "tbMinValue"
        Me.tbMinValue.NrDecimals = 0
        Me.tbMinValue.Size = New System.Drawing.Size(142, 20)
        Me.tbMinValue.TabIndex = 9
        Me.tbMinValue.Unit = Nothing
        Me.tbMinValue.Value = 0
        '
        'tbMaxValue
        '
        Me.tbMaxValue.AllowSpace = False
        Me.tbMaxValue.IsPercentage = False
        Me.tbMaxValue.Location = New System.Drawing.Point(108, 147)
        Me.tbMaxValue.Name = "tbMaxValue"
        Me.tbMaxValue.NrDecimals = 0
        Me.tbMaxValue.Size = New System.Drawing.Size(142, 20)
        Me.tbMaxValue.TabIndex = 10
        Me.tbMaxValue.Unit = Nothing
        Me.tbMaxValue.Value = 0
        '
        'ucDialogRange
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 248)
        Me.Controls.Add(Me.tbMaxValue)
        Me.Controls.Add(Me.tbMinValue)
        Me.Controls.Add(Me.cmbOpMax)
        Me.Controls.Add(Me.lblMaxValueDescription)
        Me.Controls.Add(Me.lblMaxValue)
        Me.Controls.Add(Me.cmbOpMin)
        Me.Controls.Add(Me.lblMinValueDescription)
        Me.Controls.Add(Me.lblMinValue)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ucDialogRange"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Range"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblMinValue As System.Windows.Forms.Label
    Friend WithEvents lblMinValueDescription As System.Windows.Forms.Label
    Friend WithEvents cmbOpMin As System.Windows.Forms.ComboBox
    Friend WithEvents cmbOpMax As System.Windows.Forms.ComboBox
    Friend WithEvents lblMaxValueDescription As System.Windows.Forms.Label
    Friend WithEvents lblMaxValue As System.Windows.Forms.Label
    Friend WithEvents tbMinValue As BrareDex.LogFramer.NumericTextBox
    Friend WithEvents tbMaxValue As BrareDex.LogFramer.NumericTextBox
End Class
