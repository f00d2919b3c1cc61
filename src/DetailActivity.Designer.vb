<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailActivity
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
        Me.TableLayoutPanelActivity = New System.Windows.Forms.TableLayoutPanel
        Me.gbPlanning = New System.Windows.Forms.GroupBox
        Me.gbOrganisation = New System.Windows.Forms.GroupBox
        Me.lblActivity = New System.Windows.Forms.Label
        Me.tbActivity = New BrareDex.LogFramer.TextBoxLF
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.ntbStartDate = New BrareDex.LogFramer.DateTimePickerLF
        Me.lblGuidReferenceMoment = New System.Windows.Forms.Label
        Me.cmbGuidReferenceMoment = New BrareDex.LogFramer.ComboBoxSelectValue
        Me.lblPeriod = New System.Windows.Forms.Label
        Me.ntbPeriod = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.cmbPeriodUnit = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.cmbPeriodDirection = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.lblDuration = New System.Windows.Forms.Label
        Me.ntbDuration = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.cmbDurationUnit = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.lblPreparation = New System.Windows.Forms.Label
        Me.ntbPreparation = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.cmbPreparationUnit = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.chkPreparationRepeat = New BrareDex.LogFramer.CheckBoxLF
        Me.lblFollowUp = New System.Windows.Forms.Label
        Me.ntbFollowUp = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.cmbFollowUpUnit = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.chkFollowUpRepeat = New BrareDex.LogFramer.CheckBoxLF
        Me.lblRepeat = New System.Windows.Forms.Label
        Me.ntbRepeat = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.cmbRepeatUnit = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.lblRepeatTimes = New System.Windows.Forms.Label
        Me.ntbRepeatTimes = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.lblOrganisation = New System.Windows.Forms.Label
        Me.cmbOrganisation = New BrareDex.LogFramer.ComboBoxText
        Me.lblLocation = New System.Windows.Forms.Label
        Me.cmbLocation = New BrareDex.LogFramer.ComboBoxText
        Me.lblType = New System.Windows.Forms.Label
        Me.ntbType = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.TableLayoutPanelActivity.SuspendLayout()
        Me.gbPlanning.SuspendLayout()
        Me.gbOrganisation.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanelActivity
        '
        Me.TableLayoutPanelActivity.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelActivity.ColumnCount = 2
        Me.TableLayoutPanelActivity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelActivity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelActivity.Controls.Add(Me.gbPlanning, 0, 0)
        Me.TableLayoutPanelActivity.Controls.Add(Me.gbOrganisation, 1, 0)
        Me.TableLayoutPanelActivity.Location = New System.Drawing.Point(11, 25)
        Me.TableLayoutPanelActivity.Name = "TableLayoutPanelActivity"
        Me.TableLayoutPanelActivity.RowCount = 1
        Me.TableLayoutPanelActivity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelActivity.Size = New System.Drawing.Size(845, 214)
        Me.TableLayoutPanelActivity.TabIndex = 2
        '
        'gbPlanning
        '
        Me.gbPlanning.Controls.Add(Me.lblStartDate)
        Me.gbPlanning.Controls.Add(Me.ntbStartDate)
        Me.gbPlanning.Controls.Add(Me.lblGuidReferenceMoment)
        Me.gbPlanning.Controls.Add(Me.cmbGuidReferenceMoment)
        Me.gbPlanning.Controls.Add(Me.lblPeriod)
        Me.gbPlanning.Controls.Add(Me.ntbPeriod)
        Me.gbPlanning.Controls.Add(Me.cmbPeriodUnit)
        Me.gbPlanning.Controls.Add(Me.cmbPeriodDirection)
        Me.gbPlanning.Controls.Add(Me.lblDuration)
        Me.gbPlanning.Controls.Add(Me.ntbDuration)
        Me.gbPlanning.Controls.Add(Me.cmbDurationUnit)
        Me.gbPlanning.Controls.Add(Me.lblPreparation)
        Me.gbPlanning.Controls.Add(Me.ntbPreparation)
        Me.gbPlanning.Controls.Add(Me.cmbPreparationUnit)
        Me.gbPlanning.Controls.Add(Me.chkPreparationRepeat)
        Me.gbPlanning.Controls.Add(Me.lblFollowUp)
        Me.gbPlanning.Controls.Add(Me.ntbFollowUp)
        Me.gbPlanning.Controls.Add(Me.cmbFollowUpUnit)
        Me.gbPlanning.Controls.Add(Me.chkFollowUpRepeat)
        Me.gbPlanning.Controls.Add(Me.lblRepeat)
        Me.gbPlanning.Controls.Add(Me.ntbRepeat)
        Me.gbPlanning.Controls.Add(Me.cmbRepeatUnit)
        Me.gbPlanning.Controls.Add(Me.lblRepeatTimes)
        Me.gbPlanning.Controls.Add(Me.ntbRepeatTimes)
        Me.gbPlanning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbPlanning.Location = New System.Drawing.Point(3, 3)
        Me.gbPlanning.Name = "gbPlanning"
        Me.gbPlanning.Size = New System.Drawing.Size(416, 208)
        Me.gbPlanning.TabIndex = 0
        Me.gbPlanning.TabStop = False
        Me.gbPlanning.Text = "Planning"
        '
        'gbOrganisation
        '
        Me.gbOrganisation.Controls.Add(Me.lblOrganisation)
        Me.gbOrganisation.Controls.Add(Me.cmbOrganisation)
        Me.gbOrganisation.Controls.Add(Me.lblLocation)
        Me.gbOrganisation.Controls.Add(Me.cmbLocation)
        Me.gbOrganisation.Controls.Add(Me.lblType)
        Me.gbOrganisation.Controls.Add(Me.ntbType)
        Me.gbOrganisation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbOrganisation.Location = New System.Drawing.Point(425, 3)
        Me.gbOrganisation.Name = "gbOrganisation"
        Me.gbOrganisation.Size = New System.Drawing.Size(417, 208)
        Me.gbOrganisation.TabIndex = 1
        Me.gbOrganisation.TabStop = False
        Me.gbOrganisation.Text = "Organisation"
        '
        'lblActivity
        '
        Me.lblActivity.AutoSize = True
        Me.lblActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivity.Location = New System.Drawing.Point(8, 5)
        Me.lblActivity.Name = "lblActivity"
        Me.lblActivity.Size = New System.Drawing.Size(55, 13)
        Me.lblActivity.TabIndex = 0
        Me.lblActivity.Text = "Activity:"
        '
        'tbActivity
        '
        Me.tbActivity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbActivity.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbActivity.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbActivity.ForeColor = System.Drawing.Color.Blue
        Me.tbActivity.Location = New System.Drawing.Point(89, 3)
        Me.tbActivity.Name = "tbActivity"
        Me.tbActivity.ReadOnly = True
        Me.tbActivity.Size = New System.Drawing.Size(767, 16)
        Me.tbActivity.TabIndex = 1
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(6, 21)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(56, 13)
        Me.lblStartDate.TabIndex = 0
        Me.lblStartDate.Text = "Start date:"
        '
        'ntbStartDate
        '
        Me.ntbStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.ntbStartDate.Location = New System.Drawing.Point(109, 18)
        Me.ntbStartDate.Name = "ntbStartDate"
        Me.ntbStartDate.Size = New System.Drawing.Size(120, 20)
        Me.ntbStartDate.TabIndex = 1
        '
        'lblGuidReferenceMoment
        '
        Me.lblGuidReferenceMoment.AutoSize = True
        Me.lblGuidReferenceMoment.Location = New System.Drawing.Point(6, 47)
        Me.lblGuidReferenceMoment.Name = "lblGuidReferenceMoment"
        Me.lblGuidReferenceMoment.Size = New System.Drawing.Size(86, 13)
        Me.lblGuidReferenceMoment.TabIndex = 2
        Me.lblGuidReferenceMoment.Text = "Or relative to:"
        '
        'cmbGuidReferenceMoment
        '
        Me.cmbGuidReferenceMoment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGuidReferenceMoment.FormattingEnabled = True
        Me.cmbGuidReferenceMoment.Location = New System.Drawing.Point(109, 44)
        Me.cmbGuidReferenceMoment.Name = "cmbGuidReferenceMoment"
        Me.cmbGuidReferenceMoment.Size = New System.Drawing.Size(301, 21)
        Me.cmbGuidReferenceMoment.TabIndex = 3
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Location = New System.Drawing.Point(6, 73)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(40, 13)
        Me.lblPeriod.TabIndex = 4
        Me.lblPeriod.Text = "Period:"
        '
        'ntbPeriod
        '
        Me.ntbPeriod.Location = New System.Drawing.Point(109, 70)
        Me.ntbPeriod.Name = "ntbPeriod"
        Me.ntbPeriod.Size = New System.Drawing.Size(40, 20)
        Me.ntbPeriod.TabIndex = 5
        '
        'cmbPeriodUnit
        '
        Me.cmbPeriodUnit.FormattingEnabled = True
        Me.cmbPeriodUnit.Location = New System.Drawing.Point(155, 70)
        Me.cmbPeriodUnit.Name = "cmbPeriodUnit"
        Me.cmbPeriodUnit.Size = New System.Drawing.Size(70, 21)
        Me.cmbPeriodUnit.TabIndex = 6
        '
        'cmbPeriodDirection
        '
        Me.cmbPeriodDirection.FormattingEnabled = True
        Me.cmbPeriodDirection.Location = New System.Drawing.Point(231, 70)
        Me.cmbPeriodDirection.Name = "cmbPeriodDirection"
        Me.cmbPeriodDirection.Size = New System.Drawing.Size(70, 21)
        Me.cmbPeriodDirection.TabIndex = 7
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(6, 99)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(50, 13)
        Me.lblDuration.TabIndex = 8
        Me.lblDuration.Text = "Duration:"
        '
        'ntbDuration
        '
        Me.ntbDuration.Location = New System.Drawing.Point(109, 96)
        Me.ntbDuration.Name = "ntbDuration"
        Me.ntbDuration.Size = New System.Drawing.Size(40, 20)
        Me.ntbDuration.TabIndex = 9
        '
        'cmbDurationUnit
        '
        Me.cmbDurationUnit.FormattingEnabled = True
        Me.cmbDurationUnit.Location = New System.Drawing.Point(155, 96)
        Me.cmbDurationUnit.Name = "cmbDurationUnit"
        Me.cmbDurationUnit.Size = New System.Drawing.Size(70, 21)
        Me.cmbDurationUnit.TabIndex = 10
        '
        'lblPreparation
        '
        Me.lblPreparation.AutoSize = True
        Me.lblPreparation.Location = New System.Drawing.Point(6, 125)
        Me.lblPreparation.Name = "lblPreparation"
        Me.lblPreparation.Size = New System.Drawing.Size(68, 13)
        Me.lblPreparation.TabIndex = 11
        Me.lblPreparation.Text = "Preparation:"
        '
        'ntbPreparation
        '
        Me.ntbPreparation.Location = New System.Drawing.Point(109, 122)
        Me.ntbPreparation.Name = "ntbPreparation"
        Me.ntbPreparation.Size = New System.Drawing.Size(40, 20)
        Me.ntbPreparation.TabIndex = 12
        '
        'cmbPreparationUnit
        '
        Me.cmbPreparationUnit.FormattingEnabled = True
        Me.cmbPreparationUnit.Location = New System.Drawing.Point(155, 122)
        Me.cmbPreparationUnit.Name = "cmbPreparationUnit"
        Me.cmbPreparationUnit.Size = New System.Drawing.Size(70, 21)
        Me.cmbPreparationUnit.TabIndex = 13
        '
        'chkPreparationRepeat
        '
        Me.chkPreparationRepeat.AutoSize = True
        Me.chkPreparationRepeat.Location = New System.Drawing.Point(231, 124)
        Me.chkPreparationRepeat.Name = "chkPreparationRepeat"
        Me.chkPreparationRepeat.Size = New System.Drawing.Size(150, 17)
        Me.chkPreparationRepeat.TabIndex = 14
        Me.chkPreparationRepeat.Text = "Repeat with the activity"
        Me.chkPreparationRepeat.UseVisualStyleBackColor = True
        '
        'lblFollowUp
        '
        Me.lblFollowUp.AutoSize = True
        Me.lblFollowUp.Location = New System.Drawing.Point(6, 151)
        Me.lblFollowUp.Name = "lblFollowUp"
        Me.lblFollowUp.Size = New System.Drawing.Size(56, 13)
        Me.lblFollowUp.TabIndex = 15
        Me.lblFollowUp.Text = "Follow-up:"
        '
        'ntbFollowUp
        '
        Me.ntbFollowUp.Location = New System.Drawing.Point(109, 148)
        Me.ntbFollowUp.Name = "ntbFollowUp"
        Me.ntbFollowUp.Size = New System.Drawing.Size(40, 20)
        Me.ntbFollowUp.TabIndex = 16
        '
        'cmbFollowUpUnit
        '
        Me.cmbFollowUpUnit.FormattingEnabled = True
        Me.cmbFollowUpUnit.Location = New System.Drawing.Point(155, 148)
        Me.cmbFollowUpUnit.Name = "cmbFollowUpUnit"
        Me.cmbFollowUpUnit.Size = New System.Drawing.Size(70, 21)
        Me.cmbFollowUpUnit.TabIndex = 17
        '
        'chkFollowUpRepeat
        '
        Me.chkFollowUpRepeat.AutoSize = True
        Me.chkFollowUpRepeat.Location = New System.Drawing.Point(231, 150)
        Me.chkFollowUpRepeat.Name = "chkFollowUpRepeat"
        Me.chkFollowUpRepeat.Size = New System.Drawing.Size(150, 17)
        Me.chkFollowUpRepeat.TabIndex = 18
        Me.chkFollowUpRepeat.Text = "Repeat with the activity"
        Me.chkFollowUpRepeat.UseVisualStyleBackColor = True
        '
        'lblRepeat
        '
        Me.lblRepeat.AutoSize = True
        Me.lblRepeat.Location = New System.Drawing.Point(6, 177)
        Me.lblRepeat.Name = "lblRepeat"
        Me.lblRepeat.Size = New System.Drawing.Size(72, 13)
        Me.lblRepeat.TabIndex = 19
        Me.lblRepeat.Text = "Repeat every:"
        '
        'ntbRepeat
        '
        Me.ntbRepeat.Location = New System.Drawing.Point(109, 174)
        Me.ntbRepeat.Name = "ntbRepeat"
        Me.ntbRepeat.Size = New System.Drawing.Size(40, 20)
        Me.ntbRepeat.TabIndex = 20
        '
        'cmbRepeatUnit
        '
        Me.cmbRepeatUnit.FormattingEnabled = True
        Me.cmbRepeatUnit.Location = New System.Drawing.Point(155, 174)
        Me.cmbRepeatUnit.Name = "cmbRepeatUnit"
        Me.cmbRepeatUnit.Size = New System.Drawing.Size(70, 21)
        Me.cmbRepeatUnit.TabIndex = 21
        '
        'lblRepeatTimes
        '
        Me.lblRepeatTimes.AutoSize = True
        Me.lblRepeatTimes.Location = New System.Drawing.Point(231, 177)
        Me.lblRepeatTimes.Name = "lblRepeatTimes"
        Me.lblRepeatTimes.Size = New System.Drawing.Size(34, 13)
        Me.lblRepeatTimes.TabIndex = 22
        Me.lblRepeatTimes.Text = "times:"
        '
        'ntbRepeatTimes
        '
        Me.ntbRepeatTimes.Location = New System.Drawing.Point(271, 174)
        Me.ntbRepeatTimes.Name = "ntbRepeatTimes"
        Me.ntbRepeatTimes.Size = New System.Drawing.Size(40, 20)
        Me.ntbRepeatTimes.TabIndex = 23
        '
        'lblOrganisation
        '
        Me.lblOrganisation.AutoSize = True
        Me.lblOrganisation.Location = New System.Drawing.Point(6, 21)
        Me.lblOrganisation.Name = "lblOrganisation"
        Me.lblOrganisation.Size = New System.Drawing.Size(69, 13)
        Me.lblOrganisation.TabIndex = 0
        Me.lblOrganisation.Text = "Organisation:"
        '
        'cmbOrganisation
        '
        Me.cmbOrganisation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOrganisation.FormattingEnabled = True
        Me.cmbOrganisation.Location = New System.Drawing.Point(109, 18)
        Me.cmbOrganisation.Name = "cmbOrganisation"
        Me.cmbOrganisation.Size = New System.Drawing.Size(301, 21)
        Me.cmbOrganisation.TabIndex = 1
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(6, 47)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(51, 13)
        Me.lblLocation.TabIndex = 2
        Me.lblLocation.Text = "Location:"
        '
        'cmbLocation
        '
        Me.cmbLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLocation.FormattingEnabled = True
        Me.cmbLocation.Location = New System.Drawing.Point(109, 44)
        Me.cmbLocation.Name = "cmbLocation"
        Me.cmbLocation.Size = New System.Drawing.Size(301, 21)
        Me.cmbLocation.TabIndex = 3
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(6, 73)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(34, 13)
        Me.lblType.TabIndex = 4
        Me.lblType.Text = "Type:"
        '
        'ntbType
        '
        Me.ntbType.Location = New System.Drawing.Point(109, 70)
        Me.ntbType.Name = "ntbType"
        Me.ntbType.Size = New System.Drawing.Size(40, 20)
        Me.ntbType.TabIndex = 5
        '
        'DetailActivity
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TableLayoutPanelActivity)
        Me.Controls.Add(Me.tbActivity)
        Me.Controls.Add(Me.lblActivity)
        Me.Name = "DetailActivity"
        Me.Size = New System.Drawing.Size(859, 242)
        Me.TableLayoutPanelActivity.ResumeLayout(False)
        Me.gbPlanning.ResumeLayout(False)
        Me.gbPlanning.PerformLayout()
        Me.gbOrganisation.ResumeLayout(False)
        Me.gbOrganisation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanelActivity As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents gbPlanning As System.Windows.Forms.GroupBox
    Friend WithEvents gbOrganisation As System.Windows.Forms.GroupBox
    Friend WithEvents lblActivity As System.Windows.Forms.Label
    Friend WithEvents tbActivity As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents ntbStartDate As BrareDex.LogFramer.DateTimePickerLF
    Friend WithEvents lblGuidReferenceMoment As System.Windows.Forms.Label
    Friend WithEvents cmbGuidReferenceMoment As BrareDex.LogFramer.ComboBoxSelectValue
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents ntbPeriod As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents cmbPeriodUnit As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents cmbPeriodDirection As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents ntbDuration As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents cmbDurationUnit As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblPreparation As System.Windows.Forms.Label
    Friend WithEvents ntbPreparation As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents cmbPreparationUnit As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents chkPreparationRepeat As BrareDex.LogFramer.CheckBoxLF
    Friend WithEvents lblFollowUp As System.Windows.Forms.Label
    Friend WithEvents ntbFollowUp As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents cmbFollowUpUnit As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents chkFollowUpRepeat As BrareDex.LogFramer.CheckBoxLF
    Friend WithEvents lblRepeat As System.Windows.Forms.Label
    Friend WithEvents ntbRepeat As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents cmbRepeatUnit As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblRepeatTimes As System.Windows.Forms.Label
    Friend WithEvents ntbRepeatTimes As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents lblOrganisation As System.Windows.Forms.Label
    Friend WithEvents cmbOrganisation As BrareDex.LogFramer.ComboBoxText
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents cmbLocation As BrareDex.LogFramer.ComboBoxText
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents ntbType As BrareDex.LogFramer.SimpleNumericTextBox

End Class
