' Handles the main form's File, Edit and View menus: it creates, opens and saves a log frame as
' XML, launches import, export, print and preview dialogs, copies indicator responses between
' indicators, and toggles column, toolbar and detail-pane display. The open document's name and
' full path live in My.Settings (setDocName and setDocPath), which SetDocName, NewLogFrame,
' OpenLogFrame and SaveLogFrame all read or write, so those settings are the shared record of
' which file is current. New, Open and Import each replace the LogFrame field wholesale and then
' call dgLogFrame.Reload, so the grid is rebuilt from the new object. The copy handlers fill
' CopyIndicatorStructure and CopyIndicatorResponses, which the paste handlers read later, so a
' copy has to come before its paste. The view toggles flip a setting, keep the menu item and
' toolbar button in step, and then ask the grid to rebuild its columns.
Imports System.Xml.Serialization

Partial Public Class frmLogFrame
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks the user where to save and writes the chosen file name and full path back through the
    ''' two ByRef parameters, which SaveLogFrame reads right after the call. If the dialog is
    ''' cancelled, both parameters keep their values, so an empty path stays empty and SaveLogFrame
    ''' returns without writing. The dialog opens in the folder of the current document, or in My
    ''' Documents when there is none.
    ''' </summary>
    Private Sub SetDocName(ByRef strDocName, ByRef strDocPath)
        Dim fNewDoc As New SaveFileDialog
        Dim strUserPath As String, dirFile As IO.DirectoryInfo, strParentPath As String
        Dim strFileName As String

        ' Fallback start folder, used when there is no current path or its parent comes back
        ' empty.
        strUserPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        ' FilterIndex 1 selects the first description/pattern pair, and DefaultExt is added when
        ' the user types a name without an extension, so "plan" is saved as "plan.lfr".
        fNewDoc.Filter = "LogFramer files (*.lfr)|*.lfr|All files (*.*)|*.*"
        fNewDoc.FilterIndex = 1
        fNewDoc.DefaultExt = "lfr"

        If strDocPath = "" Then
            fNewDoc.InitialDirectory = strUserPath
        Else
            ' The full file path is wrapped as a DirectoryInfo only to reach its Parent. For
            ' example, D:\Projects\plan.lfr gives D:\Projects as the start folder.
            dirFile = My.Computer.FileSystem.GetDirectoryInfo(strDocPath)
            strParentPath = dirFile.Parent.ToString
            If strParentPath = "" Then strParentPath = strUserPath
            fNewDoc.InitialDirectory = strParentPath
            ' Pre-fills the current name so Save As proposes the existing file.
            If strDocName <> "" Then fNewDoc.FileName = strDocName
        End If

        If fNewDoc.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' FileName is the full path. Name on the DirectoryInfo built from it is the last path
            ' segment, for example "plan.lfr", and that becomes the document name.
            strDocPath = fNewDoc.FileName
            dirFile = My.Computer.FileSystem.GetDirectoryInfo(strDocPath)
            strDocName = dirFile.Name
            ' The new name and path are stored before LogFrameTitle runs, and later plain saves
            ' reuse them without prompting.
            My.Settings.setDocName = CType(strDocName, String)
            My.Settings.setDocPath = CType(strDocPath, String)
            LogFrameTitle()
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        NewLogFrame()
    End Sub

    ''' <summary>
    ''' Runs only when CancelIfNotSaved returns False. The undo history is cleared before LogFrame
    ''' is replaced, so no old entries can be applied to the new frame. Blanking both settings makes
    ''' the next plain Save go through SetDocName, because SaveLogFrame prompts whenever the stored
    ''' name is empty.
    ''' </summary>
    Public Sub NewLogFrame()
        If CancelIfNotSaved() = False Then
            ClearUndo()
            LogFrame = New LogFrame
            My.Settings.setDocName = ""
            My.Settings.setDocPath = ""
            ' The current cell is set to (1, 1) before Reload rebuilds the rows, and ShowDetail
            ' then fills the detail pane for that cell.
            dgLogFrame.CurrentCell = dgLogFrame.Item(1, 1)
            dgLogFrame.Reload()
            LogFrameTitle()
            ShowDetail()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the user cancels the pending action. A frame with no goals and no
    ''' purposes returns False without asking. A frame with content asks only when it was never
    ''' named or the undo list is not empty. Otherwise neither inner branch runs and the function
    ''' keeps its default value, False.
    ''' </summary>
    Private Function CancelIfNotSaved() As Boolean
        Dim Result As Integer
        Dim CurrentName As String
        Dim ResultBox As Microsoft.VisualBasic.MsgBoxResult

        CurrentName = My.Settings.setDocName.ToString
        If LogFrame.Goals.Count > 0 Or LogFrame.Purposes.Count > 0 Then
            If CurrentName = "" Or UndoList.Count > 0 Then
                ResultBox = MsgBox("Do you want to save the changes in your logical frame?", _
                  MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                If ResultBox = MsgBoxResult.Yes Then
                    ' Passes True, so even a document that already has a name goes through the
                    ' save-file dialog before the pending action continues.
                    SaveLogFrame(True)
                    CancelIfNotSaved = False
                ElseIf ResultBox = MsgBoxResult.No Then
                    CancelIfNotSaved = False
                Else
                    CancelIfNotSaved = True
                End If
            End If
        Else
            CancelIfNotSaved = False
        End If
    End Function

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        OpenLogFrame()
    End Sub

    ''' <summary>
    ''' Loads a log frame from an XML file chosen by the user. The stored name and path, the title,
    ''' the undo history, the grid and the detail pane are updated only after deserialization
    ''' succeeds. If the dialog is cancelled, nothing changes.
    ''' </summary>
    Public Sub OpenLogFrame()
        Dim fOpenLf As New OpenFileDialog
        Dim dirFile As IO.DirectoryInfo, strParentPath As String, strUserPath As String
        Dim strDocName As String, strDocPath As String 'strDocName holds Name, strDocPath is full path.
        Dim strFileName As String

        ' The stored path is used here only to choose the dialog's start folder. The name and path
        ' are overwritten once a file is loaded.
        strDocName = My.Settings.setDocName.ToString
        strDocPath = My.Settings.setDocPath.ToString
        strUserPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        fOpenLf.Filter = "LogFramer files (*.lfr)|*.lfr|All files (*.*)|*.*"
        fOpenLf.FilterIndex = 1
        fOpenLf.DefaultExt = "lfr"

        If strDocPath = "" Then
            fOpenLf.InitialDirectory = strUserPath
        Else
            dirFile = My.Computer.FileSystem.GetDirectoryInfo(strDocPath)
            strParentPath = dirFile.Parent.ToString
            If strParentPath = "" Then strParentPath = strUserPath
            fOpenLf.InitialDirectory = strParentPath
        End If
        If fOpenLf.ShowDialog = Windows.Forms.DialogResult.OK Then
            strDocPath = fOpenLf.FileName

            ' The same serializer type (LogFrame) is used by SaveLogFrame, so files written there
            ' load back here.
            Dim xmlnew As XmlSerializer = New XmlSerializer(GetType(LogFrame))
            Dim fs As New IO.FileStream(strDocPath, IO.FileMode.Open)
            ' XmlSerializer reports malformed or mismatched XML as an InvalidOperationException.
            ' In that case LogFrame is never assigned, so the frame in memory and the stored name
            ' and path stay as they were.
            Try
                LogFrame = CType(xmlnew.Deserialize(fs), LogFrame)
            Catch ex As InvalidOperationException
                fs.Close()
                MsgBox("Could not open LogFrame", , "Error while opening")
                Return
            End Try

            ' The document name is derived the same way as in SetDocName: the last segment of the
            ' full path.
            dirFile = My.Computer.FileSystem.GetDirectoryInfo(strDocPath)
            strDocName = dirFile.Name

            My.Settings.setDocName = CType(strDocName, String)
            My.Settings.setDocPath = CType(strDocPath, String)

            LogFrameTitle()
            ' The undo history is cleared only after the new frame is in place, so earlier edits
            ' cannot be undone into the loaded document.
            ClearUndo()

            ' Runs on the newly loaded frame before the grid and detail pane are refreshed.
            LogFrame.LoadCustomMeasureUnits()
            dgLogFrame.Reload()
            ShowDetail()

            ' On the success path the stream stays open until here, after the grid has been
            ' rebuilt.
            fs.Close()
            fs.Dispose()
            fs = Nothing
            xmlnew = Nothing

        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Call SaveLogFrame(False)
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Call SaveLogFrame(True)
    End Sub

    ''' <summary>
    ''' boolSaveAs = True always prompts for a file. False prompts only while the document has no
    ''' stored name. An empty path after that step means the dialog was cancelled, and the method
    ''' returns without writing.
    ''' </summary>
    Public Sub SaveLogFrame(ByVal boolSaveAs As Boolean)
        Dim strDocName As String, strDocPath As String 'strDocName holds Name, strDocPath is full path.

        strDocName = My.Settings.setDocName
        strDocPath = My.Settings.setDocPath
        'Call SetDocName to ask for a filename and pathname
        'if (1) no filename exists or (2) user choses Save As
        If strDocName = "" Or boolSaveAs Then
            SetDocName(strDocName, strDocPath)
        End If
        If strDocPath = "" Then Return
        Try

            Dim xmlnew As New XmlSerializer(GetType(LogFrame))
            ' FileMode.Create truncates an existing file, so the previous contents are fully
            ' replaced by the new XML.
            Dim fs As New IO.FileStream(strDocPath, IO.FileMode.Create, IO.FileAccess.Write)
            ' The inner Finally closes the stream even when Serialize throws. The outer Catch then
            ' reports only IOException failures from opening or writing the file.
            Try
                xmlnew.Serialize(fs, LogFrame)
            Finally
                fs.Close()
            End Try
            fs.Dispose()
            fs = Nothing
            xmlnew = Nothing

        Catch ex As System.IO.IOException
            MsgBox("Could not save LogFrame", , "Error while saving")

        End Try

    End Sub

    ''' <summary>
    ''' Replaces LogFrame with the frame built by the import dialog, but only when the dialog
    ''' returns OK. The stored document name and path and the undo list are not changed here.
    ''' </summary>
    Private Sub ToolStripMenuItemImportFromExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemImportFromExcel.Click
        Dim dialog As New DialogImportFromExcel()

        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LogFrame = dialog.ImportLogFrame()
            dgLogFrame.Reload()
            ShowDetail()
        End If
    End Sub

    Private Sub ToolStripMenuItemImportFromCalc_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim classOO As New classOpenOffice
        classOO.Test()
    End Sub

    ''' <summary>
    ''' This export reads the grid's row list rather than the LogFrame object, while the other
    ''' export handlers below pass LogFrame itself.
    ''' </summary>
    Private Sub ToolStripMenuItemExportLfToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportLfToExcel.Click
        Dim ExcelClass As New ExcelIO()
        ExcelClass.ExportLogFrameToNewExcel(dgLogFrame.Grid)
    End Sub

    Private Sub ToolStripMenuItemExportLfToWord_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemExportLfToWord.Click
        Dim Export As New DialogExportToWord
        Export.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemExportIndicatorsToWord_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemExportIndicatorsToWord.Click
        Dim Export As New DialogExportToWordIndicators
        Export.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemExportPmfToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportPmfToExcel.Click
        Dim Export As New ExcelIO
        Export.ExportPmfToNewExcel(LogFrame)
    End Sub

    Private Sub ToolStripMenuItemExportPmfToWord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportPmfToWord.Click
        Dim Export As New WordIO
        Export.ExportPmfToNewDocument(LogFrame)
    End Sub

    Private Sub ToolStripMenuItemExportRiskRegisterToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportRiskRegisterToExcel.Click
        Dim Export As New ExcelIO
        Export.ExportRiskRegisterNewExcel(LogFrame)
    End Sub

    Private Sub ToolStripMenuItemExportRiskRegisterToWord_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemExportRiskRegisterToWord.Click
        Dim export As New WordIO
        export.ExportRiskRegisterToNewDocument(LogFrame)
    End Sub

#Region "Printing"
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripMenuItem.Click
        Print()
    End Sub

    Private Sub ToolStripMenuItemPrintLogFrame_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintLogFrame.Click
        PrintLogFrame()
    End Sub

    ''' <summary>
    ''' The partner dialog supplies an index. Printing happens only when the dialog closes with OK.
    ''' </summary>
    Private Sub ToolStripMenuItemPrintPartners_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintPartners.Click
        Dim Select_Partner As New DialogPrintPartners
        If Select_Partner.ShowDialog() = DialogResult.OK Then
            PrintPartners(Select_Partner.PartnerIndex)
        End If
    End Sub

    Private Sub ToolStripMenuItemPrintTargetGroups_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintTargetGroups.Click
        Dim Select_Tg As New DialogPrintTargetGroups
        If Select_Tg.ShowDialog() = DialogResult.OK Then
            PrintTargetGroups(Select_Tg.TargetGroupName)
        End If
    End Sub

    ''' <summary>
    ''' The indicator print takes both a section and a target-group name from the same dialog.
    ''' </summary>
    Private Sub ToolStripMenuItemPrintIndicators_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintIndicators.Click
        Dim Select_Section As New DialogPrintIndicators
        If Select_Section.ShowDialog() = DialogResult.OK Then
            PrintIndicators(Select_Section.PrintSection, Select_Section.TargetGroupName)
        End If
    End Sub

    Private Sub ToolStripMenuItemPrintPMF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintPMF.Click
        Dim Select_Section As New DialogPrintPMF
        If Select_Section.ShowDialog() = DialogResult.OK Then
            PrintPMF(Select_Section.PrintSection)
        End If
    End Sub

    Private Sub ToolStripMenuItemPrintRiskRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintRiskRegister.Click
        PrintRiskRegister()
    End Sub

    ''' <summary>
    ''' The planning dialog is seeded with the frame's start and end dates. CDate converts its
    ''' period values and throws InvalidCastException if one cannot be read as a date.
    ''' </summary>
    Private Sub ToolStripMenuItemPrintPlanning_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPrintPlanning.Click
        Dim Select_Section As New DialogPrintPlanning(LogFrame.StartDate, LogFrame.EndDate)
        If Select_Section.ShowDialog() = DialogResult.OK Then
            PrintPlanning(Select_Section.PlanningElements, Select_Section.PeriodView, CDate(Select_Section.PeriodFrom), CDate(Select_Section.PeriodUntil), Select_Section.OutputGuid)
        End If
    End Sub

#End Region

#Region "Print preview"
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        PrintPreview()
    End Sub

    ''' <summary>
    ''' The preview handlers mirror the print handlers one for one and use the same selection
    ''' dialogs. They differ only in calling the PrintPreview variants.
    ''' </summary>
    Private Sub ToolStripMenuItemPreviewLogFrame_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPreviewLogFrame.Click
        PrintPreviewLogFrame()
    End Sub

    Private Sub ToolStripMenuItemPreviewPartners_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPreviewPartners.Click
        Dim Select_Partner As New DialogPrintPartners
        If Select_Partner.ShowDialog() = DialogResult.OK Then
            PrintPreviewPartners(Select_Partner.PartnerIndex)
        End If
    End Sub

    Private Sub ToolStripMenuItemPreviewTargetGroups_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPreviewTargetGroups.Click
        Dim Select_Tg As New DialogPrintTargetGroups
        If Select_Tg.ShowDialog() = DialogResult.OK Then
            PrintPreviewTargetGroups(Select_Tg.TargetGroupName)
        End If
    End Sub

    Private Sub ToolStripMenuItemPreviewIndicators_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPreviewIndicators.Click
        Dim Select_Section As New DialogPrintIndicators
        If Select_Section.ShowDialog() = DialogResult.OK Then
            PrintPreviewIndicators(Select_Section.PrintSection, Select_Section.TargetGroupName)
        End If
    End Sub

    Private Sub ToolStripMenuItemPreviewPMF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPreviewPMF.Click
        Dim Select_Section As New DialogPrintPMF
        If Select_Section.ShowDialog() = DialogResult.OK Then
            PrintPreviewPMF(Select_Section.PrintSection)
        End If
    End Sub

    Private Sub ToolStripMenuItemPreviewRiskRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPreviewRiskRegister.Click
        PrintPreviewRiskRegister()
    End Sub

    ''' <summary>
    ''' Same dialog and argument order as the planning print handler, so the two stay
    ''' interchangeable.
    ''' </summary>
    Private Sub ToolStripMenuItemPreviewPlanning_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPreviewPlanning.Click
        Dim Select_Section As New DialogPrintPlanning(LogFrame.StartDate, LogFrame.EndDate)
        If Select_Section.ShowDialog() = DialogResult.OK Then
            PrintPreviewPlanning(Select_Section.PlanningElements, Select_Section.PeriodView, CDate(Select_Section.PeriodFrom), CDate(Select_Section.PeriodUntil), Select_Section.OutputGuid)
        End If
    End Sub
#End Region

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Recomputes the enabled state each time the Edit menu opens. Response copy/paste are enabled
    ''' only when the active grid is a DataGridViewResponses. Response-structure copy/paste follow
    ''' the main grid's current column.
    ''' </summary>
    Private Sub EditToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles EditToolStripMenuItem.DropDownOpening
        If TypeOf (CurrentDataGridView) Is DataGridViewResponses Then
            ToolStripMenuItemCopyResponse.Enabled = True
            ToolStripMenuItemPasteResponse.Enabled = True
        Else
            ToolStripMenuItemCopyResponse.Enabled = False
            ToolStripMenuItemPasteResponse.Enabled = False
        End If

        'show the following only if cell in Indicator column
        If dgLogFrame.Columns(dgLogFrame.CurrentCell.ColumnIndex).Name.Contains("Ind") Then
            ToolStripMenuItemCopyResponseStructure.Enabled = True
            ToolStripMenuItemPasteResponseStructure.Enabled = True
        Else
            ToolStripMenuItemCopyResponseStructure.Enabled = False
            ToolStripMenuItemPasteResponseStructure.Enabled = False
        End If
    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        Undo(0)
    End Sub

    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        Redo(0)
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CutText()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        CopyText()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        PasteText()
    End Sub

    ''' <summary>
    ''' SetIndicatorToCopy runs first, so CopyIndicatorStructure is the indicator whose responses
    ''' the selected rows are read from. Row indexes in the detail's response grid are used as
    ''' indexes into that indicator's Responses. References are stored here, and copies are made
    ''' only at paste time.
    ''' </summary>
    Private Sub ToolStripMenuItemCopyResponse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCopyResponse.Click
        Dim SelectedResponse As Response, IndexSelected As Integer
        Dim ResponsesView As DataGridViewResponses

        SetIndicatorToCopy()
        If CurrentDetail.GetType Is GetType(DetailIndicator) Then
            ResponsesView = CType(CurrentDetail, DetailIndicator).dgvResponses
            ' The previous copy buffer is cleared only when at least one row is selected, so an
            ' empty selection leaves the last copied responses in place.
            If ResponsesView.SelectedRows.Count > 0 Then
                CopyIndicatorResponses.Clear()
                For Each Row As DataGridViewRow In ResponsesView.SelectedRows
                    IndexSelected = ResponsesView.Rows.IndexOf(Row)
                    If IndexSelected < ResponsesView.RowCount Then
                        CopyIndicatorResponses.Add(CopyIndicatorStructure.Responses(IndexSelected))
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends deep copies of the buffered responses to the indicator of the current row, when the
    ''' current column name contains "Ind". ValueRange and Target are copied separately, so pasted
    ''' responses share neither object with their source. Pasting the same buffer twice adds the
    ''' responses twice.
    ''' </summary>
    Private Sub ToolStripMenuItemPasteResponse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPasteResponse.Click
        Dim Ind As Indicator, CellSelected As String, Copier As ObjectCopy
        Dim RowSelected As GridRow, NewResponse, ResponseCopied As Response
        Dim NewID As String

        With dgLogFrame
            CellSelected = .Columns.Item(.CurrentCell.ColumnIndex).Name
            RowSelected = .Grid(.CurrentRow.Index)
        End With

        If CellSelected.Contains("Ind") Then
            Ind = RowSelected.Indicator
            Copier = New ObjectCopy
            ' Exits without change when the row has no indicator or nothing has been copied.
            If Ind Is Nothing Or CopyIndicatorResponses.Count = 0 Then Exit Sub
            For Each ResponseToCopy As Response In CopyIndicatorResponses
                NewResponse = CType(Copier.CopyObject(ResponseToCopy), Response)
                NewID = "Response " & Ind.Responses.Count.ToString
                NewResponse.ValueRange = CType(Copier.CopyObject(ResponseToCopy.ValueRange), ValueRange)
                NewResponse.Target = CType(Copier.CopyObject(ResponseToCopy.Target), ValueRange)
                Ind.Responses.Add(NewResponse)
            Next
            ' The CType cast requires the current detail to be a DetailIndicator, otherwise it
            ' throws InvalidCastException.
            CType(CurrentDetail, DetailIndicator).ResponseTypeChanged(True)
        End If
    End Sub

    Private Sub ToolStripMenuItemCopyResponseStructure_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemCopyResponseStructure.Click
        SetIndicatorToCopy()
    End Sub

    ''' <summary>
    ''' Records a reference, not a copy, to the indicator behind the current grid row.
    ''' dgLogFrame.Grid is indexed by the visible row index to reach its GridRow. If the current
    ''' column name does not contain "Ind", the previously recorded indicator is kept.
    ''' </summary>
    Private Sub SetIndicatorToCopy()
        Dim CellSelected As String
        Dim RowSelected As GridRow

        With dgLogFrame
            CellSelected = .Columns.Item(.CurrentCell.ColumnIndex).Name
            RowSelected = .Grid(.CurrentRow.Index)
        End With

        If CellSelected.Contains("Ind") Then
            CopyIndicatorStructure = RowSelected.Indicator
        End If
    End Sub

    ''' <summary>
    ''' Copies only the response type and a deep copy of the response classes from the recorded
    ''' indicator. The target indicator's existing Responses list is left untouched.
    ''' </summary>
    Private Sub ToolStripMenuItemPasteResponseStructure_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemPasteResponseStructure.Click
        Dim Ind As Indicator, CellSelected As String, Copier As ObjectCopy
        Dim RowSelected As GridRow

        With dgLogFrame
            CellSelected = .Columns.Item(.CurrentCell.ColumnIndex).Name
            RowSelected = .Grid(.CurrentRow.Index)
        End With

        If CellSelected.Contains("Ind") Then
            Ind = RowSelected.Indicator
            Copier = New ObjectCopy
            If Ind Is Nothing Or CopyIndicatorStructure Is Nothing Then Exit Sub
            Ind.ResponseType = CopyIndicatorStructure.ResponseType
            ' CopyCollection gives the target its own ResponseClasses, so later edits to one
            ' indicator's classes do not change the other's.
            Ind.ResponseClasses = CType(Copier.CopyCollection(CopyIndicatorStructure.ResponseClasses), ResponseClasses)
            CType(CurrentDetail, DetailIndicator).ResponseTypeChanged(True)
        End If
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        ' Assumes the current editing control is an RTFeditingControlLogFrame. The assignment
        ' converts it to that type.
        Dim EditControl As RTFeditingControlLogFrame = CurrentEditingControl
        EditControl.SelectAll()
    End Sub

    ''' <summary>
    ''' Each of these handlers only stores a numeric code in TextSelected. The codes do not follow
    ''' menu order: responses use 8 and verification sources use 4.
    ''' </summary>
    Private Sub ToolStripMenuItemSelectAllText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemSelectAllText.Click
        TextSelected = 1 'Grid
    End Sub

    Private Sub ToolStripMenuItemSelectAllStructs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemSelectAllStructs.Click
        TextSelected = 2 'Titles
    End Sub

    Private Sub ToolStripMenuItemSelectAllIndicators_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemSelectAllIndicators.Click
        TextSelected = 3 'Indicators
    End Sub

    Private Sub ToolStripMenuItemSelectAllResponses_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemSelectAllResponses.Click
        TextSelected = 8 'Responses
    End Sub

    Private Sub ToolStripMenuItemSelectAllVerificationSources_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemSelectAllVerificationSources.Click
        TextSelected = 4 'Verification Sources
    End Sub

    Private Sub ToolStripMenuItemSelectAllResources_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemSelectAllResources.Click
        TextSelected = 5 'Resources
    End Sub

    Private Sub ToolStripMenuItemSelectAllBudgetItems_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemSelectAllBudgetItems.Click
        TextSelected = 6 'Budgetitems
    End Sub

    Private Sub ToolStripMenuItemSelectAllAssumptions_Click(ByVal sender As Object, ByVal e As EventArgs) _
     Handles ToolStripMenuItemSelectAllAssumptions.Click
        TextSelected = 7 'Assumptions
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Delete()
    End Sub

    ''' <summary>
    ''' The grid removes the selected cells first, and the detail window is reloaded afterwards so
    ''' it no longer shows the removed content.
    ''' </summary>
    Private Sub Delete()
        dgLogFrame.DeleteCells()
        ReloadDetailWindow()
    End Sub

    Private Sub TextToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextToolBarToolStripMenuItem.Click
        ' Reads the item's check state as it stands when the click is handled and copies it to
        ' both the toolbar's visibility and the saved setting.
        If TextToolBarToolStripMenuItem.CheckState = CheckState.Checked Then
            tspFormatting.Visible = True
            My.Settings.setTextToolBarVisible = True
        Else
            tspFormatting.Visible = False
            My.Settings.setTextToolBarVisible = False
        End If
    End Sub

    Private Sub LayOutToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LayOutToolBarToolStripMenuItem.Click
        If LayOutToolBarToolStripMenuItem.CheckState = CheckState.Checked Then
            tspLayOut.Visible = True
            My.Settings.setLayOutToolBarVisible = True
        Else
            tspLayOut.Visible = False
            My.Settings.setLayOutToolBarVisible = False
        End If
    End Sub

    ''' <summary>
    ''' Passes the item's current check state. ShowDetails treats a checked item as "details
    ''' currently shown" and switches them off.
    ''' </summary>
    Private Sub DetailIndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailIndToolStripMenuItem.Click
        ShowDetails(DetailIndToolStripMenuItem.Checked)
    End Sub

    ''' <summary>
    ''' Sets setShowDetails to the opposite of CurrentValue and lays out the split container to
    ''' match. For example, True hides the lower panel, unchecks the menu item and relabels the
    ''' button "Show details".
    ''' </summary>
    Private Sub ShowDetails(ByVal CurrentValue As Boolean)
        If CurrentValue Then
            My.Settings.setShowDetails = False
        Else
            My.Settings.setShowDetails = True
        End If
        With SplitContainerLogFrame
            If My.Settings.setShowDetails Then
                ' Gives the lower panel the height of the detail control. For example, a container
                ' 600 high and a detail 200 high put the splitter at 400. The distance is left
                ' unchanged when there is no detail control.
                If Not (NewDetail Is Nothing) Then .SplitterDistance = .Height - NewDetail.Height
                .Panel2Collapsed = False
                DetailIndToolStripMenuItem.CheckState = CheckState.Checked
                buttonViewDetails.Text = "Hide details"
                ShowDetail()
            Else
                .Panel2Collapsed = True
                DetailIndToolStripMenuItem.CheckState = CheckState.Unchecked
                buttonViewDetails.Text = "Show details"
            End If
        End With

    End Sub

    Private Sub PlanningToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles PlanningToolStripMenuItem.Click
        Dim Dlg As New DialogPlanning
        Dlg.ShowDialog()
    End Sub

    Private Sub IndicatorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IndicatorsToolStripMenuItem.Click
        ShowIndicators()
        dgLogFrame.ShowColumns()
    End Sub

    ''' <summary>
    ''' Toggles the indicator column and keeps the menu item and toolbar button in step. Hiding
    ''' indicators also hides verification sources, so the verification column is never on while the
    ''' indicator column is off.
    ''' </summary>
    Private Sub ShowIndicators()
        With My.Settings
            If .setShowIndColumn Then : .setShowIndColumn = False : Else : .setShowIndColumn = True : End If
            IndicatorsToolStripMenuItem.Checked = .setShowIndColumn
            btnViewIndicators.Checked = .setShowIndColumn
            If .setShowIndColumn = False Then
                .setShowVerColumn = False
                VerificationSourceToolStripMenuItem.Checked = False
                btnViewVerificationSources.Checked = False
            End If
        End With

    End Sub

    Private Sub VerificationSourceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerificationSourceToolStripMenuItem.Click
        ShowVerificationSources()
        dgLogFrame.ShowColumns()
    End Sub

    ''' <summary>
    ''' The counterpart to ShowIndicators: turning verification sources on forces the indicator
    ''' column on. Together the two methods keep setShowVerColumn True only while setShowIndColumn
    ''' is also True.
    ''' </summary>
    Private Sub ShowVerificationSources()
        With My.Settings
            If .setShowVerColumn Then : .setShowVerColumn = False : Else : .setShowVerColumn = True : End If
            VerificationSourceToolStripMenuItem.Checked = .setShowVerColumn
            btnViewVerificationSources.Checked = .setShowVerColumn
            If .setShowVerColumn Then
                .setShowIndColumn = True
                IndicatorsToolStripMenuItem.Checked = True
                btnViewIndicators.Checked = True
            End If
        End With
    End Sub

    Private Sub AssumptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssumptionsToolStripMenuItem.Click
        ShowAssumptions()
        dgLogFrame.ShowColumns()
    End Sub

    ''' <summary>
    ''' Assumptions are toggled on their own and do not depend on the other columns.
    ''' </summary>
    Private Sub ShowAssumptions()
        With My.Settings
            If .setShowAsmColumn Then : .setShowAsmColumn = False : Else : .setShowAsmColumn = True : End If
            AssumptionsToolStripMenuItem.Checked = .setShowAsmColumn
            btnViewAssumptions.Checked = .setShowAsmColumn
        End With
    End Sub

    Private Sub RepeatPurposesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepeatPurposesToolStripMenuItem.Click
        If My.Settings.setRepeatPurposes Then
            My.Settings.setRepeatPurposes = False
        Else
            My.Settings.setRepeatPurposes = True
        End If
        RepeatPurposesToolStripMenuItem.Checked = My.Settings.setRepeatPurposes
        ' The rows are rebuilt, with or without the repeated purposes and outputs, and shown.
        dgLogFrame.ShowColumns()
    End Sub

    ''' <summary>
    ''' Same toggle pattern as repeated purposes. The grid rebuilds its columns with the new
    ''' setting.
    ''' </summary>
    Private Sub RepeatOutputsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepeatOutputsToolStripMenuItem.Click
        If My.Settings.setRepeatOutputs Then
            My.Settings.setRepeatOutputs = False
        Else
            My.Settings.setRepeatOutputs = True
        End If
        RepeatOutputsToolStripMenuItem.Checked = My.Settings.setRepeatOutputs
        dgLogFrame.ShowColumns()
    End Sub

    ''' <summary>
    ''' Both menu items run the same toggle, so clicking either one flips setShowMeansBudget, even
    ''' when the item is already checked.
    ''' </summary>
    Private Sub PerformanceIndicatorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcessIndicatorsToolStripMenuItem.Click
        SetMeansAndBudget()
    End Sub

    Private Sub MeansAndBudgetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeansAndBudgetToolStripMenuItem.Click
        SetMeansAndBudget()
    End Sub

    Private Sub SetMeansAndBudget()
        With My.Settings
            If .setShowMeansBudget Then : .setShowMeansBudget = False : Else : .setShowMeansBudget = True : End If
            ' The two menu items are kept as exact opposites: exactly one is checked after every
            ' toggle. The grid is then reloaded rather than only re-columned.
            If .setShowMeansBudget Then
                ProcessIndicatorsToolStripMenuItem.Checked = False
                MeansAndBudgetToolStripMenuItem.Checked = True
            Else
                ProcessIndicatorsToolStripMenuItem.Checked = True
                MeansAndBudgetToolStripMenuItem.Checked = False
            End If
            dgLogFrame.Reload()
        End With
    End Sub

    Private Sub HideEmptyCellsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HideEmptyCellsToolStripMenuItem.Click
        HideEmptyCells()
        ' Sections are rebuilt after the setting changes, and the grid shows them, as the toolbar
        ' button does.
        dgLogFrame.ShowColumns()
    End Sub

    ''' <summary>
    ''' The menu item's Tag holds the state. "hide" means the item currently offers to hide empty
    ''' cells; clicking it stores True and switches the text and Tag to offer showing. Any other Tag
    ''' value, including Nothing, takes the show branch and stores False.
    ''' </summary>
    Public Sub HideEmptyCells()
        Dim strCurrent As String

        strCurrent = CType(HideEmptyCellsToolStripMenuItem.Tag, String)
        If strCurrent = "hide" Then
            HideEmptyCellsToolStripMenuItem.Text = "Show empty cells"
            HideEmptyCellsToolStripMenuItem.Tag = "show"
            buttonHideNew.CheckState = CheckState.Checked
            My.Settings.setHideEmptyCells = True
        Else
            HideEmptyCellsToolStripMenuItem.Text = "Hide empty cells"
            HideEmptyCellsToolStripMenuItem.Tag = "hide"
            buttonHideNew.CheckState = CheckState.Unchecked
            My.Settings.setHideEmptyCells = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the settings dialog on its second tab. Section titles and the grid are refreshed only
    ''' when the dialog sets its Reload flag.
    ''' </summary>
    Private Sub CustomizeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CustomizeToolStripMenuItem.Click
        Dim SettingsDlg As New DialogSettings

        SettingsDlg.TabControlSettings.SelectedIndex = 1
        SettingsDlg.ShowDialog()
        If SettingsDlg.Reload Then
            ResetSectionTitles()
            dgLogFrame.Reload()
        End If
    End Sub

    ''' <summary>
    ''' Opens the settings dialog on its first tab. When the dialog sets Reload, the even-numbered
    ''' columns 0, 2, 4 and 6 get the configured UI font before the grid reloads. They are
    ''' auto-sized after the reload, so their widths are measured with the new font and content.
    ''' </summary>
    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsToolStripMenuItem.Click
        Dim SettingsDlg As New DialogSettings

        SettingsDlg.TabControlSettings.SelectedIndex = 0
        SettingsDlg.ShowDialog()
        If SettingsDlg.Reload Then
            ResetSectionTitles()
            With dgLogFrame
                .Columns(0).DefaultCellStyle.Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
                .Columns(2).DefaultCellStyle.Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
                .Columns(4).DefaultCellStyle.Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
                .Columns(6).DefaultCellStyle.Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
                .Reload()
                .AutoResizeColumn(0)
                .AutoResizeColumn(2)
                .AutoResizeColumn(4)
                .AutoResizeColumn(6)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the singular and plural section-name arrays from four settings each, in order 1 to
    ''' 4, and regenerates the section titles from them. Both callers run this before reloading the
    ''' grid.
    ''' </summary>
    Private Sub ResetSectionTitles()
        LogFrame.StructName = New String() {My.Settings.setStruct1sing, My.Settings.setStruct2sing, My.Settings.setStruct3sing, My.Settings.setStruct4sing}
        LogFrame.StructNamePlural = New String() {My.Settings.setStruct1, My.Settings.setStruct2, My.Settings.setStruct3, My.Settings.setStruct4}
        LogFrame.CreateSectionTitles()
    End Sub

End Class
