<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogKeyMoment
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
        Me.lblOutput = New System.Windows.Forms.Label()
        Me.tbOutput = New BrareDex.LogFramer.TextBoxLF()
        Me.tbDescription = New BrareDex.LogFramer.TextBoxLF()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.dtpKeyMoment = New System.Windows.Forms.DateTimePicker()
        Me.cmbReferenceMoment = New BrareDex.LogFramer.ComboBoxSelectValue()
        Me.cmbPeriodDirection = New BrareDex.LogFramer.ComboBoxSelectIndex()
        Me.cmbPeriodUnit = New BrareDex.LogFramer.ComboBoxSelectIndex()
        Me.ntbPeriod = New BrareDex.LogFramer.SimpleNumericTextBox()
        Me.rbtnReferenceDate = New System.Windows.Forms.RadioButton()
        Me.rbtnExactDate = New System.Windows.Forms.RadioButton()
        Me.lblKeyMoment = New System.Windows.Forms.Label()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(606, 135)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 9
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
        'lblOutput
        '
        Me.lblOutput.AutoSize = True
        Me.lblOutput.Location = New System.Drawing.Point(12, 15)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(42, 13)
        Me.lblOutput.TabIndex = 10
        Me.lblOutput.Text = "Output:"
        '
        'tbOutput
        '
        Me.tbOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOutput.Location = New System.Drawing.Point(81, 12)
        Me.tbOutput.Name = "tbOutput"
        Me.tbOutput.ReadOnly = True
        Me.tbOutput.Size = New System.Drawing.Size(668, 20)
        Me.tbOutput.TabIndex = 0
        Me.tbOutput.TabStop = False
        '
        'tbDescription
        '
        Me.tbDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDescription.Location = New System.Drawing.Point(81, 38)
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(668, 20)
        Me.tbDescription.TabIndex = 1
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(12, 41)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(63, 13)
        Me.lblDescription.TabIndex = 11
        Me.lblDescription.Text = "Description:"
        '
        'dtpKeyMoment
        '
        Me.dtpKeyMoment.Location = New System.Drawing.Point(197, 91)
        Me.dtpKeyMoment.Name = "dtpKeyMoment"
        Me.dtpKeyMoment.Size = New System.Drawing.Size(208, 20)
        Me.dtpKeyMoment.TabIndex = 8
        '
        'cmbReferenceMoment
        '
        Me.cmbReferenceMoment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbReferenceMoment.FormattingEnabled = True
        Me.cmbReferenceMoment.Location = New System.Drawing.Point(411, 64)
        Me.cmbReferenceMoment.Name = "cmbReferenceMoment"
        Me.cmbReferenceMoment.Size = New System.Drawing.Size(338, 21)
        Me.cmbReferenceMoment.TabIndex = 6
        '
        'cmbPeriodDirection
        '
        Me.cmbPeriodDirection.FormattingEnabled = True
        Me.cmbPeriodDirection.Location = New System.Drawing.Point(284, 64)
        Me.cmbPeriodDirection.Name = "cmbPeriodDirection"
        Me.cmbPeriodDirection.Size = New System.Drawing.Size(121, 21)
        Me.cmbPeriodDirection.TabIndex = 5
        '
        'cmbPeriodUnit
        '
        Me.cmbPeriodUnit.FormattingEnabled = True
        Me.cmbPeriodUnit.Location = New System.Drawing.Point(157, 64)
        Me.cmbPeriodUnit.Name = "cmbPeriodUnit"
        Me.cmbPeriodUnit.Size = New System.Drawing.Size(121, 21)
        Me.cmbPeriodUnit.TabIndex = 4
        '
        'ntbPeriod
        '
        Me.ntbPeriod.AllowSpace = True
        Me.ntbPeriod.IsCurrency = False
        Me.ntbPeriod.IsPercentage = False
        Me.ntbPeriod.Location = New System.Drawing.Point(101, 64)
        Me.ntbPeriod.Name = "ntbPeriod"
        Me.ntbPeriod.Size = New System.Drawing.Size(50, 20)
        Me.ntbPeriod.TabIndex = 3
        '
        'rbtnReferenceDate
        '
        Me.rbtnReferenceDate.AutoSize = True
        Me.rbtnReferenceDate.Checked = True
        Me.rbtnReferenceDate.Location = New System.Drawing.Point(81, 67)
        Me.rbtnReferenceDate.Name = "rbtnReferenceDate"
        Me.rbtnReferenceDate.Size = New System.Drawing.Size(14, 13)
        Me.rbtnReferenceDate.TabIndex = 2
        Me.rbtnReferenceDate.TabStop = True
        Me.rbtnReferenceDate.UseVisualStyleBackColor = True
        '
        'rbtnExactDate
        '
        Me.rbtnExactDate.AutoSize = True
        Me.rbtnExactDate.Checked = True
        Me.rbtnExactDate.Location = New System.Drawing.Point(81, 91)
        Me.rbtnExactDate.Name = "rbtnExactDate"
        Me.rbtnExactDate.Size = New System.Drawing.Size(110, 17)
        Me.rbtnExactDate.TabIndex = 7
        Me.rbtnExactDate.TabStop = True
        Me.rbtnExactDate.Text = "At this exact date:"
        Me.rbtnExactDate.UseVisualStyleBackColor = True
        '
        'lblKeyMoment
        '
        Me.lblKeyMoment.AutoSize = True
        Me.lblKeyMoment.Location = New System.Drawing.Point(12, 67)
        Me.lblKeyMoment.Name = "lblKeyMoment"
        Me.lblKeyMoment.Size = New System.Drawing.Size(33, 13)
        Me.lblKeyMoment.TabIndex = 12
        Me.lblKeyMoment.Text = "Date:"
        '
        'DialogKeyMoment
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(764, 176)
        Me.Controls.Add(Me.dtpKeyMoment)
        Me.Controls.Add(Me.cmbReferenceMoment)
        Me.Controls.Add(Me.cmbPeriodDirection)
        Me.Controls.Add(Me.cmbPeriodUnit)
        Me.Controls.Add(Me.ntbPeriod)
        Me.Controls.Add(Me.rbtnReferenceDate)
        Me.Controls.Add(Me.rbtnExactDate)
        Me.Controls.Add(Me.lblKeyMoment)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.tbOutput)
        Me.Controls.Add(Me.lblOutput)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogKeyMoment"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Key moment"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents tbOutput As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents tbDescription As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents dtpKeyMoment As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmbReferenceMoment As BrareDex.LogFramer.ComboBoxSelectValue
    Friend WithEvents cmbPeriodDirection As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents cmbPeriodUnit As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents ntbPeriod As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents rbtnReferenceDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnExactDate As System.Windows.Forms.RadioButton
    Friend WithEvents lblKeyMoment As System.Windows.Forms.Label
End Class
