Partial Class frmLogFrame
    Inherits System.Windows.Forms.Form

    Friend WithEvents PageLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents buttonViewDetails As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemImportFromExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportLfToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportLfToWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopyResponseStructure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPasteResponseStructure As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportIndicatorsToWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectAllText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemSelectAllStructs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectAllIndicators As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectAllVerificationSources As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectAllResponses As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectAllResources As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectAllBudgetItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSelectAllAssumptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintLogFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintIndicators As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintPreviewOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPreviewLogFrame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPreviewIndicators As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintPartners As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintTargetGroups As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPreviewPartners As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPreviewTargetGroups As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintPMF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPreviewPMF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportPmfToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportPmfToWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrintRiskRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPreviewRiskRegister As System.Windows.Forms.ToolStripMenuItem
End Class
