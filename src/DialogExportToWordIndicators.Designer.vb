<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogExportToWordIndicators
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
        Me.cmbPrintLevel = New System.Windows.Forms.ComboBox
        Me.lblPrintLevel = New System.Windows.Forms.Label
        Me.chkPrintPurpose = New System.Windows.Forms.CheckBox
        Me.chkPrintOutput = New System.Windows.Forms.CheckBox
        Me.chkPrintResponse = New System.Windows.Forms.CheckBox
        Me.chkPrintRange = New System.Windows.Forms.CheckBox
        Me.chkPrintTarget = New System.Windows.Forms.CheckBox
        Me.lblOptions = New System.Windows.Forms.Label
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(207, 162)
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
        'cmbPrintLevel
        '
        Me.cmbPrintLevel.FormattingEnabled = True
        Me.cmbPrintLevel.Location = New System.Drawing.Point(118, 12)
        Me.cmbPrintLevel.Name = "cmbPrintLevel"
        Me.cmbPrintLevel.Size = New System.Drawing.Size(235, 21)
        Me.cmbPrintLevel.TabIndex = 1
        '
        'lblPrintLevel
        '
        Me.lblPrintLevel.AutoSize = True
        Me.lblPrintLevel.Location = New System.Drawing.Point(12, 15)
        Me.lblPrintLevel.Name = "lblPrintLevel"
        Me.lblPrintLevel.Size = New System.Drawing.Size(100, 13)
        Me.lblPrintLevel.TabIndex = 2
        Me.lblPrintLevel.Text = "Export indicators of:"
        '
        'chkPrintPurpose
        '
        Me.chkPrintPurpose.AutoSize = True
        Me.chkPrintPurpose.Location = New System.Drawing.Point(118, 39)
        Me.chkPrintPurpose.Name = "chkPrintPurpose"
        Me.chkPrintPurpose.Size = New System.Drawing.Size(70, 17)
        Me.chkPrintPurpose.TabIndex = 3
        Me.chkPrintPurpose.Text = "Purposes"
        Me.chkPrintPurpose.UseVisualStyleBackColor = True
        '
        'chkPrintOutput
        '
        Me.chkPrintOutput.AutoSize = True
        Me.chkPrintOutput.Location = New System.Drawing.Point(118, 62)
        Me.chkPrintOutput.Name = "chkPrintOutput"
        Me.chkPrintOutput.Size = New System.Drawing.Size(63, 17)
        Me.chkPrintOutput.TabIndex = 4
        Me.chkPrintOutput.Text = "Outputs"
        Me.chkPrintOutput.UseVisualStyleBackColor = True
        '
        'chkPrintResponse
        '
        Me.chkPrintResponse.AutoSize = True
        Me.chkPrintResponse.Location = New System.Drawing.Point(118, 85)
        Me.chkPrintResponse.Name = "chkPrintResponse"
        Me.chkPrintResponse.Size = New System.Drawing.Size(79, 17)
        Me.chkPrintResponse.TabIndex = 5
        Me.chkPrintResponse.Text = "Responses"
        Me.chkPrintResponse.UseVisualStyleBackColor = True
        '
        'chkPrintRange
        '
        Me.chkPrintRange.AutoSize = True
        Me.chkPrintRange.Location = New System.Drawing.Point(118, 108)
        Me.chkPrintRange.Name = "chkPrintRange"
        Me.chkPrintRange.Size = New System.Drawing.Size(88, 17)
        Me.chkPrintRange.TabIndex = 6
        Me.chkPrintRange.Text = "Value ranges"
        Me.chkPrintRange.UseVisualStyleBackColor = True
        '
        'chkPrintTarget
        '
        Me.chkPrintTarget.AutoSize = True
        Me.chkPrintTarget.Location = New System.Drawing.Point(118, 131)
        Me.chkPrintTarget.Name = "chkPrintTarget"
        Me.chkPrintTarget.Size = New System.Drawing.Size(102, 17)
        Me.chkPrintTarget.TabIndex = 7
        Me.chkPrintTarget.Text = "Targets"
        Me.chkPrintTarget.UseVisualStyleBackColor = True
        '
        'lblOptions
        '
        Me.lblOptions.AutoSize = True
        Me.lblOptions.Location = New System.Drawing.Point(12, 40)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(45, 13)
        Me.lblOptions.TabIndex = 8
        Me.lblOptions.Text = "Include:"
        '
        'DialogExportToWordIndicators
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(365, 203)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.chkPrintTarget)
        Me.Controls.Add(Me.chkPrintRange)
        Me.Controls.Add(Me.chkPrintResponse)
        Me.Controls.Add(Me.chkPrintOutput)
        Me.Controls.Add(Me.chkPrintPurpose)
        Me.Controls.Add(Me.lblPrintLevel)
        Me.Controls.Add(Me.cmbPrintLevel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogExportToWordIndicators"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export list of indicators to a new MS Word document"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cmbPrintLevel As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrintLevel As System.Windows.Forms.Label
    Friend WithEvents chkPrintPurpose As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintOutput As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintResponse As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintRange As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintTarget As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptions As System.Windows.Forms.Label

End Class
