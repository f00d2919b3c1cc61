<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailVerificationSource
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
        Me.lblVerificationSource = New System.Windows.Forms.Label
        Me.tbVerificationSource = New BrareDex.LogFramer.TextBoxLF
        Me.lblCollectionMethod = New System.Windows.Forms.Label
        Me.tbCollectionMethod = New BrareDex.LogFramer.TextBoxLF
        Me.lblFrequency = New System.Windows.Forms.Label
        Me.tbFrequency = New BrareDex.LogFramer.TextBoxLF
        Me.lblResponsibility = New System.Windows.Forms.Label
        Me.tbResponsibility = New BrareDex.LogFramer.TextBoxLF
        Me.SuspendLayout()
        '
        'lblVerificationSource
        '
        Me.lblVerificationSource.AutoSize = True
        Me.lblVerificationSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerificationSource.Location = New System.Drawing.Point(8, 5)
        Me.lblVerificationSource.Name = "lblVerificationSource"
        Me.lblVerificationSource.Size = New System.Drawing.Size(125, 13)
        Me.lblVerificationSource.TabIndex = 0
        Me.lblVerificationSource.Text = "Source of verification:"
        '
        'tbVerificationSource
        '
        Me.tbVerificationSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbVerificationSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbVerificationSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbVerificationSource.ForeColor = System.Drawing.Color.Blue
        Me.tbVerificationSource.Location = New System.Drawing.Point(139, 3)
        Me.tbVerificationSource.Name = "tbVerificationSource"
        Me.tbVerificationSource.ReadOnly = True
        Me.tbVerificationSource.Size = New System.Drawing.Size(717, 16)
        Me.tbVerificationSource.TabIndex = 1
        '
        'lblCollectionMethod
        '
        Me.lblCollectionMethod.AutoSize = True
        Me.lblCollectionMethod.Location = New System.Drawing.Point(8, 33)
        Me.lblCollectionMethod.Name = "lblCollectionMethod"
        Me.lblCollectionMethod.Size = New System.Drawing.Size(95, 13)
        Me.lblCollectionMethod.TabIndex = 2
        Me.lblCollectionMethod.Text = "Collection method:"
        '
        'tbCollectionMethod
        '
        Me.tbCollectionMethod.AcceptsReturn = True
        Me.tbCollectionMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCollectionMethod.Location = New System.Drawing.Point(139, 30)
        Me.tbCollectionMethod.Multiline = True
        Me.tbCollectionMethod.Name = "tbCollectionMethod"
        Me.tbCollectionMethod.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbCollectionMethod.Size = New System.Drawing.Size(717, 80)
        Me.tbCollectionMethod.TabIndex = 3
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(8, 119)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(60, 13)
        Me.lblFrequency.TabIndex = 4
        Me.lblFrequency.Text = "Frequency:"
        '
        'tbFrequency
        '
        Me.tbFrequency.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbFrequency.Location = New System.Drawing.Point(139, 116)
        Me.tbFrequency.Name = "tbFrequency"
        Me.tbFrequency.Size = New System.Drawing.Size(717, 20)
        Me.tbFrequency.TabIndex = 5
        '
        'lblResponsibility
        '
        Me.lblResponsibility.AutoSize = True
        Me.lblResponsibility.Location = New System.Drawing.Point(8, 145)
        Me.lblResponsibility.Name = "lblResponsibility"
        Me.lblResponsibility.Size = New System.Drawing.Size(75, 13)
        Me.lblResponsibility.TabIndex = 6
        Me.lblResponsibility.Text = "Responsibility:"
        '
        'tbResponsibility
        '
        Me.tbResponsibility.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbResponsibility.Location = New System.Drawing.Point(139, 142)
        Me.tbResponsibility.Name = "tbResponsibility"
        Me.tbResponsibility.Size = New System.Drawing.Size(717, 20)
        Me.tbResponsibility.TabIndex = 7
        '
        'DetailVerificationSource
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.tbResponsibility)
        Me.Controls.Add(Me.lblResponsibility)
        Me.Controls.Add(Me.tbFrequency)
        Me.Controls.Add(Me.lblFrequency)
        Me.Controls.Add(Me.tbCollectionMethod)
        Me.Controls.Add(Me.lblCollectionMethod)
        Me.Controls.Add(Me.tbVerificationSource)
        Me.Controls.Add(Me.lblVerificationSource)
        Me.Name = "DetailVerificationSource"
        Me.Size = New System.Drawing.Size(859, 242)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVerificationSource As System.Windows.Forms.Label
    Friend WithEvents tbVerificationSource As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblCollectionMethod As System.Windows.Forms.Label
    Friend WithEvents tbCollectionMethod As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblFrequency As System.Windows.Forms.Label
    Friend WithEvents tbFrequency As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblResponsibility As System.Windows.Forms.Label
    Friend WithEvents tbResponsibility As BrareDex.LogFramer.TextBoxLF

End Class
