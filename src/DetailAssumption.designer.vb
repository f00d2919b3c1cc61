<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailAssumption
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
        Me.lblAssumption = New System.Windows.Forms.Label
        Me.tbAssumption = New BrareDex.LogFramer.TextBoxLF
        Me.TableLayoutPanelAssumptions = New System.Windows.Forms.TableLayoutPanel
        Me.gbResponse = New System.Windows.Forms.GroupBox
        Me.cmbRiskOwner = New BrareDex.LogFramer.ComboBoxText
        Me.lblRiskOwner = New System.Windows.Forms.Label
        Me.tbResponseStrategy = New BrareDex.LogFramer.TextBoxLF
        Me.cmbRiskResponse = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.lblResponseStrategy = New System.Windows.Forms.Label
        Me.lblRiskResponse = New System.Windows.Forms.Label
        Me.gbAssessment = New System.Windows.Forms.GroupBox
        Me.tbRiskLevel = New BrareDex.LogFramer.TextBoxLF
        Me.lblRiskImpact = New System.Windows.Forms.Label
        Me.cmbRiskImpact = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.lblLikelihood = New System.Windows.Forms.Label
        Me.lblRiskCategory = New System.Windows.Forms.Label
        Me.cmbRiskCategory = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.lblRiskLevel = New System.Windows.Forms.Label
        Me.cmbLikelihood = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.TableLayoutPanelAssumptions.SuspendLayout()
        Me.gbResponse.SuspendLayout()
        Me.gbAssessment.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAssumption
        '
        Me.lblAssumption.AutoSize = True
        Me.lblAssumption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssumption.Location = New System.Drawing.Point(8, 5)
        Me.lblAssumption.Name = "lblAssumption"
        Me.lblAssumption.Size = New System.Drawing.Size(75, 13)
        Me.lblAssumption.TabIndex = 0
        Me.lblAssumption.Text = "Assumption:"
        '
        'tbAssumption
        '
        Me.tbAssumption.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAssumption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbAssumption.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAssumption.ForeColor = System.Drawing.Color.Blue
        Me.tbAssumption.Location = New System.Drawing.Point(89, 3)
        Me.tbAssumption.Name = "tbAssumption"
        Me.tbAssumption.ReadOnly = True
        Me.tbAssumption.Size = New System.Drawing.Size(767, 16)
        Me.tbAssumption.TabIndex = 1
        '
        'TableLayoutPanelAssumptions
        '
        Me.TableLayoutPanelAssumptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelAssumptions.ColumnCount = 2
        Me.TableLayoutPanelAssumptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelAssumptions.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelAssumptions.Controls.Add(Me.gbResponse, 0, 0)
        Me.TableLayoutPanelAssumptions.Controls.Add(Me.gbAssessment, 0, 0)
        Me.TableLayoutPanelAssumptions.Location = New System.Drawing.Point(11, 25)
        Me.TableLayoutPanelAssumptions.Name = "TableLayoutPanelAssumptions"
        Me.TableLayoutPanelAssumptions.RowCount = 1
        Me.TableLayoutPanelAssumptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAssumptions.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelAssumptions.Size = New System.Drawing.Size(845, 214)
        Me.TableLayoutPanelAssumptions.TabIndex = 2
        '
        'gbResponse
        '
        Me.gbResponse.Controls.Add(Me.cmbRiskOwner)
        Me.gbResponse.Controls.Add(Me.lblRiskOwner)
        Me.gbResponse.Controls.Add(Me.tbResponseStrategy)
        Me.gbResponse.Controls.Add(Me.cmbRiskResponse)
        Me.gbResponse.Controls.Add(Me.lblResponseStrategy)
        Me.gbResponse.Controls.Add(Me.lblRiskResponse)
        Me.gbResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbResponse.Location = New System.Drawing.Point(425, 3)
        Me.gbResponse.Name = "gbResponse"
        Me.gbResponse.Size = New System.Drawing.Size(417, 208)
        Me.gbResponse.TabIndex = 1
        Me.gbResponse.TabStop = False
        Me.gbResponse.Text = "Response"
        '
        'cmbRiskOwner
        '
        Me.cmbRiskOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRiskOwner.FormattingEnabled = True
        Me.cmbRiskOwner.Location = New System.Drawing.Point(109, 131)
        Me.cmbRiskOwner.Name = "cmbRiskOwner"
        Me.cmbRiskOwner.Size = New System.Drawing.Size(302, 21)
        Me.cmbRiskOwner.TabIndex = 5
        '
        'lblRiskOwner
        '
        Me.lblRiskOwner.AutoSize = True
        Me.lblRiskOwner.Location = New System.Drawing.Point(6, 134)
        Me.lblRiskOwner.Name = "lblRiskOwner"
        Me.lblRiskOwner.Size = New System.Drawing.Size(41, 13)
        Me.lblRiskOwner.TabIndex = 4
        Me.lblRiskOwner.Text = "Owner:"
        '
        'tbResponseStrategy
        '
        Me.tbResponseStrategy.AcceptsReturn = True
        Me.tbResponseStrategy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbResponseStrategy.Location = New System.Drawing.Point(109, 45)
        Me.tbResponseStrategy.Multiline = True
        Me.tbResponseStrategy.Name = "tbResponseStrategy"
        Me.tbResponseStrategy.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbResponseStrategy.Size = New System.Drawing.Size(302, 80)
        Me.tbResponseStrategy.TabIndex = 3
        '
        'cmbRiskResponse
        '
        Me.cmbRiskResponse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRiskResponse.FormattingEnabled = True
        Me.cmbRiskResponse.Location = New System.Drawing.Point(109, 18)
        Me.cmbRiskResponse.Name = "cmbRiskResponse"
        Me.cmbRiskResponse.Size = New System.Drawing.Size(302, 21)
        Me.cmbRiskResponse.TabIndex = 1
        '
        'lblResponseStrategy
        '
        Me.lblResponseStrategy.AutoSize = True
        Me.lblResponseStrategy.Location = New System.Drawing.Point(6, 48)
        Me.lblResponseStrategy.Name = "lblResponseStrategy"
        Me.lblResponseStrategy.Size = New System.Drawing.Size(98, 13)
        Me.lblResponseStrategy.TabIndex = 2
        Me.lblResponseStrategy.Text = "Response strategy:"
        '
        'lblRiskResponse
        '
        Me.lblRiskResponse.AutoSize = True
        Me.lblRiskResponse.Location = New System.Drawing.Point(6, 21)
        Me.lblRiskResponse.Name = "lblRiskResponse"
        Me.lblRiskResponse.Size = New System.Drawing.Size(58, 13)
        Me.lblRiskResponse.TabIndex = 0
        Me.lblRiskResponse.Text = "Response:"
        '
        'gbAssessment
        '
        Me.gbAssessment.Controls.Add(Me.tbRiskLevel)
        Me.gbAssessment.Controls.Add(Me.lblRiskImpact)
        Me.gbAssessment.Controls.Add(Me.cmbRiskImpact)
        Me.gbAssessment.Controls.Add(Me.lblLikelihood)
        Me.gbAssessment.Controls.Add(Me.lblRiskCategory)
        Me.gbAssessment.Controls.Add(Me.cmbRiskCategory)
        Me.gbAssessment.Controls.Add(Me.lblRiskLevel)
        Me.gbAssessment.Controls.Add(Me.cmbLikelihood)
        Me.gbAssessment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbAssessment.Location = New System.Drawing.Point(3, 3)
        Me.gbAssessment.Name = "gbAssessment"
        Me.gbAssessment.Size = New System.Drawing.Size(416, 208)
        Me.gbAssessment.TabIndex = 0
        Me.gbAssessment.TabStop = False
        Me.gbAssessment.Text = "Risk assessment"
        '
        'tbRiskLevel
        '
        Me.tbRiskLevel.Location = New System.Drawing.Point(109, 99)
        Me.tbRiskLevel.Name = "tbRiskLevel"
        Me.tbRiskLevel.ReadOnly = True
        Me.tbRiskLevel.Size = New System.Drawing.Size(100, 20)
        Me.tbRiskLevel.TabIndex = 7
        '
        'lblRiskImpact
        '
        Me.lblRiskImpact.AutoSize = True
        Me.lblRiskImpact.Location = New System.Drawing.Point(6, 75)
        Me.lblRiskImpact.Name = "lblRiskImpact"
        Me.lblRiskImpact.Size = New System.Drawing.Size(85, 13)
        Me.lblRiskImpact.TabIndex = 4
        Me.lblRiskImpact.Text = "Potential impact:"
        '
        'cmbRiskImpact
        '
        Me.cmbRiskImpact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRiskImpact.FormattingEnabled = True
        Me.cmbRiskImpact.Location = New System.Drawing.Point(109, 72)
        Me.cmbRiskImpact.Name = "cmbRiskImpact"
        Me.cmbRiskImpact.Size = New System.Drawing.Size(301, 21)
        Me.cmbRiskImpact.TabIndex = 5
        '
        'lblLikelihood
        '
        Me.lblLikelihood.AutoSize = True
        Me.lblLikelihood.Location = New System.Drawing.Point(6, 48)
        Me.lblLikelihood.Name = "lblLikelihood"
        Me.lblLikelihood.Size = New System.Drawing.Size(58, 13)
        Me.lblLikelihood.TabIndex = 2
        Me.lblLikelihood.Text = "Likelihood:"
        '
        'lblRiskCategory
        '
        Me.lblRiskCategory.AutoSize = True
        Me.lblRiskCategory.Location = New System.Drawing.Point(6, 21)
        Me.lblRiskCategory.Name = "lblRiskCategory"
        Me.lblRiskCategory.Size = New System.Drawing.Size(75, 13)
        Me.lblRiskCategory.TabIndex = 0
        Me.lblRiskCategory.Text = "Risk category:"
        '
        'cmbRiskCategory
        '
        Me.cmbRiskCategory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRiskCategory.FormattingEnabled = True
        Me.cmbRiskCategory.Location = New System.Drawing.Point(109, 18)
        Me.cmbRiskCategory.Name = "cmbRiskCategory"
        Me.cmbRiskCategory.Size = New System.Drawing.Size(301, 21)
        Me.cmbRiskCategory.TabIndex = 1
        '
        'lblRiskLevel
        '
        Me.lblRiskLevel.AutoSize = True
        Me.lblRiskLevel.Location = New System.Drawing.Point(6, 102)
        Me.lblRiskLevel.Name = "lblRiskLevel"
        Me.lblRiskLevel.Size = New System.Drawing.Size(56, 13)
        Me.lblRiskLevel.TabIndex = 6
        Me.lblRiskLevel.Text = "Risk level:"
        '
        'cmbLikelihood
        '
        Me.cmbLikelihood.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLikelihood.FormattingEnabled = True
        Me.cmbLikelihood.Location = New System.Drawing.Point(109, 45)
        Me.cmbLikelihood.Name = "cmbLikelihood"
        Me.cmbLikelihood.Size = New System.Drawing.Size(301, 21)
        Me.cmbLikelihood.TabIndex = 3
        '
        'DetailAssumption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TableLayoutPanelAssumptions)
        Me.Controls.Add(Me.tbAssumption)
        Me.Controls.Add(Me.lblAssumption)
        Me.Name = "DetailAssumption"
        Me.Size = New System.Drawing.Size(859, 242)
        Me.TableLayoutPanelAssumptions.ResumeLayout(False)
        Me.gbResponse.ResumeLayout(False)
        Me.gbResponse.PerformLayout()
        Me.gbAssessment.ResumeLayout(False)
        Me.gbAssessment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAssumption As System.Windows.Forms.Label
    Friend WithEvents tbAssumption As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents TableLayoutPanelAssumptions As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents gbResponse As System.Windows.Forms.GroupBox
    Friend WithEvents cmbRiskOwner As BrareDex.LogFramer.ComboBoxText
    Friend WithEvents lblRiskOwner As System.Windows.Forms.Label
    Friend WithEvents tbResponseStrategy As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents cmbRiskResponse As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblResponseStrategy As System.Windows.Forms.Label
    Friend WithEvents lblRiskResponse As System.Windows.Forms.Label
    Friend WithEvents gbAssessment As System.Windows.Forms.GroupBox
    Friend WithEvents tbRiskLevel As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblRiskImpact As System.Windows.Forms.Label
    Friend WithEvents cmbRiskImpact As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblLikelihood As System.Windows.Forms.Label
    Friend WithEvents lblRiskCategory As System.Windows.Forms.Label
    Friend WithEvents cmbRiskCategory As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblRiskLevel As System.Windows.Forms.Label
    Friend WithEvents cmbLikelihood As BrareDex.LogFramer.ComboBoxSelectIndex

End Class
