' A Windows Forms window built around the DataGridViewLF grid. It declares its menu and toolbar
' items, including Undo and Redo split buttons and export, print and preview items. It also keeps
' the editing state those controls share: the active grid and its name, "select all" flags for
' each kind of item, text-style flags, copied indicator data, and separate undo and redo lists.
' The constructor only calls InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLogFrame
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportRiskRegisterToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportRiskRegisterToWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents buttonPlanning As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPrintPlanning As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemPreviewPlanning As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlanningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSplitButtonUndo As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSplitButtonRedo As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripMenuItemCopyResponse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPasteResponse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpProviderLF As System.Windows.Forms.HelpProvider
    ''' <summary>
    ''' Field initializers run in declaration order, so this grid must be created before the next
    ''' field reads it. Otherwise objCurrentDataGridView would start as Nothing.
    ''' </summary>
    Friend WithEvents dgLogFrame As DataGridViewLF = New DataGridViewLF

    Private objCurrentDataGridView As DataGridView = dgLogFrame
    ''' <summary>
    ''' This name starts out matching the grid that objCurrentDataGridView points to, so the two
    ''' describe the same control.
    ''' </summary>
    Private strCurrentControl As String = "dgLogFrame"
    Private UserSelected As Boolean
    Private boolSelectedAllText As Boolean
    Private boolSelectedAllStructs As Boolean
    Private boolSelectedAllIndicators As Boolean

    Private boolSelectedAllVerificationSources As Boolean
    Private boolSelectedAllResources As Boolean
    Private boolSelectedAllResourceBudgets As Boolean
    Private boolSelectedAllBudgetItems As Boolean
    Private boolSelectedAllResponses As Boolean
    Private boolSelectedAllAssumptions As Boolean
    Private intTextSelected As Integer
    Public dgLogFrameHelper As New RichTextPainter
    Public dgvResponsesHelper As New RichTextPainter
    Public NewDetail As New UserControl
    Friend WithEvents CurrentDetail As UserControl
    ''' <summary>
    ''' Stays Nothing until an indicator structure is copied.
    ''' </summary>
    Public CopyIndicatorStructure As Indicator = Nothing
    ''' <summary>
    ''' An untyped ArrayList, so reading an entry back needs a cast.
    ''' </summary>
    Public CopyIndicatorResponses As New ArrayList
    Private boolTextBold, boolTextItalic, boolTextUnderline, boolTextStrikeOut As Boolean

    Public FontNameModifiedByUser As Boolean
    Public FontSizeModifiedByUser As Boolean
    Public dragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' Undo and redo keep separate list instances, and UndoBuffer holds a single item apart from
    ''' both.
    ''' </summary>
    Public UndoList As New UndoList
    Public UndoBuffer As New UndoListItem
    Public RedoList As New UndoList

    ''' <summary>
    ''' Field initializers run before InitializeComponent, so dgLogFrame already exists when the
    ''' designer code runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
