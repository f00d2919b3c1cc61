''' <summary>
''' Exports the log frame, its indicators, the performance measurement framework and the risk
''' register to a new Word document. Word is driven late-bound (CreateObject), so no Office library
''' is referenced. RTF texts are written as plain text.
''' </summary>
Public Class WordIO

    ''' <summary>
    ''' No state is kept between exports. Each export method starts its own Word instance and
    ''' document, so one WordIO can run several exports in turn.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The grid as a table of four columns (structure, indicator or resource, verification source or
    ''' budget, assumption), each cell with its number in front of its text.
    ''' </summary>
    Public Sub ExportLogFrameToNewDocument(ByVal Grid As GridRows)
        ' Word started through CreateObject stays hidden until Visible is set at the end, so the
        ' document is filled before the user sees it.
        Dim wdApp As Object = CreateObject("Word.Application")
        Dim wdDoc As Object = wdApp.Documents.Add
        ' Each row is read as eight strings, a number and a text for each of four columns. Index
        ' 2*c holds the number and 2*c+1 the text of column c.
        Dim lstRows As List(Of String()) = ExcelIO.GetLogFrameRows(Grid)

        AddParagraph(wdDoc, "Logical framework")
        ' An empty grid adds no table, leaving only the heading paragraph in the document.
        If lstRows.Count > 0 Then
            Dim wdTable As Object = AddTable(wdDoc, lstRows.Count, 4)
            For intRow As Integer = 0 To lstRows.Count - 1
                For intCol As Integer = 0 To 3
                    ' Word cells are 1-based while the lists are 0-based, hence the +1. For
                    ' example, intRow 0 and intCol 2 read items 4 and 5 into cell (1,3). Trim
                    ' drops the joining space when either part is empty.
                    wdTable.Cell(intRow + 1, intCol + 1).Range.Text = Trim(lstRows(intRow)(intCol * 2) & " " & lstRows(intRow)(intCol * 2 + 1))
                Next
            Next
        End If

        ' The document is not saved here. Word is left open for the user after the sub returns.
        wdApp.Visible = True
    End Sub

    ''' <summary>
    ''' Section takes DialogExportToWordIndicators.SectionNames. For each structure of the chosen
    ''' section(s) that has indicators: the structure, the purpose and output it belongs to
    ''' (setPrintIndShowPurpose, setPrintIndShowOutput), then each indicator with a table of its
    ''' responses, value ranges and targets as far as setPrintIndShowResponse, setPrintIndShowRange
    ''' and setPrintIndShowTarget ask for them.
    ''' </summary>
    Public Sub ExportIndicatorsToNewDocument(ByVal Section As Integer)
        ' The frame comes from frmLogFrame.LogFrame rather than from a parameter, unlike the PMF
        ' and risk register exports.
        Dim objLogFrame As LogFrame = frmLogFrame.LogFrame
        Dim wdApp As Object = CreateObject("Word.Application")
        Dim wdDoc As Object = wdApp.Documents.Add
        Dim lstStructs As New List(Of Struct)

        ' Each If tests its own section or SelectAll. With SelectAll the list holds goals,
        ' purposes, outputs, then activities, and the document follows that order.
        If Section = DialogExportToWordIndicators.SectionNames.SelectGoals Or Section = DialogExportToWordIndicators.SectionNames.SelectAll Then
            For Each selGoal As Goal In objLogFrame.Goals
                lstStructs.Add(selGoal)
            Next
        End If
        If Section = DialogExportToWordIndicators.SectionNames.SelectPurposes Or Section = DialogExportToWordIndicators.SectionNames.SelectAll Then
            For Each selPurpose As Purpose In objLogFrame.Purposes
                lstStructs.Add(selPurpose)
            Next
        End If
        If Section = DialogExportToWordIndicators.SectionNames.SelectOutputs Or Section = DialogExportToWordIndicators.SectionNames.SelectAll Then
            ' Outputs and activities are reached only through their purposes, so they are listed
            ' in purpose order.
            For Each selPurpose As Purpose In objLogFrame.Purposes
                For Each selOutput As Output In selPurpose.Outputs
                    lstStructs.Add(selOutput)
                Next
            Next
        End If
        If Section = DialogExportToWordIndicators.SectionNames.SelectActivities Or Section = DialogExportToWordIndicators.SectionNames.SelectAll Then
            For Each selPurpose As Purpose In objLogFrame.Purposes
                For Each selOutput As Output In selPurpose.Outputs
                    For Each selActivity As Activity In selOutput.Activities
                        lstStructs.Add(selActivity)
                    Next
                Next
            Next
        End If

        AddParagraph(wdDoc, "Indicators")
        For Each selStruct As Struct In lstStructs
            ' A structure without indicators is skipped entirely, including its heading
            ' paragraphs.
            If selStruct.Indicators.Count = 0 Then Continue For

            Dim strSortNumber As String = objLogFrame.GetStructSortNumber(selStruct)
            Dim selPurpose As Purpose = Nothing
            Dim selOutput As Output = Nothing

            ' Only activities and outputs get parents: an activity gets its output and that
            ' output's purpose, and an output gets its purpose. Goals and purposes leave both
            ' Nothing, so no context lines are written for them.
            If TypeOf selStruct Is Activity Then
                selOutput = objLogFrame.GetParentOf(CType(selStruct, Activity))
                If selOutput IsNot Nothing Then selPurpose = objLogFrame.GetParentOf(selOutput)
            ElseIf TypeOf selStruct Is Output Then
                selPurpose = objLogFrame.GetParentOf(CType(selStruct, Output))
            End If
            ' StructName(1) and StructName(2) name the purpose and output levels. The structure's
            ' own heading below uses Section - 1, so a structure in section 2 takes the same name
            ' as StructName(1).
            If My.Settings.setPrintIndShowPurpose And selPurpose IsNot Nothing Then
                AddParagraph(wdDoc, objLogFrame.StructName(1) & " " & objLogFrame.GetStructSortNumber(selPurpose) & ": " & ExcelIO.GetText(selPurpose.RTF))
            End If
            If My.Settings.setPrintIndShowOutput And selOutput IsNot Nothing Then
                AddParagraph(wdDoc, objLogFrame.StructName(2) & " " & objLogFrame.GetStructSortNumber(selOutput) & ": " & ExcelIO.GetText(selOutput.RTF))
            End If
            AddParagraph(wdDoc, objLogFrame.StructName(selStruct.Section - 1) & " " & strSortNumber & ": " & ExcelIO.GetText(selStruct.RTF))

            For i As Integer = 0 To selStruct.Indicators.Count - 1
                Dim selIndicator As Indicator = selStruct.Indicators(i)

                ' The indicator number extends the structure's sort number with a 1-based
                ' position. For example, the third indicator of structure "1.2" gives "Indicator
                ' 1.2.3".
                AddParagraph(wdDoc, "Indicator " & strSortNumber & "." & (i + 1).ToString & ": " & ExcelIO.GetText(selIndicator.RTF))
                ExportIndicatorsToNewDocument_Responses(wdDoc, selIndicator)
            Next
        Next

        wdApp.Visible = True
    End Sub

    ''' <summary>
    ''' A header row and one row per response, with the columns the settings ask for.
    ''' </summary>
    Private Sub ExportIndicatorsToNewDocument_Responses(ByVal wdDoc As Object, ByVal selIndicator As Indicator)
        Dim lstColumns As New List(Of String)

        If My.Settings.setPrintIndShowResponse Then lstColumns.Add("Response")
        If My.Settings.setPrintIndShowRange Then lstColumns.Add("Value range")
        If My.Settings.setPrintIndShowTarget Then lstColumns.Add("Target")
        ' No table is made when every column setting is off or the indicator has no responses. The
        ' indicator's paragraph is still written.
        If lstColumns.Count = 0 Or selIndicator.Responses.Count = 0 Then Exit Sub

        ' The extra row is the header, so response intRow goes into table row intRow + 2.
        Dim wdTable As Object = AddTable(wdDoc, selIndicator.Responses.Count + 1, lstColumns.Count)
        For intCol As Integer = 0 To lstColumns.Count - 1
            wdTable.Cell(1, intCol + 1).Range.Text = lstColumns(intCol)
        Next
        For intRow As Integer = 0 To selIndicator.Responses.Count - 1
            Dim selResponse As Response = selIndicator.Responses(intRow)
            For intCol As Integer = 0 To lstColumns.Count - 1
                ' Each column's content is chosen by its header text, so these Case labels must
                ' match the strings added above exactly.
                Select Case lstColumns(intCol)
                    Case "Response"
                        wdTable.Cell(intRow + 2, intCol + 1).Range.Text = ExcelIO.GetText(selResponse.Label1)
                    Case "Value range"
                        wdTable.Cell(intRow + 2, intCol + 1).Range.Text = selResponse.RangeField
                    Case "Target"
                        wdTable.Cell(intRow + 2, intCol + 1).Range.Text = selResponse.TargetField
                End Select
            Next
        Next
    End Sub

    Public Sub ExportPmfToNewDocument(ByVal logframe As LogFrame)
        Dim wdApp As Object = CreateObject("Word.Application")
        Dim wdDoc As Object = wdApp.Documents.Add
        ' PrintSection is set to PrintAll before CreateList runs, so PrintList covers every
        ' section before it is read.
        Dim objPMF As New PrintPMF(logframe)
        Dim strHeaders() As String = {"Expected results", "Indicators", "Targets", "Data sources", _
                                      "Data collection methods", "Frequency", "Responsibility"}

        objPMF.PrintSection = PrintPMF.PrintSections.PrintAll
        objPMF.CreateList()

        AddParagraph(wdDoc, "Performance measurement framework")
        ' The header row is always added, so an empty PrintList gives a table with headers only.
        Dim wdTable As Object = AddTable(wdDoc, objPMF.PrintList.Count + 1, strHeaders.Length)
        For intCol As Integer = 0 To strHeaders.Length - 1
            wdTable.Cell(1, intCol + 1).Range.Text = strHeaders(intCol)
        Next
        For intRow As Integer = 0 To objPMF.PrintList.Count - 1
            With objPMF.PrintList(intRow)
                ' Only the result, indicator and data source columns go through GetText and get a
                ' number in front. Targets, method, frequency and responsibility are written as
                ' they are.
                wdTable.Cell(intRow + 2, 1).Range.Text = Trim(.StructSortNumber & " " & ExcelIO.GetText(.StructRtf))
                wdTable.Cell(intRow + 2, 2).Range.Text = Trim(.IndSortNumber & " " & ExcelIO.GetText(.IndRtf))
                wdTable.Cell(intRow + 2, 3).Range.Text = .Targets
                wdTable.Cell(intRow + 2, 4).Range.Text = Trim(.VerSortNumber & " " & ExcelIO.GetText(.VerRtf))
                wdTable.Cell(intRow + 2, 5).Range.Text = .CollectionMethod
                wdTable.Cell(intRow + 2, 6).Range.Text = .Frequency
                wdTable.Cell(intRow + 2, 7).Range.Text = .Responsibility
            End With
        Next

        wdApp.Visible = True
    End Sub

    Public Sub ExportRiskRegisterToNewDocument(ByVal logframe As LogFrame)
        Dim wdApp As Object = CreateObject("Word.Application")
        Dim wdDoc As Object = wdApp.Documents.Add
        ' Each row gives an assumption and the result it belongs to, each with a sort number and
        ' RTF text, plus a risk level text and a response.
        Dim objRows As RiskRegisterRows = ExcelIO.GetRiskRegisterRows(logframe)
        Dim strHeaders() As String = {"Assumptions", "Expected results", "Risk level", "Response"}

        AddParagraph(wdDoc, "Risk register")
        ' As in the PMF export, the header row is always present, even when there are no risks.
        Dim wdTable As Object = AddTable(wdDoc, objRows.Count + 1, strHeaders.Length)
        For intCol As Integer = 0 To strHeaders.Length - 1
            wdTable.Cell(1, intCol + 1).Range.Text = strHeaders(intCol)
        Next
        For intRow As Integer = 0 To objRows.Count - 1
            With objRows(intRow)
                wdTable.Cell(intRow + 2, 1).Range.Text = Trim(.AsmSortNumber & " " & ExcelIO.GetText(.AsmRtf))
                wdTable.Cell(intRow + 2, 2).Range.Text = Trim(.StructSortNumber & " " & ExcelIO.GetText(.StructRtf))
                wdTable.Cell(intRow + 2, 3).Range.Text = .RiskLevelText
                wdTable.Cell(intRow + 2, 4).Range.Text = .Response
            End With
        Next

        wdApp.Visible = True
    End Sub

    Private Sub AddParagraph(ByVal wdDoc As Object, ByVal strText As String)
        ' InsertAfter appends at the end of the whole content. InsertParagraphAfter then closes
        ' the paragraph, so the next text or table starts on a new line.
        wdDoc.Content.InsertAfter(strText)
        wdDoc.Content.InsertParagraphAfter()
    End Sub

    ''' <summary>
    ''' A new table at the end of the document.
    ''' </summary>
    Private Function AddTable(ByVal wdDoc As Object, ByVal intRows As Integer, ByVal intColumns As Integer) As Object
        Dim wdRange As Object = wdDoc.Content
        ' Collapsing to the end shrinks the range to the document's end point, so Tables.Add
        ' places the table after the existing text instead of over the whole content.
        wdRange.Collapse(0) 'wdCollapseEnd
        Return wdDoc.Tables.Add(wdRange, intRows, intColumns)
    End Function

End Class
