Partial Class frmLogFrame
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogFrame))
        Me.MenuGeneral = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemImportFromExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportLfToExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportLfToWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExportIndicatorsToWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExportPmfToExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportPmfToWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExportRiskRegisterToExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportRiskRegisterToWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPrintOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPrintLogFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPrintPartners = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPrintTargetGroups = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPrintIndicators = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPrintPMF = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPrintRiskRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPrintPlanning = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPrintPreviewOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPreviewLogFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPreviewPartners = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPreviewTargetGroups = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPreviewIndicators = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPreviewPMF = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPreviewRiskRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemPreviewPlanning = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectAllText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemSelectAllStructs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectAllIndicators = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectAllResponses = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectAllVerificationSources = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectAllResources = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectAllBudgetItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectAllAssumptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemCopyResponse = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPasteResponse = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCopyResponseStructure = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPasteResponseStructure = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolbarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayOutToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailIndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlanningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObjectivesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndicatorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerificationSourceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssumptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.RepeatPurposesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepeatOutputsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessIndicatorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeansAndBudgetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HideEmptyCellsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.SplitContainerLogFrame = New System.Windows.Forms.SplitContainer
        Me.StatusStripBottom = New System.Windows.Forms.StatusStrip
        Me.tspStandard = New System.Windows.Forms.ToolStrip
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSplitButtonUndo = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripSplitButtonRedo = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.tspFormatting = New System.Windows.Forms.ToolStrip
        Me.cmbFonts = New System.Windows.Forms.ToolStripComboBox
        Me.cmbFontSize = New System.Windows.Forms.ToolStripComboBox
        Me.buttonTextBold = New System.Windows.Forms.ToolStripButton
        Me.buttonTextItalics = New System.Windows.Forms.ToolStripButton
        Me.buttonTextUnderlined = New System.Windows.Forms.ToolStripButton
        Me.buttonTextStrikeThrough = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.buttonTextSuperscript = New System.Windows.Forms.ToolStripButton
        Me.buttonTextSubscript = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.buttonTextColor = New System.Windows.Forms.ToolStripSplitButton
        Me.buttonTextBackGround = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.buttonParAlignLeft = New System.Windows.Forms.ToolStripButton
        Me.buttonParAlignCentre = New System.Windows.Forms.ToolStripButton
        Me.buttonParAlignRight = New System.Windows.Forms.ToolStripButton
        Me.tspLayOut = New System.Windows.Forms.ToolStrip
        Me.cmbShowIndOrMeans = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.buttonViewStruct = New System.Windows.Forms.ToolStripButton
        Me.btnViewIndicators = New System.Windows.Forms.ToolStripButton
        Me.btnViewVerificationSources = New System.Windows.Forms.ToolStripButton
        Me.btnViewAssumptions = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.buttonHideNew = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.buttonViewDetails = New System.Windows.Forms.ToolStripButton
        Me.buttonPlanning = New System.Windows.Forms.ToolStripButton
        Me.ToolStripStatusLabel_Message = New System.Windows.Forms.ToolStripStatusLabel
        Me.HelpProviderLF = New System.Windows.Forms.HelpProvider
        Me.MenuGeneral.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SplitContainerLogFrame.SuspendLayout()
        Me.tspStandard.SuspendLayout()
        Me.tspFormatting.SuspendLayout()
        Me.tspLayOut.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuGeneral
        '
        Me.MenuGeneral.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuGeneral.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.LayOutToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuGeneral.Location = New System.Drawing.Point(0, 0)
        Me.MenuGeneral.Name = "MenuGeneral"
        Me.MenuGeneral.Size = New System.Drawing.Size(887, 24)
        Me.MenuGeneral.TabIndex = 15
        Me.MenuGeneral.Text = "MenuGeneral"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.toolStripSeparator, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.toolStripSeparator1, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ToolStripSeparator17, Me.PrintToolStripMenuItem, Me.ToolStripMenuItemPrintOptions, Me.PrintPreviewToolStripMenuItem, Me.ToolStripMenuItemPrintPreviewOptions, Me.toolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = My.Resources.Resources.FileNew
        Me.NewToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = My.Resources.Resources.FileOpen
        Me.OpenToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(217, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = My.Resources.Resources.FileSave
        Me.SaveToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(217, 6)
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemImportFromExcel})
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'ToolStripMenuItemImportFromExcel
        '
        Me.ToolStripMenuItemImportFromExcel.Name = "ToolStripMenuItemImportFromExcel"
        Me.ToolStripMenuItemImportFromExcel.Size = New System.Drawing.Size(224, 22)
        Me.ToolStripMenuItemImportFromExcel.Text = "LogFrame from MS Excel file"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemExportLfToExcel, Me.ToolStripMenuItemExportLfToWord, Me.ToolStripSeparator19, Me.ToolStripMenuItemExportIndicatorsToWord, Me.ToolStripSeparator21, Me.ToolStripMenuItemExportPmfToExcel, Me.ToolStripMenuItemExportPmfToWord, Me.ToolStripSeparator22, Me.ToolStripMenuItemExportRiskRegisterToExcel, Me.ToolStripMenuItemExportRiskRegisterToWord})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.ExportToolStripMenuItem.Text = "Export"
        '
        'ToolStripMenuItemExportLfToExcel
        '
        Me.ToolStripMenuItemExportLfToExcel.Name = "ToolStripMenuItemExportLfToExcel"
        Me.ToolStripMenuItemExportLfToExcel.Size = New System.Drawing.Size(474, 22)
        Me.ToolStripMenuItemExportLfToExcel.Text = "Export LogFrame to a new MS Excel workbook"
        '
        'ToolStripMenuItemExportLfToWord
        '
        Me.ToolStripMenuItemExportLfToWord.Name = "ToolStripMenuItemExportLfToWord"
        Me.ToolStripMenuItemExportLfToWord.Size = New System.Drawing.Size(474, 22)
        Me.ToolStripMenuItemExportLfToWord.Text = "Export LogFrame to a MS Word document"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(471, 6)
        '
        'ToolStripMenuItemExportIndicatorsToWord
        '
        Me.ToolStripMenuItemExportIndicatorsToWord.Name = "ToolStripMenuItemExportIndicatorsToWord"
        Me.ToolStripMenuItemExportIndicatorsToWord.Size = New System.Drawing.Size(474, 22)
        Me.ToolStripMenuItemExportIndicatorsToWord.Text = "Export list of indicators to a new MS Word document"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(471, 6)
        '
        'ToolStripMenuItemExportPmfToExcel
        '
        Me.ToolStripMenuItemExportPmfToExcel.Name = "ToolStripMenuItemExportPmfToExcel"
        Me.ToolStripMenuItemExportPmfToExcel.Size = New System.Drawing.Size(474, 22)
        Me.ToolStripMenuItemExportPmfToExcel.Text = "Export Performance Measurement Framework to a new MS Excel workbook"
        '
        'ToolStripMenuItemExportPmfToWord
        '
        Me.ToolStripMenuItemExportPmfToWord.Name = "ToolStripMenuItemExportPmfToWord"
        Me.ToolStripMenuItemExportPmfToWord.Size = New System.Drawing.Size(474, 22)
        Me.ToolStripMenuItemExportPmfToWord.Text = "Export Performance Measurement Framework to a new MS Word document"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(471, 6)
        '
        'ToolStripMenuItemExportRiskRegisterToExcel
        '
        Me.ToolStripMenuItemExportRiskRegisterToExcel.Name = "ToolStripMenuItemExportRiskRegisterToExcel"
        Me.ToolStripMenuItemExportRiskRegisterToExcel.Size = New System.Drawing.Size(474, 22)
        Me.ToolStripMenuItemExportRiskRegisterToExcel.Text = "Export Risk Register to a new MS Excel workbook"
        '
        'ToolStripMenuItemExportRiskRegisterToWord
        '
        Me.ToolStripMenuItemExportRiskRegisterToWord.Name = "ToolStripMenuItemExportRiskRegisterToWord"
        Me.ToolStripMenuItemExportRiskRegisterToWord.Size = New System.Drawing.Size(474, 22)
        Me.ToolStripMenuItemExportRiskRegisterToWord.Text = "Export Risk Register to a new MS Word document"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(217, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = My.Resources.Resources.FilePrint
        Me.PrintToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'ToolStripMenuItemPrintOptions
        '
        Me.ToolStripMenuItemPrintOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPrintLogFrame, Me.ToolStripSeparator24, Me.ToolStripMenuItemPrintPartners, Me.ToolStripMenuItemPrintTargetGroups, Me.ToolStripSeparator25, Me.ToolStripMenuItemPrintIndicators, Me.ToolStripMenuItemPrintPMF, Me.ToolStripMenuItemPrintRiskRegister, Me.ToolStripSeparator26, Me.ToolStripMenuItemPrintPlanning})
        Me.ToolStripMenuItemPrintOptions.Name = "ToolStripMenuItemPrintOptions"
        Me.ToolStripMenuItemPrintOptions.Size = New System.Drawing.Size(220, 26)
        Me.ToolStripMenuItemPrintOptions.Text = "Print..."
        '
        'ToolStripMenuItemPrintLogFrame
        '
        Me.ToolStripMenuItemPrintLogFrame.Name = "ToolStripMenuItemPrintLogFrame"
        Me.ToolStripMenuItemPrintLogFrame.Size = New System.Drawing.Size(343, 22)
        Me.ToolStripMenuItemPrintLogFrame.Text = "Print LogFrame"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(340, 6)
        '
        'ToolStripMenuItemPrintPartners
        '
        Me.ToolStripMenuItemPrintPartners.Name = "ToolStripMenuItemPrintPartners"
        Me.ToolStripMenuItemPrintPartners.Size = New System.Drawing.Size(343, 22)
        Me.ToolStripMenuItemPrintPartners.Text = "Print list of partners"
        '
        'ToolStripMenuItemPrintTargetGroups
        '
        Me.ToolStripMenuItemPrintTargetGroups.Name = "ToolStripMenuItemPrintTargetGroups"
        Me.ToolStripMenuItemPrintTargetGroups.Size = New System.Drawing.Size(343, 22)
        Me.ToolStripMenuItemPrintTargetGroups.Text = "Print target group ID form"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(340, 6)
        '
        'ToolStripMenuItemPrintIndicators
        '
        Me.ToolStripMenuItemPrintIndicators.Name = "ToolStripMenuItemPrintIndicators"
        Me.ToolStripMenuItemPrintIndicators.Size = New System.Drawing.Size(343, 22)
        Me.ToolStripMenuItemPrintIndicators.Text = "Print indicators"
        '
        'ToolStripMenuItemPrintPMF
        '
        Me.ToolStripMenuItemPrintPMF.Name = "ToolStripMenuItemPrintPMF"
        Me.ToolStripMenuItemPrintPMF.Size = New System.Drawing.Size(343, 22)
        Me.ToolStripMenuItemPrintPMF.Text = "Print Performance Measurement Framework (PMF)"
        '
        'ToolStripMenuItemPrintRiskRegister
        '
        Me.ToolStripMenuItemPrintRiskRegister.Name = "ToolStripMenuItemPrintRiskRegister"
        Me.ToolStripMenuItemPrintRiskRegister.Size = New System.Drawing.Size(343, 22)
        Me.ToolStripMenuItemPrintRiskRegister.Text = "Print Risk Register"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(340, 6)
        '
        'ToolStripMenuItemPrintPlanning
        '
        Me.ToolStripMenuItemPrintPlanning.Name = "ToolStripMenuItemPrintPlanning"
        Me.ToolStripMenuItemPrintPlanning.Size = New System.Drawing.Size(343, 22)
        Me.ToolStripMenuItemPrintPlanning.Text = "Print planning"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = My.Resources.Resources.FilePrintPreview
        Me.PrintPreviewToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'ToolStripMenuItemPrintPreviewOptions
        '
        Me.ToolStripMenuItemPrintPreviewOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPreviewLogFrame, Me.ToolStripSeparator27, Me.ToolStripMenuItemPreviewPartners, Me.ToolStripMenuItemPreviewTargetGroups, Me.ToolStripSeparator28, Me.ToolStripMenuItemPreviewIndicators, Me.ToolStripMenuItemPreviewPMF, Me.ToolStripMenuItemPreviewRiskRegister, Me.ToolStripSeparator29, Me.ToolStripMenuItemPreviewPlanning})
        Me.ToolStripMenuItemPrintPreviewOptions.Name = "ToolStripMenuItemPrintPreviewOptions"
        Me.ToolStripMenuItemPrintPreviewOptions.Size = New System.Drawing.Size(220, 26)
        Me.ToolStripMenuItemPrintPreviewOptions.Text = "Print preview..."
        '
        'ToolStripMenuItemPreviewLogFrame
        '
        Me.ToolStripMenuItemPreviewLogFrame.Name = "ToolStripMenuItemPreviewLogFrame"
        Me.ToolStripMenuItemPreviewLogFrame.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPreviewLogFrame.Text = "Print preview of LogFrame"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(398, 6)
        '
        'ToolStripMenuItemPreviewPartners
        '
        Me.ToolStripMenuItemPreviewPartners.Name = "ToolStripMenuItemPreviewPartners"
        Me.ToolStripMenuItemPreviewPartners.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPreviewPartners.Text = "Print preview of list of partners"
        '
        'ToolStripMenuItemPreviewTargetGroups
        '
        Me.ToolStripMenuItemPreviewTargetGroups.Name = "ToolStripMenuItemPreviewTargetGroups"
        Me.ToolStripMenuItemPreviewTargetGroups.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPreviewTargetGroups.Text = "Print preview of target group ID form"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(398, 6)
        '
        'ToolStripMenuItemPreviewIndicators
        '
        Me.ToolStripMenuItemPreviewIndicators.Name = "ToolStripMenuItemPreviewIndicators"
        Me.ToolStripMenuItemPreviewIndicators.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPreviewIndicators.Text = "Print preview of indicators"
        '
        'ToolStripMenuItemPreviewPMF
        '
        Me.ToolStripMenuItemPreviewPMF.Name = "ToolStripMenuItemPreviewPMF"
        Me.ToolStripMenuItemPreviewPMF.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPreviewPMF.Text = "Print preview of Performance Measurement Framework (PMF)"
        '
        'ToolStripMenuItemPreviewRiskRegister
        '
        Me.ToolStripMenuItemPreviewRiskRegister.Name = "ToolStripMenuItemPreviewRiskRegister"
        Me.ToolStripMenuItemPreviewRiskRegister.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPreviewRiskRegister.Text = "Print preview of Risk Register"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(398, 6)
        '
        'ToolStripMenuItemPreviewPlanning
        '
        Me.ToolStripMenuItemPreviewPlanning.Name = "ToolStripMenuItemPreviewPlanning"
        Me.ToolStripMenuItemPreviewPlanning.Size = New System.Drawing.Size(401, 22)
        Me.ToolStripMenuItemPreviewPlanning.Text = "Print preview of planning"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(217, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.toolStripSeparator3, Me.SelectAllToolStripMenuItem, Me.ToolStripMenuItemSelect, Me.toolStripSeparator4, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ToolStripSeparator18, Me.ToolStripMenuItemCopyResponse, Me.ToolStripMenuItemPasteResponse, Me.ToolStripMenuItemCopyResponseStructure, Me.ToolStripMenuItemPasteResponseStructure, Me.ToolStripSeparator16, Me.DeleteToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(290, 26)
        Me.UndoToolStripMenuItem.Text = "&Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(290, 26)
        Me.RedoToolStripMenuItem.Text = "&Redo"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(287, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(290, 26)
        Me.SelectAllToolStripMenuItem.Text = "Select &All text in cell"
        '
        'ToolStripMenuItemSelect
        '
        Me.ToolStripMenuItemSelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSelectAllText, Me.ToolStripSeparator20, Me.ToolStripMenuItemSelectAllStructs, Me.ToolStripMenuItemSelectAllIndicators, Me.ToolStripMenuItemSelectAllResponses, Me.ToolStripMenuItemSelectAllVerificationSources, Me.ToolStripMenuItemSelectAllResources, Me.ToolStripMenuItemSelectAllBudgetItems, Me.ToolStripMenuItemSelectAllAssumptions})
        Me.ToolStripMenuItemSelect.Name = "ToolStripMenuItemSelect"
        Me.ToolStripMenuItemSelect.Size = New System.Drawing.Size(290, 26)
        Me.ToolStripMenuItemSelect.Text = "Select..."
        '
        'ToolStripMenuItemSelectAllText
        '
        Me.ToolStripMenuItemSelectAllText.Name = "ToolStripMenuItemSelectAllText"
        Me.ToolStripMenuItemSelectAllText.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSelectAllText.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllText.Text = "Select all text"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(294, 6)
        '
        'ToolStripMenuItemSelectAllStructs
        '
        Me.ToolStripMenuItemSelectAllStructs.Name = "ToolStripMenuItemSelectAllStructs"
        Me.ToolStripMenuItemSelectAllStructs.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSelectAllStructs.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllStructs.Text = "Select project logic"
        '
        'ToolStripMenuItemSelectAllIndicators
        '
        Me.ToolStripMenuItemSelectAllIndicators.Name = "ToolStripMenuItemSelectAllIndicators"
        Me.ToolStripMenuItemSelectAllIndicators.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSelectAllIndicators.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllIndicators.Text = "Select all indicators"
        '
        'ToolStripMenuItemSelectAllResponses
        '
        Me.ToolStripMenuItemSelectAllResponses.Name = "ToolStripMenuItemSelectAllResponses"
        Me.ToolStripMenuItemSelectAllResponses.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllResponses.Text = "Select all responses"
        '
        'ToolStripMenuItemSelectAllVerificationSources
        '
        Me.ToolStripMenuItemSelectAllVerificationSources.Name = "ToolStripMenuItemSelectAllVerificationSources"
        Me.ToolStripMenuItemSelectAllVerificationSources.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSelectAllVerificationSources.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllVerificationSources.Text = "Select all verification sources"
        '
        'ToolStripMenuItemSelectAllResources
        '
        Me.ToolStripMenuItemSelectAllResources.Name = "ToolStripMenuItemSelectAllResources"
        Me.ToolStripMenuItemSelectAllResources.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSelectAllResources.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllResources.Text = "Select all resources"
        '
        'ToolStripMenuItemSelectAllBudgetItems
        '
        Me.ToolStripMenuItemSelectAllBudgetItems.Name = "ToolStripMenuItemSelectAllBudgetItems"
        Me.ToolStripMenuItemSelectAllBudgetItems.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllBudgetItems.Text = "Select all budget items"
        '
        'ToolStripMenuItemSelectAllAssumptions
        '
        Me.ToolStripMenuItemSelectAllAssumptions.Name = "ToolStripMenuItemSelectAllAssumptions"
        Me.ToolStripMenuItemSelectAllAssumptions.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSelectAllAssumptions.Size = New System.Drawing.Size(297, 22)
        Me.ToolStripMenuItemSelectAllAssumptions.Text = "Select all assumptions"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(287, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = My.Resources.Resources.EditCut
        Me.CutToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(290, 26)
        Me.CutToolStripMenuItem.Text = "Cu&t text in cell"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.EditCopy
        Me.CopyToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(290, 26)
        Me.CopyToolStripMenuItem.Text = "&Copy text in cell"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = My.Resources.Resources.EditPaste
        Me.PasteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(290, 26)
        Me.PasteToolStripMenuItem.Text = "&Paste text in cell"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(287, 6)
        '
        'ToolStripMenuItemCopyResponse
        '
        Me.ToolStripMenuItemCopyResponse.Name = "ToolStripMenuItemCopyResponse"
        Me.ToolStripMenuItemCopyResponse.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemCopyResponse.Size = New System.Drawing.Size(290, 26)
        Me.ToolStripMenuItemCopyResponse.Text = "Copy response item"
        '
        'ToolStripMenuItemPasteResponse
        '
        Me.ToolStripMenuItemPasteResponse.Name = "ToolStripMenuItemPasteResponse"
        Me.ToolStripMenuItemPasteResponse.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemPasteResponse.Size = New System.Drawing.Size(290, 26)
        Me.ToolStripMenuItemPasteResponse.Text = "Paste response item"
        '
        'ToolStripMenuItemCopyResponseStructure
        '
        Me.ToolStripMenuItemCopyResponseStructure.Name = "ToolStripMenuItemCopyResponseStructure"
        Me.ToolStripMenuItemCopyResponseStructure.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemCopyResponseStructure.Size = New System.Drawing.Size(290, 26)
        Me.ToolStripMenuItemCopyResponseStructure.Text = "Copy structure of responses"
        '
        'ToolStripMenuItemPasteResponseStructure
        '
        Me.ToolStripMenuItemPasteResponseStructure.Name = "ToolStripMenuItemPasteResponseStructure"
        Me.ToolStripMenuItemPasteResponseStructure.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemPasteResponseStructure.Size = New System.Drawing.Size(290, 26)
        Me.ToolStripMenuItemPasteResponseStructure.Text = "Paste structure of responses"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(287, 6)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = My.Resources.Resources.EditDelete
        Me.DeleteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(290, 26)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolbarToolStripMenuItem, Me.DetailIndToolStripMenuItem, Me.PlanningToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'ToolbarToolStripMenuItem
        '
        Me.ToolbarToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TextToolBarToolStripMenuItem, Me.LayOutToolBarToolStripMenuItem})
        Me.ToolbarToolStripMenuItem.Name = "ToolbarToolStripMenuItem"
        Me.ToolbarToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.ToolbarToolStripMenuItem.Text = "&Toolbars"
        '
        'TextToolBarToolStripMenuItem
        '
        Me.TextToolBarToolStripMenuItem.Checked = True
        Me.TextToolBarToolStripMenuItem.CheckOnClick = True
        Me.TextToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TextToolBarToolStripMenuItem.Name = "TextToolBarToolStripMenuItem"
        Me.TextToolBarToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.TextToolBarToolStripMenuItem.Text = "Text Formating"
        '
        'LayOutToolBarToolStripMenuItem
        '
        Me.LayOutToolBarToolStripMenuItem.Checked = True
        Me.LayOutToolBarToolStripMenuItem.CheckOnClick = True
        Me.LayOutToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LayOutToolBarToolStripMenuItem.Name = "LayOutToolBarToolStripMenuItem"
        Me.LayOutToolBarToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.LayOutToolBarToolStripMenuItem.Text = "Lay-out"
        '
        'DetailIndToolStripMenuItem
        '
        Me.DetailIndToolStripMenuItem.Name = "DetailIndToolStripMenuItem"
        Me.DetailIndToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.DetailIndToolStripMenuItem.Text = "&Detail window"
        '
        'PlanningToolStripMenuItem
        '
        Me.PlanningToolStripMenuItem.Name = "PlanningToolStripMenuItem"
        Me.PlanningToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.PlanningToolStripMenuItem.Text = "Planning"
        '
        'LayOutToolStripMenuItem
        '
        Me.LayOutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ColumnsToolStripMenuItem, Me.PageLayoutToolStripMenuItem, Me.ToolStripSeparator10, Me.RepeatPurposesToolStripMenuItem, Me.RepeatOutputsToolStripMenuItem, Me.ToolStripSeparator9, Me.ShowToolStripMenuItem, Me.HideEmptyCellsToolStripMenuItem})
        Me.LayOutToolStripMenuItem.Name = "LayOutToolStripMenuItem"
        Me.LayOutToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.LayOutToolStripMenuItem.Text = "Lay-out"
        '
        'ColumnsToolStripMenuItem
        '
        Me.ColumnsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ObjectivesToolStripMenuItem, Me.IndicatorsToolStripMenuItem, Me.VerificationSourceToolStripMenuItem, Me.AssumptionsToolStripMenuItem})
        Me.ColumnsToolStripMenuItem.Name = "ColumnsToolStripMenuItem"
        Me.ColumnsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ColumnsToolStripMenuItem.Text = "Columns..."
        '
        'ObjectivesToolStripMenuItem
        '
        Me.ObjectivesToolStripMenuItem.Checked = True
        Me.ObjectivesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ObjectivesToolStripMenuItem.Enabled = False
        Me.ObjectivesToolStripMenuItem.Name = "ObjectivesToolStripMenuItem"
        Me.ObjectivesToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ObjectivesToolStripMenuItem.Text = "Project logic"
        '
        'IndicatorsToolStripMenuItem
        '
        Me.IndicatorsToolStripMenuItem.Checked = True
        Me.IndicatorsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IndicatorsToolStripMenuItem.Name = "IndicatorsToolStripMenuItem"
        Me.IndicatorsToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.IndicatorsToolStripMenuItem.Text = "Indicators"
        '
        'VerificationSourceToolStripMenuItem
        '
        Me.VerificationSourceToolStripMenuItem.Checked = True
        Me.VerificationSourceToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VerificationSourceToolStripMenuItem.Name = "VerificationSourceToolStripMenuItem"
        Me.VerificationSourceToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.VerificationSourceToolStripMenuItem.Text = "Verification sources"
        '
        'AssumptionsToolStripMenuItem
        '
        Me.AssumptionsToolStripMenuItem.Checked = True
        Me.AssumptionsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AssumptionsToolStripMenuItem.Name = "AssumptionsToolStripMenuItem"
        Me.AssumptionsToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.AssumptionsToolStripMenuItem.Text = "Assumptions"
        '
        'PageLayoutToolStripMenuItem
        '
        Me.PageLayoutToolStripMenuItem.Name = "PageLayoutToolStripMenuItem"
        Me.PageLayoutToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.PageLayoutToolStripMenuItem.Text = "Page lay-out..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(159, 6)
        '
        'RepeatPurposesToolStripMenuItem
        '
        Me.RepeatPurposesToolStripMenuItem.Checked = True
        Me.RepeatPurposesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RepeatPurposesToolStripMenuItem.Name = "RepeatPurposesToolStripMenuItem"
        Me.RepeatPurposesToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.RepeatPurposesToolStripMenuItem.Text = "Repeat purposes"
        '
        'RepeatOutputsToolStripMenuItem
        '
        Me.RepeatOutputsToolStripMenuItem.Checked = True
        Me.RepeatOutputsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RepeatOutputsToolStripMenuItem.Name = "RepeatOutputsToolStripMenuItem"
        Me.RepeatOutputsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.RepeatOutputsToolStripMenuItem.Text = "Repeat outputs"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(159, 6)
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProcessIndicatorsToolStripMenuItem, Me.MeansAndBudgetToolStripMenuItem})
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ShowToolStripMenuItem.Text = "Show..."
        '
        'ProcessIndicatorsToolStripMenuItem
        '
        Me.ProcessIndicatorsToolStripMenuItem.Name = "ProcessIndicatorsToolStripMenuItem"
        Me.ProcessIndicatorsToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ProcessIndicatorsToolStripMenuItem.Text = "Process indicators"
        '
        'MeansAndBudgetToolStripMenuItem
        '
        Me.MeansAndBudgetToolStripMenuItem.Checked = True
        Me.MeansAndBudgetToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MeansAndBudgetToolStripMenuItem.Name = "MeansAndBudgetToolStripMenuItem"
        Me.MeansAndBudgetToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.MeansAndBudgetToolStripMenuItem.Text = "Resources and budget"
        '
        'HideEmptyCellsToolStripMenuItem
        '
        Me.HideEmptyCellsToolStripMenuItem.Name = "HideEmptyCellsToolStripMenuItem"
        Me.HideEmptyCellsToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.HideEmptyCellsToolStripMenuItem.Text = "Hide empty cells"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomizeToolStripMenuItem, Me.OptionsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'CustomizeToolStripMenuItem
        '
        Me.CustomizeToolStripMenuItem.Name = "CustomizeToolStripMenuItem"
        Me.CustomizeToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.CustomizeToolStripMenuItem.Text = "&Customize..."
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.OptionsToolStripMenuItem.Text = "&Options..."
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem, Me.toolStripSeparator5, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.IndexToolStripMenuItem.Text = "&Index"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SearchToolStripMenuItem.Text = "&Search"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(149, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainerLogFrame)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.StatusStripBottom)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(887, 466)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(887, 571)
        Me.ToolStripContainer1.TabIndex = 17
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuGeneral)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tspStandard)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tspFormatting)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tspLayOut)
        '
        'SplitContainerLogFrame
        '
        Me.SplitContainerLogFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerLogFrame.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerLogFrame.Name = "SplitContainerLogFrame"
        Me.SplitContainerLogFrame.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainerLogFrame.Size = New System.Drawing.Size(887, 444)
        Me.SplitContainerLogFrame.SplitterDistance = 163
        Me.SplitContainerLogFrame.TabIndex = 2
        '
        'StatusStripBottom
        '
        Me.StatusStripBottom.Location = New System.Drawing.Point(0, 444)
        Me.StatusStripBottom.Name = "StatusStripBottom"
        Me.StatusStripBottom.Size = New System.Drawing.Size(887, 22)
        Me.StatusStripBottom.TabIndex = 1
        Me.StatusStripBottom.Text = "StatusStrip1"
        '
        'tspStandard
        '
        Me.tspStandard.BackgroundImage = CType(resources.GetObject("tspStandard.BackgroundImage"), System.Drawing.Image)
        Me.tspStandard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tspStandard.Dock = System.Windows.Forms.DockStyle.None
        Me.tspStandard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.toolStripSeparator13, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.toolStripSeparator14, Me.DeleteToolStripButton, Me.ToolStripSplitButtonUndo, Me.ToolStripSplitButtonRedo, Me.ToolStripSeparator15, Me.HelpToolStripButton})
        Me.tspStandard.Location = New System.Drawing.Point(3, 24)
        Me.tspStandard.Name = "tspStandard"
        Me.tspStandard.Size = New System.Drawing.Size(372, 27)
        Me.tspStandard.TabIndex = 16
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.NewToolStripButton.Text = "&New"
        Me.NewToolStripButton.ToolTipText = "New logframe"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.OpenToolStripButton.Text = "&Open"
        Me.OpenToolStripButton.ToolTipText = "Open logframe"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.SaveToolStripButton.Text = "&Save"
        Me.SaveToolStripButton.ToolTipText = "Save logframe"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.PrintToolStripButton.Text = "&Print"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Font = New System.Drawing.Font("Wingdings", 13.0!)
        Me.PrintPreviewToolStripButton.Image = CType(resources.GetObject("PrintPreviewToolStripButton.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.PrintPreviewToolStripButton.Text = "3"
        Me.PrintPreviewToolStripButton.ToolTipText = "Print preview"
        '
        'toolStripSeparator13
        '
        Me.toolStripSeparator13.Name = "toolStripSeparator13"
        Me.toolStripSeparator13.Size = New System.Drawing.Size(6, 27)
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.CutToolStripButton.Text = "C&ut text (cut cells with right mouse button)"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.CopyToolStripButton.Text = "&Copy text (copy cells with right mouse button)"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.PasteToolStripButton.Text = "&Paste text (paste cells with right mouse button)"
        '
        'toolStripSeparator14
        '
        Me.toolStripSeparator14.Name = "toolStripSeparator14"
        Me.toolStripSeparator14.Size = New System.Drawing.Size(6, 27)
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteToolStripButton.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.DeleteToolStripButton.Text = "X"
        Me.DeleteToolStripButton.ToolTipText = "Delete"
        '
        'ToolStripSplitButtonUndo
        '
        Me.ToolStripSplitButtonUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButtonUndo.Image = CType(resources.GetObject("ToolStripSplitButtonUndo.Image"), System.Drawing.Image)
        Me.ToolStripSplitButtonUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButtonUndo.Name = "ToolStripSplitButtonUndo"
        Me.ToolStripSplitButtonUndo.Size = New System.Drawing.Size(52, 24)
        Me.ToolStripSplitButtonUndo.Text = "Undo"
        '
        'ToolStripSplitButtonRedo
        '
        Me.ToolStripSplitButtonRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButtonRedo.Image = CType(resources.GetObject("ToolStripSplitButtonRedo.Image"), System.Drawing.Image)
        Me.ToolStripSplitButtonRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButtonRedo.Name = "ToolStripSplitButtonRedo"
        Me.ToolStripSplitButtonRedo.Size = New System.Drawing.Size(50, 24)
        Me.ToolStripSplitButtonRedo.Text = "Redo"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 27)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(24, 24)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'tspFormatting
        '
        Me.tspFormatting.BackgroundImage = CType(resources.GetObject("tspFormatting.BackgroundImage"), System.Drawing.Image)
        Me.tspFormatting.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tspFormatting.Dock = System.Windows.Forms.DockStyle.None
        Me.tspFormatting.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbFonts, Me.cmbFontSize, Me.buttonTextBold, Me.buttonTextItalics, Me.buttonTextUnderlined, Me.buttonTextStrikeThrough, Me.ToolStripSeparator6, Me.buttonTextSuperscript, Me.buttonTextSubscript, Me.ToolStripSeparator7, Me.buttonTextColor, Me.buttonTextBackGround, Me.ToolStripSeparator8, Me.buttonParAlignLeft, Me.buttonParAlignCentre, Me.buttonParAlignRight})
        Me.tspFormatting.Location = New System.Drawing.Point(3, 51)
        Me.tspFormatting.Name = "tspFormatting"
        Me.tspFormatting.Size = New System.Drawing.Size(518, 27)
        Me.tspFormatting.TabIndex = 17
        Me.tspFormatting.Text = "ToolStrip1"
        '
        'cmbFonts
        '
        Me.cmbFonts.MaxDropDownItems = 12
        Me.cmbFonts.Name = "cmbFonts"
        Me.cmbFonts.Size = New System.Drawing.Size(121, 27)
        '
        'cmbFontSize
        '
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(75, 27)
        '
        'buttonTextBold
        '
        Me.buttonTextBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextBold.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.buttonTextBold.Image = CType(resources.GetObject("buttonTextBold.Image"), System.Drawing.Image)
        Me.buttonTextBold.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextBold.Name = "buttonTextBold"
        Me.buttonTextBold.Size = New System.Drawing.Size(24, 24)
        Me.buttonTextBold.Text = "B"
        Me.buttonTextBold.ToolTipText = "Bold"
        '
        'buttonTextItalics
        '
        Me.buttonTextItalics.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextItalics.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic)
        Me.buttonTextItalics.Image = CType(resources.GetObject("buttonTextItalics.Image"), System.Drawing.Image)
        Me.buttonTextItalics.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextItalics.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextItalics.Name = "buttonTextItalics"
        Me.buttonTextItalics.Size = New System.Drawing.Size(24, 24)
        Me.buttonTextItalics.Text = "I"
        Me.buttonTextItalics.ToolTipText = "Italics"
        '
        'buttonTextUnderlined
        '
        Me.buttonTextUnderlined.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextUnderlined.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.buttonTextUnderlined.Image = CType(resources.GetObject("buttonTextUnderlined.Image"), System.Drawing.Image)
        Me.buttonTextUnderlined.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextUnderlined.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextUnderlined.Name = "buttonTextUnderlined"
        Me.buttonTextUnderlined.Size = New System.Drawing.Size(24, 24)
        Me.buttonTextUnderlined.Text = "U"
        Me.buttonTextUnderlined.ToolTipText = "Underline"
        '
        'buttonTextStrikeThrough
        '
        Me.buttonTextStrikeThrough.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextStrikeThrough.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Strikeout)
        Me.buttonTextStrikeThrough.Image = CType(resources.GetObject("buttonTextStrikeThrough.Image"), System.Drawing.Image)
        Me.buttonTextStrikeThrough.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextStrikeThrough.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextStrikeThrough.Name = "buttonTextStrikeThrough"
        Me.buttonTextStrikeThrough.Size = New System.Drawing.Size(24, 24)
        Me.buttonTextStrikeThrough.Text = "S"
        Me.buttonTextStrikeThrough.ToolTipText = "Strikethrough"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 27)
        '
        'buttonTextSuperscript
        '
        Me.buttonTextSuperscript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextSuperscript.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.buttonTextSuperscript.Image = CType(resources.GetObject("buttonTextSuperscript.Image"), System.Drawing.Image)
        Me.buttonTextSuperscript.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextSuperscript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextSuperscript.Name = "buttonTextSuperscript"
        Me.buttonTextSuperscript.Size = New System.Drawing.Size(24, 24)
        Me.buttonTextSuperscript.Text = "2"
        Me.buttonTextSuperscript.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.buttonTextSuperscript.ToolTipText = "Superscript"
        '
        'buttonTextSubscript
        '
        Me.buttonTextSubscript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextSubscript.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.buttonTextSubscript.Image = CType(resources.GetObject("buttonTextSubscript.Image"), System.Drawing.Image)
        Me.buttonTextSubscript.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextSubscript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextSubscript.Name = "buttonTextSubscript"
        Me.buttonTextSubscript.Size = New System.Drawing.Size(24, 24)
        Me.buttonTextSubscript.Text = "2"
        Me.buttonTextSubscript.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.buttonTextSubscript.ToolTipText = "Subscript"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 27)
        '
        'buttonTextColor
        '
        Me.buttonTextColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.buttonTextColor.Image = CType(resources.GetObject("buttonTextColor.Image"), System.Drawing.Image)
        Me.buttonTextColor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextColor.Name = "buttonTextColor"
        Me.buttonTextColor.Size = New System.Drawing.Size(36, 24)
        Me.buttonTextColor.Text = "A"
        Me.buttonTextColor.ToolTipText = "Text Colour"
        '
        'buttonTextBackGround
        '
        Me.buttonTextBackGround.BackColor = System.Drawing.Color.Yellow
        Me.buttonTextBackGround.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonTextBackGround.Image = CType(resources.GetObject("buttonTextBackGround.Image"), System.Drawing.Image)
        Me.buttonTextBackGround.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonTextBackGround.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonTextBackGround.Name = "buttonTextBackGround"
        Me.buttonTextBackGround.Size = New System.Drawing.Size(36, 24)
        Me.buttonTextBackGround.Text = "A"
        Me.buttonTextBackGround.ToolTipText = "Marker"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 27)
        '
        'buttonParAlignLeft
        '
        Me.buttonParAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonParAlignLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.buttonParAlignLeft.Image = CType(resources.GetObject("buttonParAlignLeft.Image"), System.Drawing.Image)
        Me.buttonParAlignLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonParAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonParAlignLeft.Name = "buttonParAlignLeft"
        Me.buttonParAlignLeft.Size = New System.Drawing.Size(24, 24)
        Me.buttonParAlignLeft.Text = "L"
        Me.buttonParAlignLeft.ToolTipText = "Align Left"
        '
        'buttonParAlignCentre
        '
        Me.buttonParAlignCentre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonParAlignCentre.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.buttonParAlignCentre.Image = CType(resources.GetObject("buttonParAlignCentre.Image"), System.Drawing.Image)
        Me.buttonParAlignCentre.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonParAlignCentre.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonParAlignCentre.Name = "buttonParAlignCentre"
        Me.buttonParAlignCentre.Size = New System.Drawing.Size(24, 24)
        Me.buttonParAlignCentre.Text = "C"
        Me.buttonParAlignCentre.ToolTipText = "Align Centre"
        '
        'buttonParAlignRight
        '
        Me.buttonParAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonParAlignRight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.buttonParAlignRight.Image = CType(resources.GetObject("buttonParAlignRight.Image"), System.Drawing.Image)
        Me.buttonParAlignRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonParAlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonParAlignRight.Name = "buttonParAlignRight"
        Me.buttonParAlignRight.Size = New System.Drawing.Size(24, 24)
        Me.buttonParAlignRight.Text = "R"
        Me.buttonParAlignRight.ToolTipText = "Align Right"
        '
        'tspLayOut
        '
        Me.tspLayOut.BackgroundImage = CType(resources.GetObject("tspLayOut.BackgroundImage"), System.Drawing.Image)
        Me.tspLayOut.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.tspLayOut.Dock = System.Windows.Forms.DockStyle.None
        Me.tspLayOut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbShowIndOrMeans, Me.ToolStripSeparator11, Me.buttonViewStruct, Me.btnViewIndicators, Me.btnViewVerificationSources, Me.btnViewAssumptions, Me.ToolStripSeparator12, Me.buttonHideNew, Me.ToolStripSeparator23, Me.buttonViewDetails, Me.buttonPlanning})
        Me.tspLayOut.Location = New System.Drawing.Point(3, 78)
        Me.tspLayOut.Name = "tspLayOut"
        Me.tspLayOut.Size = New System.Drawing.Size(420, 27)
        Me.tspLayOut.TabIndex = 18
        '
        'cmbShowIndOrMeans
        '
        Me.cmbShowIndOrMeans.Items.AddRange(New Object() {"Process indicators", "Ressources and budget"})
        Me.cmbShowIndOrMeans.Name = "cmbShowIndOrMeans"
        Me.cmbShowIndOrMeans.Size = New System.Drawing.Size(150, 27)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 27)
        '
        'buttonViewStruct
        '
        Me.buttonViewStruct.BackColor = System.Drawing.Color.White
        Me.buttonViewStruct.Checked = True
        Me.buttonViewStruct.CheckState = System.Windows.Forms.CheckState.Checked
        Me.buttonViewStruct.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonViewStruct.Enabled = False
        Me.buttonViewStruct.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.buttonViewStruct.Image = My.Resources.Resources.LayOutProjectLogic
        Me.buttonViewStruct.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonViewStruct.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonViewStruct.Name = "buttonViewStruct"
        Me.buttonViewStruct.Size = New System.Drawing.Size(24, 24)
        Me.buttonViewStruct.Text = "L"
        Me.buttonViewStruct.ToolTipText = "Show framework logic column"
        '
        'btnViewIndicators
        '
        Me.btnViewIndicators.BackColor = System.Drawing.Color.White
        Me.btnViewIndicators.CheckOnClick = True
        Me.btnViewIndicators.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnViewIndicators.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnViewIndicators.Image = CType(resources.GetObject("btnViewIndicators.Image"), System.Drawing.Image)
        Me.btnViewIndicators.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnViewIndicators.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnViewIndicators.Name = "btnViewIndicators"
        Me.btnViewIndicators.Size = New System.Drawing.Size(24, 24)
        Me.btnViewIndicators.Text = "I"
        Me.btnViewIndicators.ToolTipText = "Show indicators column"
        '
        'btnViewVerificationSources
        '
        Me.btnViewVerificationSources.BackColor = System.Drawing.Color.White
        Me.btnViewVerificationSources.CheckOnClick = True
        Me.btnViewVerificationSources.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnViewVerificationSources.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnViewVerificationSources.Image = CType(resources.GetObject("btnViewVerificationSources.Image"), System.Drawing.Image)
        Me.btnViewVerificationSources.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnViewVerificationSources.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnViewVerificationSources.Name = "btnViewVerificationSources"
        Me.btnViewVerificationSources.Size = New System.Drawing.Size(24, 24)
        Me.btnViewVerificationSources.Text = "V"
        Me.btnViewVerificationSources.ToolTipText = "Show verification means column"
        '
        'btnViewAssumptions
        '
        Me.btnViewAssumptions.BackColor = System.Drawing.Color.White
        Me.btnViewAssumptions.CheckOnClick = True
        Me.btnViewAssumptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnViewAssumptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnViewAssumptions.Image = CType(resources.GetObject("btnViewAssumptions.Image"), System.Drawing.Image)
        Me.btnViewAssumptions.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnViewAssumptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnViewAssumptions.Name = "btnViewAssumptions"
        Me.btnViewAssumptions.Size = New System.Drawing.Size(24, 24)
        Me.btnViewAssumptions.Text = "A"
        Me.btnViewAssumptions.ToolTipText = "Show assumptions column"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 27)
        '
        'buttonHideNew
        '
        Me.buttonHideNew.CheckOnClick = True
        Me.buttonHideNew.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Strikeout)
        Me.buttonHideNew.Image = CType(resources.GetObject("buttonHideNew.Image"), System.Drawing.Image)
        Me.buttonHideNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonHideNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonHideNew.Name = "buttonHideNew"
        Me.buttonHideNew.Size = New System.Drawing.Size(44, 24)
        Me.buttonHideNew.Text = "empty"
        Me.buttonHideNew.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.buttonHideNew.ToolTipText = "Hide empty cells"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(6, 27)
        '
        'buttonViewDetails
        '
        Me.buttonViewDetails.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonViewDetails.Image = CType(resources.GetObject("buttonViewDetails.Image"), System.Drawing.Image)
        Me.buttonViewDetails.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonViewDetails.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonViewDetails.Name = "buttonViewDetails"
        Me.buttonViewDetails.Size = New System.Drawing.Size(44, 24)
        Me.buttonViewDetails.Text = "Show details..."
        Me.buttonViewDetails.ToolTipText = "Details..."
        '
        'buttonPlanning
        '
        Me.buttonPlanning.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.buttonPlanning.Image = CType(resources.GetObject("buttonPlanning.Image"), System.Drawing.Image)
        Me.buttonPlanning.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.buttonPlanning.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.buttonPlanning.Name = "buttonPlanning"
        Me.buttonPlanning.Size = New System.Drawing.Size(54, 24)
        Me.buttonPlanning.Text = "Planning"
        Me.buttonPlanning.ToolTipText = "Show planning of entire project"
        '
        'ToolStripStatusLabel_Message
        '
        Me.ToolStripStatusLabel_Message.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel_Message.Name = "ToolStripStatusLabel_Message"
        Me.ToolStripStatusLabel_Message.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel_Message.Text = "Ready"
        '
        'HelpProviderLF
        '
        Me.HelpProviderLF.HelpNamespace = "Logframer 1.0 Help.chm"
        '
        'frmLogFrame
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(887, 571)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.HelpProviderLF.SetHelpKeyword(Me, "")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuGeneral
        Me.Name = "frmLogFrame"
        Me.HelpProviderLF.SetShowHelp(Me, True)
        Me.Text = "LogFramer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuGeneral.ResumeLayout(False)
        Me.MenuGeneral.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainerLogFrame.ResumeLayout(False)
        Me.tspStandard.ResumeLayout(False)
        Me.tspStandard.PerformLayout()
        Me.tspFormatting.ResumeLayout(False)
        Me.tspFormatting.PerformLayout()
        Me.tspLayOut.ResumeLayout(False)
        Me.tspLayOut.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
