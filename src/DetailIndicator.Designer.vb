<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailIndicator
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DetailIndicator))
    Me.lblTargetGroupName = New System.Windows.Forms.Label()
    Me.cmbTargetGroupName = New BrareDex.LogFramer.ComboBoxText()
    Me.lblIndicator = New System.Windows.Forms.Label()
    Me.tbIndicator = New System.Windows.Forms.TextBox()
    Me.ToolStripDropDownButtonQuestionType = New System.Windows.Forms.ToolStripDropDownButton()
    Me.ToolStripMenuItemOpenEnded = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemValues = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemYesNo = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemMultipleOptions = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemChoice = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemNomMultipleOption = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemNomMultipleChoice = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemNomYesNo = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemRanking = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemOrdRanking = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemOrdMaxDiff = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemNumbers = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemMetricValues = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemMetricPercentages = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemScales = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemScale = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemSummativeScale = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemCumulativeScale = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItemSemanticDifferential = New System.Windows.Forms.ToolStripMenuItem()
    Me.tspEditResponses = New System.Windows.Forms.ToolStrip()
    Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
    Me.ToolStripButtonNewResponse = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripButtonDeleteResponse = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripButtonReverse = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ToolStripButtonShowLabels = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.ToolStripButtonAddClass = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripButtonRemoveClass = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripButtonEditClass = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripButtonSetClassValue = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.ToolStripButtonRange = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripButtonTargetCriteria = New System.Windows.Forms.ToolStripButton()
    Me.lblMinScore = New System.Windows.Forms.Label()
    Me.lblMaxScore = New System.Windows.Forms.Label()
    Me.tbMinScore = New System.Windows.Forms.TextBox()
    Me.tbMaxScore = New System.Windows.Forms.TextBox()
    Me.tspEditResponses.SuspendLayout()
    Me.SuspendLayout()
    '
    'lblTargetGroupName
    '
    Me.lblTargetGroupName.AutoSize = True
    Me.lblTargetGroupName.Location = New System.Drawing.Point(8, 56)
    Me.lblTargetGroupName.Name = "lblTargetGroupName"
    Me.lblTargetGroupName.Size = New System.Drawing.Size(71, 13)
    Me.lblTargetGroupName.TabIndex = 0
    Me.lblTargetGroupName.Text = "Target group:"
    '
    'cmbTargetGroupName
    '
    Me.cmbTargetGroupName.FormattingEnabled = True
    Me.cmbTargetGroupName.Location = New System.Drawing.Point(85, 53)
    Me.cmbTargetGroupName.Name = "cmbTargetGroupName"
    Me.cmbTargetGroupName.Size = New System.Drawing.Size(330, 21)
    Me.cmbTargetGroupName.TabIndex = 1
    '
    'lblIndicator
    '
    Me.lblIndicator.AutoSize = True
    Me.lblIndicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblIndicator.Location = New System.Drawing.Point(8, 29)
    Me.lblIndicator.Name = "lblIndicator"
    Me.lblIndicator.Size = New System.Drawing.Size(61, 13)
    Me.lblIndicator.TabIndex = 6
    Me.lblIndicator.Text = "Indicator:"
    '
    'tbIndicator
    '
    Me.tbIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbIndicator.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.tbIndicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbIndicator.ForeColor = System.Drawing.Color.Blue
    Me.tbIndicator.Location = New System.Drawing.Point(85, 27)
    Me.tbIndicator.Name = "tbIndicator"
    Me.tbIndicator.ReadOnly = True
    Me.tbIndicator.Size = New System.Drawing.Size(729, 16)
    Me.tbIndicator.TabIndex = 7
    '
    'ToolStripDropDownButtonQuestionType
    '
    Me.ToolStripDropDownButtonQuestionType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripDropDownButtonQuestionType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOpenEnded, Me.ToolStripMenuItemValues, Me.ToolStripMenuItemYesNo, Me.ToolStripMenuItemMultipleOptions, Me.ToolStripMenuItemChoice, Me.ToolStripMenuItemRanking, Me.ToolStripMenuItemNumbers, Me.ToolStripMenuItemScales})
    Me.ToolStripDropDownButtonQuestionType.Image = CType(resources.GetObject("ToolStripDropDownButtonQuestionType.Image"), System.Drawing.Image)
    Me.ToolStripDropDownButtonQuestionType.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripDropDownButtonQuestionType.Name = "ToolStripDropDownButtonQuestionType"
    Me.ToolStripDropDownButtonQuestionType.Size = New System.Drawing.Size(94, 24)
    Me.ToolStripDropDownButtonQuestionType.Text = "Question type"
    '
    'ToolStripMenuItemOpenEnded
    '
    Me.ToolStripMenuItemOpenEnded.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemOpenEnded.Name = "ToolStripMenuItemOpenEnded"
    Me.ToolStripMenuItemOpenEnded.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemOpenEnded.Text = "Open ended question(s)"
    '
    'ToolStripMenuItemValues
    '
    Me.ToolStripMenuItemValues.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemValues.Name = "ToolStripMenuItemValues"
    Me.ToolStripMenuItemValues.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemValues.Text = "Value(s)"
    '
    'ToolStripMenuItemYesNo
    '
    Me.ToolStripMenuItemYesNo.Name = "ToolStripMenuItemYesNo"
    Me.ToolStripMenuItemYesNo.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemYesNo.Text = "Yes/no question(s)"
    '
    'ToolStripMenuItemMultipleOptions
    '
    Me.ToolStripMenuItemMultipleOptions.Name = "ToolStripMenuItemMultipleOptions"
    Me.ToolStripMenuItemMultipleOptions.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemMultipleOptions.Text = "Multiple options"
    '
    'ToolStripMenuItemChoice
    '
    Me.ToolStripMenuItemChoice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemChoice.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNomMultipleOption, Me.ToolStripMenuItemNomMultipleChoice, Me.ToolStripMenuItemNomYesNo})
    Me.ToolStripMenuItemChoice.Name = "ToolStripMenuItemChoice"
    Me.ToolStripMenuItemChoice.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemChoice.Text = "Make a choice"
    '
    'ToolStripMenuItemNomMultipleOption
    '
    Me.ToolStripMenuItemNomMultipleOption.Name = "ToolStripMenuItemNomMultipleOption"
    Me.ToolStripMenuItemNomMultipleOption.Size = New System.Drawing.Size(173, 22)
    Me.ToolStripMenuItemNomMultipleOption.Text = "Multiple options"
    '
    'ToolStripMenuItemNomMultipleChoice
    '
    Me.ToolStripMenuItemNomMultipleChoice.Name = "ToolStripMenuItemNomMultipleChoice"
    Me.ToolStripMenuItemNomMultipleChoice.Size = New System.Drawing.Size(173, 22)
    Me.ToolStripMenuItemNomMultipleChoice.Text = "Multiple choice"
    '
    'ToolStripMenuItemNomYesNo
    '
    Me.ToolStripMenuItemNomYesNo.Name = "ToolStripMenuItemNomYesNo"
    Me.ToolStripMenuItemNomYesNo.Size = New System.Drawing.Size(173, 22)
    Me.ToolStripMenuItemNomYesNo.Text = "Yes/no question(s)"
    '
    'ToolStripMenuItemRanking
    '
    Me.ToolStripMenuItemRanking.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemRanking.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOrdRanking, Me.ToolStripMenuItemOrdMaxDiff})
    Me.ToolStripMenuItemRanking.Name = "ToolStripMenuItemRanking"
    Me.ToolStripMenuItemRanking.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemRanking.Text = "Ranking"
    '
    'ToolStripMenuItemOrdRanking
    '
    Me.ToolStripMenuItemOrdRanking.CheckOnClick = True
    Me.ToolStripMenuItemOrdRanking.Name = "ToolStripMenuItemOrdRanking"
    Me.ToolStripMenuItemOrdRanking.Size = New System.Drawing.Size(222, 22)
    Me.ToolStripMenuItemOrdRanking.Text = "Ranking"
    '
    'ToolStripMenuItemOrdMaxDiff
    '
    Me.ToolStripMenuItemOrdMaxDiff.CheckOnClick = True
    Me.ToolStripMenuItemOrdMaxDiff.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemOrdMaxDiff.Name = "ToolStripMenuItemOrdMaxDiff"
    Me.ToolStripMenuItemOrdMaxDiff.Size = New System.Drawing.Size(222, 22)
    Me.ToolStripMenuItemOrdMaxDiff.Text = "Best/worst scaling (MaxDiff)"
    '
    'ToolStripMenuItemNumbers
    '
    Me.ToolStripMenuItemNumbers.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMetricValues, Me.ToolStripMenuItemMetricPercentages})
    Me.ToolStripMenuItemNumbers.Name = "ToolStripMenuItemNumbers"
    Me.ToolStripMenuItemNumbers.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemNumbers.Text = "Values and percentages"
    '
    'ToolStripMenuItemMetricValues
    '
    Me.ToolStripMenuItemMetricValues.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemMetricValues.Name = "ToolStripMenuItemMetricValues"
    Me.ToolStripMenuItemMetricValues.Size = New System.Drawing.Size(146, 22)
    Me.ToolStripMenuItemMetricValues.Text = "Value(s)"
    '
    'ToolStripMenuItemMetricPercentages
    '
    Me.ToolStripMenuItemMetricPercentages.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemMetricPercentages.Name = "ToolStripMenuItemMetricPercentages"
    Me.ToolStripMenuItemMetricPercentages.Size = New System.Drawing.Size(146, 22)
    Me.ToolStripMenuItemMetricPercentages.Text = "Percentage(s)"
    '
    'ToolStripMenuItemScales
    '
    Me.ToolStripMenuItemScales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemScale, Me.ToolStripMenuItemSummativeScale, Me.ToolStripMenuItemCumulativeScale, Me.ToolStripMenuItemSemanticDifferential})
    Me.ToolStripMenuItemScales.Name = "ToolStripMenuItemScales"
    Me.ToolStripMenuItemScales.Size = New System.Drawing.Size(201, 22)
    Me.ToolStripMenuItemScales.Text = "Scales"
    '
    'ToolStripMenuItemScale
    '
    Me.ToolStripMenuItemScale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemScale.Name = "ToolStripMenuItemScale"
    Me.ToolStripMenuItemScale.Size = New System.Drawing.Size(222, 22)
    Me.ToolStripMenuItemScale.Text = "Scale (Thurstone)"
    '
    'ToolStripMenuItemSummativeScale
    '
    Me.ToolStripMenuItemSummativeScale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripMenuItemSummativeScale.Name = "ToolStripMenuItemSummativeScale"
    Me.ToolStripMenuItemSummativeScale.Size = New System.Drawing.Size(222, 22)
    Me.ToolStripMenuItemSummativeScale.Text = "Summative scale (Likert)"
    '
    'ToolStripMenuItemCumulativeScale
    '
    Me.ToolStripMenuItemCumulativeScale.Name = "ToolStripMenuItemCumulativeScale"
    Me.ToolStripMenuItemCumulativeScale.Size = New System.Drawing.Size(222, 22)
    Me.ToolStripMenuItemCumulativeScale.Text = "Cumulative scale (Guttman)"
    '
    'ToolStripMenuItemSemanticDifferential
    '
    Me.ToolStripMenuItemSemanticDifferential.Name = "ToolStripMenuItemSemanticDifferential"
    Me.ToolStripMenuItemSemanticDifferential.Size = New System.Drawing.Size(222, 22)
    Me.ToolStripMenuItemSemanticDifferential.Text = "Semantic differential"
    '
    'tspEditResponses
    '
    Me.tspEditResponses.BackgroundImage = CType(resources.GetObject("tspEditResponses.BackgroundImage"), System.Drawing.Image)
    Me.tspEditResponses.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.tspEditResponses.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButtonQuestionType, Me.ToolStripSeparator4, Me.ToolStripButtonNewResponse, Me.ToolStripButtonDeleteResponse, Me.ToolStripButtonReverse, Me.ToolStripSeparator1, Me.ToolStripButtonShowLabels, Me.ToolStripSeparator2, Me.ToolStripButtonAddClass, Me.ToolStripButtonRemoveClass, Me.ToolStripButtonEditClass, Me.ToolStripButtonSetClassValue, Me.ToolStripSeparator3, Me.ToolStripButtonRange, Me.ToolStripButtonTargetCriteria})
    Me.tspEditResponses.Location = New System.Drawing.Point(0, 0)
    Me.tspEditResponses.Name = "tspEditResponses"
    Me.tspEditResponses.Size = New System.Drawing.Size(817, 27)
    Me.tspEditResponses.TabIndex = 8
    Me.tspEditResponses.Text = "ToolStrip1"
    '
    'ToolStripSeparator4
    '
    Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
    Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
    '
    'ToolStripButtonNewResponse
    '
    Me.ToolStripButtonNewResponse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonNewResponse.Font = New System.Drawing.Font("Wingdings 3", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.ToolStripButtonNewResponse.Image = CType(resources.GetObject("ToolStripButtonNewResponse.Image"), System.Drawing.Image)
    Me.ToolStripButtonNewResponse.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.ToolStripButtonNewResponse.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonNewResponse.Name = "ToolStripButtonNewResponse"
    Me.ToolStripButtonNewResponse.Size = New System.Drawing.Size(24, 24)
    Me.ToolStripButtonNewResponse.Text = "u"
    Me.ToolStripButtonNewResponse.ToolTipText = "New response"
    '
    'ToolStripButtonDeleteResponse
    '
    Me.ToolStripButtonDeleteResponse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButtonDeleteResponse.Image = CType(resources.GetObject("ToolStripButtonDeleteResponse.Image"), System.Drawing.Image)
    Me.ToolStripButtonDeleteResponse.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
    Me.ToolStripButtonDeleteResponse.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonDeleteResponse.Name = "ToolStripButtonDeleteResponse"
    Me.ToolStripButtonDeleteResponse.Size = New System.Drawing.Size(24, 24)
    Me.ToolStripButtonDeleteResponse.Text = "X"
    Me.ToolStripButtonDeleteResponse.ToolTipText = "Remove response"
    '
    'ToolStripButtonReverse
    '
    Me.ToolStripButtonReverse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonReverse.Image = CType(resources.GetObject("ToolStripButtonReverse.Image"), System.Drawing.Image)
    Me.ToolStripButtonReverse.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonReverse.Name = "ToolStripButtonReverse"
    Me.ToolStripButtonReverse.Size = New System.Drawing.Size(51, 24)
    Me.ToolStripButtonReverse.Text = "Reverse"
    Me.ToolStripButtonReverse.ToolTipText = "Reverse scale"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
    '
    'ToolStripButtonShowLabels
    '
    Me.ToolStripButtonShowLabels.Checked = True
    Me.ToolStripButtonShowLabels.CheckOnClick = True
    Me.ToolStripButtonShowLabels.CheckState = System.Windows.Forms.CheckState.Checked
    Me.ToolStripButtonShowLabels.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonShowLabels.Image = CType(resources.GetObject("ToolStripButtonShowLabels.Image"), System.Drawing.Image)
    Me.ToolStripButtonShowLabels.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonShowLabels.Name = "ToolStripButtonShowLabels"
    Me.ToolStripButtonShowLabels.Size = New System.Drawing.Size(44, 24)
    Me.ToolStripButtonShowLabels.Text = "Labels"
    Me.ToolStripButtonShowLabels.ToolTipText = "Show labels"
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
    '
    'ToolStripButtonAddClass
    '
    Me.ToolStripButtonAddClass.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonAddClass.Image = CType(resources.GetObject("ToolStripButtonAddClass.Image"), System.Drawing.Image)
    Me.ToolStripButtonAddClass.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonAddClass.Name = "ToolStripButtonAddClass"
    Me.ToolStripButtonAddClass.Size = New System.Drawing.Size(61, 24)
    Me.ToolStripButtonAddClass.Text = "Add class"
    '
    'ToolStripButtonRemoveClass
    '
    Me.ToolStripButtonRemoveClass.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonRemoveClass.Image = CType(resources.GetObject("ToolStripButtonRemoveClass.Image"), System.Drawing.Image)
    Me.ToolStripButtonRemoveClass.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonRemoveClass.Name = "ToolStripButtonRemoveClass"
    Me.ToolStripButtonRemoveClass.Size = New System.Drawing.Size(82, 24)
    Me.ToolStripButtonRemoveClass.Text = "Remove class"
    '
    'ToolStripButtonEditClass
    '
    Me.ToolStripButtonEditClass.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonEditClass.Image = CType(resources.GetObject("ToolStripButtonEditClass.Image"), System.Drawing.Image)
    Me.ToolStripButtonEditClass.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonEditClass.Name = "ToolStripButtonEditClass"
    Me.ToolStripButtonEditClass.Size = New System.Drawing.Size(92, 24)
    Me.ToolStripButtonEditClass.Text = "Edit class name"
    '
    'ToolStripButtonSetClassValue
    '
    Me.ToolStripButtonSetClassValue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonSetClassValue.Image = CType(resources.GetObject("ToolStripButtonSetClassValue.Image"), System.Drawing.Image)
    Me.ToolStripButtonSetClassValue.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonSetClassValue.Name = "ToolStripButtonSetClassValue"
    Me.ToolStripButtonSetClassValue.Size = New System.Drawing.Size(91, 24)
    Me.ToolStripButtonSetClassValue.Text = "Set class values"
    Me.ToolStripButtonSetClassValue.ToolTipText = "Set class values"
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
    Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
    '
    'ToolStripButtonRange
    '
    Me.ToolStripButtonRange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonRange.Image = CType(resources.GetObject("ToolStripButtonRange.Image"), System.Drawing.Image)
    Me.ToolStripButtonRange.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonRange.Name = "ToolStripButtonRange"
    Me.ToolStripButtonRange.Size = New System.Drawing.Size(53, 24)
    Me.ToolStripButtonRange.Text = "Range..."
    '
    'ToolStripButtonTargetCriteria
    '
    Me.ToolStripButtonTargetCriteria.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.ToolStripButtonTargetCriteria.Image = CType(resources.GetObject("ToolStripButtonTargetCriteria.Image"), System.Drawing.Image)
    Me.ToolStripButtonTargetCriteria.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButtonTargetCriteria.Name = "ToolStripButtonTargetCriteria"
    Me.ToolStripButtonTargetCriteria.RightToLeftAutoMirrorImage = True
    Me.ToolStripButtonTargetCriteria.Size = New System.Drawing.Size(54, 24)
    Me.ToolStripButtonTargetCriteria.Text = "Target..."
    '
    'lblMinScore
    '
    Me.lblMinScore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblMinScore.AutoSize = True
    Me.lblMinScore.Location = New System.Drawing.Point(508, 56)
    Me.lblMinScore.Name = "lblMinScore"
    Me.lblMinScore.Size = New System.Drawing.Size(59, 13)
    Me.lblMinScore.TabIndex = 2
    Me.lblMinScore.Text = "Min. score:"
    '
    'lblMaxScore
    '
    Me.lblMaxScore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblMaxScore.AutoSize = True
    Me.lblMaxScore.Location = New System.Drawing.Point(659, 56)
    Me.lblMaxScore.Name = "lblMaxScore"
    Me.lblMaxScore.Size = New System.Drawing.Size(62, 13)
    Me.lblMaxScore.TabIndex = 4
    Me.lblMaxScore.Text = "Max. score:"
    '
    'tbMinScore
    '
    Me.tbMinScore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbMinScore.Enabled = False
    Me.tbMinScore.Location = New System.Drawing.Point(573, 53)
    Me.tbMinScore.Name = "tbMinScore"
    Me.tbMinScore.Size = New System.Drawing.Size(80, 20)
    Me.tbMinScore.TabIndex = 3
    Me.tbMinScore.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'tbMaxScore
    '
    Me.tbMaxScore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.tbMaxScore.Enabled = False
    Me.tbMaxScore.Location = New System.Drawing.Point(727, 53)
    Me.tbMaxScore.Name = "tbMaxScore"
    Me.tbMaxScore.Size = New System.Drawing.Size(80, 20)
    Me.tbMaxScore.TabIndex = 5
    Me.tbMaxScore.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'DetailIndicator
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.Controls.Add(Me.tbMaxScore)
    Me.Controls.Add(Me.tbMinScore)
    Me.Controls.Add(Me.lblMaxScore)
    Me.Controls.Add(Me.lblMinScore)
    Me.Controls.Add(Me.tspEditResponses)
    Me.Controls.Add(Me.tbIndicator)
    Me.Controls.Add(Me.lblIndicator)
    Me.Controls.Add(Me.lblTargetGroupName)
    Me.Controls.Add(Me.cmbTargetGroupName)
    Me.Name = "DetailIndicator"
    Me.Size = New System.Drawing.Size(817, 242)
    Me.tspEditResponses.ResumeLayout(False)
    Me.tspEditResponses.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Friend WithEvents lblTargetGroupName As System.Windows.Forms.Label
    Friend WithEvents cmbTargetGroupName As BrareDex.LogFramer.ComboBoxText
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents tbIndicator As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripDropDownButtonQuestionType As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemOpenEnded As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemValues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemYesNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMultipleOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemChoice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNomMultipleOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNomMultipleChoice As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRanking As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOrdRanking As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNumbers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMetricValues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMetricPercentages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tspEditResponses As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewResponse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDeleteResponse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonShowLabels As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonAddClass As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveClass As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonRange As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonTargetCriteria As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemNomYesNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonEditClass As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonReverse As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblMinScore As System.Windows.Forms.Label
    Friend WithEvents lblMaxScore As System.Windows.Forms.Label
    Friend WithEvents tbMinScore As System.Windows.Forms.TextBox
    Friend WithEvents tbMaxScore As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripMenuItemOrdMaxDiff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemScales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemScale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSummativeScale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCumulativeScale As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSemanticDifferential As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonSetClassValue As System.Windows.Forms.ToolStripButton

End Class
