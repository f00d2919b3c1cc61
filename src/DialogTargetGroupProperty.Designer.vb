<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogTargetGroupProperty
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
        Me.lblPropertyName = New System.Windows.Forms.Label()
        Me.tbPropertyName = New BrareDex.LogFramer.TextBoxLF()
        Me.lblPropertyType = New System.Windows.Forms.Label()
        Me.cmbPropertyType = New BrareDex.LogFramer.ComboBoxSelectIndex()
        Me.lblNrDecimals = New System.Windows.Forms.Label()
        Me.ntbNrDecimals = New BrareDex.LogFramer.SimpleNumericTextBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.tbUnit = New BrareDex.LogFramer.TextBoxLF()
        Me.lblPropertyValues = New System.Windows.Forms.Label()
        Me.tbPropertyValues = New System.Windows.Forms.TextBox()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(266, 262)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 10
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
        'lblPropertyName
        '
        Me.lblPropertyName.AutoSize = True
        Me.lblPropertyName.Location = New System.Drawing.Point(12, 15)
        Me.lblPropertyName.Name = "lblPropertyName"
        Me.lblPropertyName.Size = New System.Drawing.Size(38, 13)
        Me.lblPropertyName.TabIndex = 0
        Me.lblPropertyName.Text = "Name:"
        '
        'tbPropertyName
        '
        Me.tbPropertyName.Location = New System.Drawing.Point(112, 12)
        Me.tbPropertyName.Name = "tbPropertyName"
        Me.tbPropertyName.Size = New System.Drawing.Size(300, 20)
        Me.tbPropertyName.TabIndex = 1
        '
        'lblPropertyType
        '
        Me.lblPropertyType.AutoSize = True
        Me.lblPropertyType.Location = New System.Drawing.Point(12, 41)
        Me.lblPropertyType.Name = "lblPropertyType"
        Me.lblPropertyType.Size = New System.Drawing.Size(71, 13)
        Me.lblPropertyType.TabIndex = 2
        Me.lblPropertyType.Text = "Type of value:"
        '
        'cmbPropertyType
        '
        Me.cmbPropertyType.FormattingEnabled = True
        Me.cmbPropertyType.Location = New System.Drawing.Point(112, 38)
        Me.cmbPropertyType.Name = "cmbPropertyType"
        Me.cmbPropertyType.Size = New System.Drawing.Size(300, 21)
        Me.cmbPropertyType.TabIndex = 3
        '
        'lblNrDecimals
        '
        Me.lblNrDecimals.AutoSize = True
        Me.lblNrDecimals.Location = New System.Drawing.Point(12, 68)
        Me.lblNrDecimals.Name = "lblNrDecimals"
        Me.lblNrDecimals.Size = New System.Drawing.Size(53, 13)
        Me.lblNrDecimals.TabIndex = 4
        Me.lblNrDecimals.Text = "Decimals:"
        '
        'ntbNrDecimals
        '
        Me.ntbNrDecimals.Location = New System.Drawing.Point(112, 65)
        Me.ntbNrDecimals.Name = "ntbNrDecimals"
        Me.ntbNrDecimals.Size = New System.Drawing.Size(60, 20)
        Me.ntbNrDecimals.TabIndex = 5
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(12, 94)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(29, 13)
        Me.lblUnit.TabIndex = 6
        Me.lblUnit.Text = "Unit:"
        '
        'tbUnit
        '
        Me.tbUnit.Location = New System.Drawing.Point(112, 91)
        Me.tbUnit.Name = "tbUnit"
        Me.tbUnit.Size = New System.Drawing.Size(150, 20)
        Me.tbUnit.TabIndex = 7
        '
        'lblPropertyValues
        '
        Me.lblPropertyValues.AutoSize = True
        Me.lblPropertyValues.Location = New System.Drawing.Point(12, 120)
        Me.lblPropertyValues.Name = "lblPropertyValues"
        Me.lblPropertyValues.Size = New System.Drawing.Size(94, 13)
        Me.lblPropertyValues.TabIndex = 8
        Me.lblPropertyValues.Text = "Values (one a line):"
        '
        'tbPropertyValues
        '
        Me.tbPropertyValues.AcceptsReturn = True
        Me.tbPropertyValues.Location = New System.Drawing.Point(112, 117)
        Me.tbPropertyValues.Multiline = True
        Me.tbPropertyValues.Name = "tbPropertyValues"
        Me.tbPropertyValues.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbPropertyValues.Size = New System.Drawing.Size(300, 135)
        Me.tbPropertyValues.TabIndex = 9
        '
        'DialogTargetGroupProperty
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(424, 303)
        Me.Controls.Add(Me.tbPropertyValues)
        Me.Controls.Add(Me.lblPropertyValues)
        Me.Controls.Add(Me.tbUnit)
        Me.Controls.Add(Me.lblUnit)
        Me.Controls.Add(Me.ntbNrDecimals)
        Me.Controls.Add(Me.lblNrDecimals)
        Me.Controls.Add(Me.cmbPropertyType)
        Me.Controls.Add(Me.lblPropertyType)
        Me.Controls.Add(Me.tbPropertyName)
        Me.Controls.Add(Me.lblPropertyName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogTargetGroupProperty"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Property of the target group"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblPropertyName As System.Windows.Forms.Label
    Friend WithEvents tbPropertyName As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblPropertyType As System.Windows.Forms.Label
    Friend WithEvents cmbPropertyType As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblNrDecimals As System.Windows.Forms.Label
    Friend WithEvents ntbNrDecimals As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents tbUnit As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblPropertyValues As System.Windows.Forms.Label
    Friend WithEvents tbPropertyValues As System.Windows.Forms.TextBox
End Class
