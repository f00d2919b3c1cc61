<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailGoal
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
        Me.lblProjectTitle = New System.Windows.Forms.Label
        Me.tbProjectTitle = New BrareDex.LogFramer.TextBoxLF
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.ntbStartDate = New BrareDex.LogFramer.DateTimePickerLF
        Me.lblDuration = New System.Windows.Forms.Label
        Me.ntbDuration = New BrareDex.LogFramer.SimpleNumericTextBox
        Me.cmbDurationUnit = New BrareDex.LogFramer.ComboBoxSelectIndex
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.tbEndDate = New System.Windows.Forms.TextBox
        Me.lblPartners = New System.Windows.Forms.Label
        Me.tspPartners = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonNewPartner = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonEditPartner = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonRemovePartner = New System.Windows.Forms.ToolStripButton
        Me.lvPartners = New BrareDex.LogFramer.ListViewPartners
        Me.tspPartners.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProjectTitle
        '
        Me.lblProjectTitle.AutoSize = True
        Me.lblProjectTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblProjectTitle.Name = "lblProjectTitle"
        Me.lblProjectTitle.Size = New System.Drawing.Size(81, 13)
        Me.lblProjectTitle.TabIndex = 0
        Me.lblProjectTitle.Text = "Project title:"
        '
        'tbProjectTitle
        '
        Me.tbProjectTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProjectTitle.Location = New System.Drawing.Point(95, 5)
        Me.tbProjectTitle.Name = "tbProjectTitle"
        Me.tbProjectTitle.Size = New System.Drawing.Size(761, 20)
        Me.tbProjectTitle.TabIndex = 1
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Location = New System.Drawing.Point(8, 34)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(56, 13)
        Me.lblStartDate.TabIndex = 2
        Me.lblStartDate.Text = "Start date:"
        '
        'ntbStartDate
        '
        Me.ntbStartDate.Location = New System.Drawing.Point(95, 31)
        Me.ntbStartDate.Name = "ntbStartDate"
        Me.ntbStartDate.Size = New System.Drawing.Size(200, 20)
        Me.ntbStartDate.TabIndex = 3
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(310, 34)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(50, 13)
        Me.lblDuration.TabIndex = 4
        Me.lblDuration.Text = "Duration:"
        '
        'ntbDuration
        '
        Me.ntbDuration.AllowSpace = False
        Me.ntbDuration.IsCurrency = False
        Me.ntbDuration.IsPercentage = False
        Me.ntbDuration.Location = New System.Drawing.Point(366, 31)
        Me.ntbDuration.Name = "ntbDuration"
        Me.ntbDuration.Size = New System.Drawing.Size(50, 20)
        Me.ntbDuration.TabIndex = 5
        '
        'cmbDurationUnit
        '
        Me.cmbDurationUnit.FormattingEnabled = True
        Me.cmbDurationUnit.Location = New System.Drawing.Point(422, 31)
        Me.cmbDurationUnit.Name = "cmbDurationUnit"
        Me.cmbDurationUnit.Size = New System.Drawing.Size(100, 21)
        Me.cmbDurationUnit.TabIndex = 6
        '
        'lblEndDate
        '
        Me.lblEndDate.AutoSize = True
        Me.lblEndDate.Location = New System.Drawing.Point(538, 34)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(53, 13)
        Me.lblEndDate.TabIndex = 7
        Me.lblEndDate.Text = "End date:"
        '
        'tbEndDate
        '
        Me.tbEndDate.Location = New System.Drawing.Point(597, 31)
        Me.tbEndDate.Name = "tbEndDate"
        Me.tbEndDate.ReadOnly = True
        Me.tbEndDate.Size = New System.Drawing.Size(100, 20)
        Me.tbEndDate.TabIndex = 8
        '
        'lblPartners
        '
        Me.lblPartners.AutoSize = True
        Me.lblPartners.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartners.Location = New System.Drawing.Point(8, 62)
        Me.lblPartners.Name = "lblPartners"
        Me.lblPartners.Size = New System.Drawing.Size(59, 13)
        Me.lblPartners.TabIndex = 9
        Me.lblPartners.Text = "Partners:"
        '
        'tspPartners
        '
        Me.tspPartners.Dock = System.Windows.Forms.DockStyle.None
        Me.tspPartners.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tspPartners.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewPartner, Me.ToolStripButtonEditPartner, Me.ToolStripButtonRemovePartner})
        Me.tspPartners.Location = New System.Drawing.Point(95, 56)
        Me.tspPartners.Name = "tspPartners"
        Me.tspPartners.Size = New System.Drawing.Size(250, 25)
        Me.tspPartners.TabIndex = 10
        '
        'ToolStripButtonNewPartner
        '
        Me.ToolStripButtonNewPartner.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonNewPartner.Name = "ToolStripButtonNewPartner"
        Me.ToolStripButtonNewPartner.Size = New System.Drawing.Size(72, 22)
        Me.ToolStripButtonNewPartner.Text = "New partner"
        '
        'ToolStripButtonEditPartner
        '
        Me.ToolStripButtonEditPartner.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonEditPartner.Name = "ToolStripButtonEditPartner"
        Me.ToolStripButtonEditPartner.Size = New System.Drawing.Size(31, 22)
        Me.ToolStripButtonEditPartner.Text = "Edit"
        '
        'ToolStripButtonRemovePartner
        '
        Me.ToolStripButtonRemovePartner.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonRemovePartner.Name = "ToolStripButtonRemovePartner"
        Me.ToolStripButtonRemovePartner.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripButtonRemovePartner.Text = "Remove"
        '
        'lvPartners
        '
        Me.lvPartners.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvPartners.Location = New System.Drawing.Point(11, 84)
        Me.lvPartners.Name = "lvPartners"
        Me.lvPartners.Size = New System.Drawing.Size(845, 155)
        Me.lvPartners.TabIndex = 11
        Me.lvPartners.UseCompatibleStateImageBehavior = False
        '
        'DetailGoal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lvPartners)
        Me.Controls.Add(Me.tspPartners)
        Me.Controls.Add(Me.lblPartners)
        Me.Controls.Add(Me.tbEndDate)
        Me.Controls.Add(Me.lblEndDate)
        Me.Controls.Add(Me.cmbDurationUnit)
        Me.Controls.Add(Me.ntbDuration)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.ntbStartDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.tbProjectTitle)
        Me.Controls.Add(Me.lblProjectTitle)
        Me.Name = "DetailGoal"
        Me.Size = New System.Drawing.Size(859, 242)
        Me.tspPartners.ResumeLayout(False)
        Me.tspPartners.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProjectTitle As System.Windows.Forms.Label
    Friend WithEvents tbProjectTitle As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents ntbStartDate As BrareDex.LogFramer.DateTimePickerLF
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents ntbDuration As BrareDex.LogFramer.SimpleNumericTextBox
    Friend WithEvents cmbDurationUnit As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents tbEndDate As System.Windows.Forms.TextBox
    Friend WithEvents lblPartners As System.Windows.Forms.Label
    Friend WithEvents tspPartners As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewPartner As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditPartner As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemovePartner As System.Windows.Forms.ToolStripButton
    Friend WithEvents lvPartners As BrareDex.LogFramer.ListViewPartners

End Class
