<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogPrintPlanning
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
        Me.cmbSelectOutput = New System.Windows.Forms.ComboBox()
        Me.lblSelectOutput = New System.Windows.Forms.Label()
        Me.lblSelectView = New System.Windows.Forms.Label()
        Me.cmbSelectView = New System.Windows.Forms.ComboBox()
        Me.dtbPeriodFrom = New BrareDex.LogFramer.DateTextBox()
        Me.lblPeriodFrom = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtbPeriodUntil = New BrareDex.LogFramer.DateTextBox()
        Me.chkShowLinks = New System.Windows.Forms.CheckBox()
        Me.lblShowElements = New System.Windows.Forms.Label()
        Me.cmbShowElements = New System.Windows.Forms.ComboBox()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(228, 170)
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
        'cmbSelectOutput
        '
        Me.cmbSelectOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSelectOutput.FormattingEnabled = True
        Me.cmbSelectOutput.Location = New System.Drawing.Point(91, 12)
        Me.cmbSelectOutput.Name = "cmbSelectOutput"
        Me.cmbSelectOutput.Size = New System.Drawing.Size(283, 21)
        Me.cmbSelectOutput.TabIndex = 1
        '
        'lblSelectOutput
        '
        Me.lblSelectOutput.AutoSize = True
        Me.lblSelectOutput.Location = New System.Drawing.Point(12, 15)
        Me.lblSelectOutput.Name = "lblSelectOutput"
        Me.lblSelectOutput.Size = New System.Drawing.Size(73, 13)
        Me.lblSelectOutput.TabIndex = 2
        Me.lblSelectOutput.Text = "Select output:"
        '
        'lblSelectView
        '
        Me.lblSelectView.AutoSize = True
        Me.lblSelectView.Location = New System.Drawing.Point(12, 69)
        Me.lblSelectView.Name = "lblSelectView"
        Me.lblSelectView.Size = New System.Drawing.Size(65, 13)
        Me.lblSelectView.TabIndex = 4
        Me.lblSelectView.Text = "Select view:"
        '
        'cmbSelectView
        '
        Me.cmbSelectView.FormattingEnabled = True
        Me.cmbSelectView.Location = New System.Drawing.Point(91, 66)
        Me.cmbSelectView.Name = "cmbSelectView"
        Me.cmbSelectView.Size = New System.Drawing.Size(121, 21)
        Me.cmbSelectView.TabIndex = 3
        '
        'dtbPeriodFrom
        '
        Me.dtbPeriodFrom.DateValue = New Date(CType(0, Long))
        Me.dtbPeriodFrom.ForeColor = System.Drawing.SystemColors.Window
        Me.dtbPeriodFrom.Location = New System.Drawing.Point(91, 93)
        Me.dtbPeriodFrom.Name = "dtbPeriodFrom"
        Me.dtbPeriodFrom.Size = New System.Drawing.Size(121, 20)
        Me.dtbPeriodFrom.TabIndex = 5
        Me.dtbPeriodFrom.Text = "1/01/0001"
        '
        'lblPeriodFrom
        '
        Me.lblPeriodFrom.AutoSize = True
        Me.lblPeriodFrom.Location = New System.Drawing.Point(12, 96)
        Me.lblPeriodFrom.Name = "lblPeriodFrom"
        Me.lblPeriodFrom.Size = New System.Drawing.Size(63, 13)
        Me.lblPeriodFrom.TabIndex = 6
        Me.lblPeriodFrom.Text = "Period from:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(218, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "until:"
        '
        'dtbPeriodUntil
        '
        Me.dtbPeriodUntil.DateValue = New Date(CType(0, Long))
        Me.dtbPeriodUntil.ForeColor = System.Drawing.SystemColors.Window
        Me.dtbPeriodUntil.Location = New System.Drawing.Point(253, 93)
        Me.dtbPeriodUntil.Name = "dtbPeriodUntil"
        Me.dtbPeriodUntil.Size = New System.Drawing.Size(121, 20)
        Me.dtbPeriodUntil.TabIndex = 7
        Me.dtbPeriodUntil.Text = "1/01/0001"
        '
        'chkShowLinks
        '
        Me.chkShowLinks.AutoSize = True
        Me.chkShowLinks.Location = New System.Drawing.Point(15, 129)
        Me.chkShowLinks.Name = "chkShowLinks"
        Me.chkShowLinks.Size = New System.Drawing.Size(165, 17)
        Me.chkShowLinks.TabIndex = 9
        Me.chkShowLinks.Text = "Show links between activities"
        Me.chkShowLinks.UseVisualStyleBackColor = True
        '
        'lblShowElements
        '
        Me.lblShowElements.AutoSize = True
        Me.lblShowElements.Location = New System.Drawing.Point(12, 42)
        Me.lblShowElements.Name = "lblShowElements"
        Me.lblShowElements.Size = New System.Drawing.Size(37, 13)
        Me.lblShowElements.TabIndex = 11
        Me.lblShowElements.Text = "Show:"
        '
        'cmbShowElements
        '
        Me.cmbShowElements.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbShowElements.FormattingEnabled = True
        Me.cmbShowElements.Location = New System.Drawing.Point(91, 39)
        Me.cmbShowElements.Name = "cmbShowElements"
        Me.cmbShowElements.Size = New System.Drawing.Size(283, 21)
        Me.cmbShowElements.TabIndex = 10
        '
        'DialogPrintPlanning
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(386, 211)
        Me.Controls.Add(Me.lblShowElements)
        Me.Controls.Add(Me.cmbShowElements)
        Me.Controls.Add(Me.chkShowLinks)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtbPeriodUntil)
        Me.Controls.Add(Me.lblPeriodFrom)
        Me.Controls.Add(Me.dtbPeriodFrom)
        Me.Controls.Add(Me.lblSelectView)
        Me.Controls.Add(Me.cmbSelectView)
        Me.Controls.Add(Me.lblSelectOutput)
        Me.Controls.Add(Me.cmbSelectOutput)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogPrintPlanning"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Planning - print options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cmbSelectOutput As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectOutput As System.Windows.Forms.Label
    Friend WithEvents lblSelectView As System.Windows.Forms.Label
    Friend WithEvents cmbSelectView As System.Windows.Forms.ComboBox
    Friend WithEvents dtbPeriodFrom As BrareDex.LogFramer.DateTextBox
    Friend WithEvents lblPeriodFrom As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtbPeriodUntil As BrareDex.LogFramer.DateTextBox
    Friend WithEvents chkShowLinks As System.Windows.Forms.CheckBox
    Friend WithEvents lblShowElements As System.Windows.Forms.Label
    Friend WithEvents cmbShowElements As System.Windows.Forms.ComboBox

End Class
