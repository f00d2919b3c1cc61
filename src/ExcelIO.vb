''' <summary>
''' Exports the log frame, the performance measurement framework and the risk register to a new
''' Excel workbook. Excel is driven late-bound (CreateObject), so no Office library is referenced.
''' RTF texts are written as plain text.
''' </summary>
Public Class ExcelIO

    Public Sub New()

    End Sub

    ''' <summary>
    ''' One sheet row per grid row, in the grid's eight columns: number and text of the structure,
    ''' the indicator (or resource), the verification source (or budget) and the assumption.
    ''' </summary>
    Public Sub ExportLogFrameToNewExcel(ByVal Grid As GridRows)
        Dim xlApp As Object = CreateObject("Excel.Application")
        Dim xlBook As Object = xlApp.Workbooks.Add
        Dim xlSheet As Object = xlBook.ActiveSheet
        Dim intRow As Integer = 1

        For Each strRow As String() In GetLogFrameRows(Grid)
            For intCol As Integer = 0 To strRow.Length - 1
                xlSheet.Cells(intRow, intCol + 1).Value = strRow(intCol)
            Next
            intRow += 1
        Next

        xlApp.Visible = True
    End Sub

    Public Sub ExportPmfToNewExcel(ByVal logframe As LogFrame)
        Dim xlApp As Object = CreateObject("Excel.Application")
        Dim xlBook As Object = xlApp.Workbooks.Add
        Dim xlSheet As Object = xlBook.ActiveSheet
        Dim objPMF As New PrintPMF(logframe)
        Dim intRow As Integer = 2

        ' The column headers of the printed PMF; the numbers stand in their own columns.
        xlSheet.Cells(1, 1).Value = "Expected results"
        xlSheet.Cells(1, 3).Value = "Indicators"
        xlSheet.Cells(1, 5).Value = "Targets"
        xlSheet.Cells(1, 6).Value = "Data sources"
        xlSheet.Cells(1, 8).Value = "Data collection methods"
        xlSheet.Cells(1, 9).Value = "Frequency"
        xlSheet.Cells(1, 10).Value = "Responsibility"

        objPMF.PrintSection = PrintPMF.PrintSections.PrintAll
        objPMF.CreateList()
        For Each selRow As PmfRow In objPMF.PrintList
            With selRow
                xlSheet.Cells(intRow, 1).Value = .StructSortNumber
                xlSheet.Cells(intRow, 2).Value = GetText(.StructRtf)
                xlSheet.Cells(intRow, 3).Value = .IndSortNumber
                xlSheet.Cells(intRow, 4).Value = GetText(.IndRtf)
                xlSheet.Cells(intRow, 5).Value = .Targets
                xlSheet.Cells(intRow, 6).Value = .VerSortNumber
                xlSheet.Cells(intRow, 7).Value = GetText(.VerRtf)
                xlSheet.Cells(intRow, 8).Value = .CollectionMethod
                xlSheet.Cells(intRow, 9).Value = .Frequency
                xlSheet.Cells(intRow, 10).Value = .Responsibility
            End With
            intRow += 1
        Next

        xlApp.Visible = True
    End Sub

    Public Sub ExportRiskRegisterNewExcel(ByVal logframe As LogFrame)
        Dim xlApp As Object = CreateObject("Excel.Application")
        Dim xlBook As Object = xlApp.Workbooks.Add
        Dim xlSheet As Object = xlBook.ActiveSheet
        Dim intRow As Integer = 2

        xlSheet.Cells(1, 1).Value = "Assumptions"
        xlSheet.Cells(1, 3).Value = "Expected results"
        xlSheet.Cells(1, 5).Value = "Risk level"
        xlSheet.Cells(1, 6).Value = "Response"

        For Each selRow As RiskRegisterRow In GetRiskRegisterRows(logframe)
            With selRow
                xlSheet.Cells(intRow, 1).Value = .AsmSortNumber
                xlSheet.Cells(intRow, 2).Value = GetText(.AsmRtf)
                xlSheet.Cells(intRow, 3).Value = .StructSortNumber
                xlSheet.Cells(intRow, 4).Value = GetText(.StructRtf)
                xlSheet.Cells(intRow, 5).Value = .RiskLevelText
                xlSheet.Cells(intRow, 6).Value = .Response
            End With
            intRow += 1
        Next

        xlApp.Visible = True
    End Sub

    ''' <summary>
    ''' The grid's rows as texts in eight columns (number and text of structure, indicator or
    ''' resource, verification source or budget, assumption). A structure, indicator, source or
    ''' assumption is written on the first row that shows it; the rows below it, which the grid
    ''' merges with it, stay empty in that column. The repeated purpose and output rows are left
    ''' out, so that every structure appears once. DialogImportFromExcel reads this layout back.
    ''' </summary>
    Friend Shared Function GetLogFrameRows(ByVal Grid As GridRows) As List(Of String())
        Dim lstRows As New List(Of String())
        Dim selStruct As Struct = Nothing
        Dim intIndicator, intVerificationSource, intResource, intAssumption As Integer

        For i As Integer = 0 To Grid.Count - 1
            Dim selGridRow As GridRow = Grid(i)
            Dim strRow(7) As String

            If selGridRow.RowType = GridRow.enuRowType.rowRepeatIndicator _
                Or selGridRow.RowType = GridRow.enuRowType.rowRepeatBudget Then Continue For

            If selGridRow.Struct IsNot selStruct Then
                selStruct = selGridRow.Struct
                intIndicator = -1
                intVerificationSource = -1
                intResource = -1
                intAssumption = -1
                strRow(0) = selGridRow.StructSort
                strRow(1) = GetText(selGridRow.StructRTF)
            End If

            If selGridRow.MeansBudget Then
                If selGridRow.ResourceIndex >= 0 And selGridRow.ResourceIndex <> intResource Then
                    intResource = selGridRow.ResourceIndex
                    strRow(2) = selGridRow.RscSort
                    strRow(3) = GetText(selGridRow.RscRTF)
                    strRow(5) = GetText(selGridRow.RscBudget)
                End If
            Else
                If selGridRow.IndicatorIndex >= 0 And selGridRow.IndicatorIndex <> intIndicator Then
                    intIndicator = selGridRow.IndicatorIndex
                    intVerificationSource = -1
                    strRow(2) = selGridRow.IndSort
                    strRow(3) = GetText(selGridRow.IndRTF)
                End If
                If selGridRow.VerificationSourceIndex >= 0 And selGridRow.VerificationSourceIndex <> intVerificationSource Then
                    intVerificationSource = selGridRow.VerificationSourceIndex
                    strRow(4) = selGridRow.VerSort
                    strRow(5) = GetText(selGridRow.VerRTF)
                End If
            End If

            If selGridRow.AssumptionIndex >= 0 And selGridRow.AssumptionIndex <> intAssumption Then
                intAssumption = selGridRow.AssumptionIndex
                strRow(6) = selGridRow.AsmSort
                strRow(7) = GetText(selGridRow.AsmRTF)
            End If

            lstRows.Add(strRow)
        Next

        Return lstRows
    End Function

    ''' <summary>
    ''' The risk register's rows as PrintRiskRegister lists them.
    ''' </summary>
    Friend Shared Function GetRiskRegisterRows(ByVal logframe As LogFrame) As RiskRegisterRows
        Dim objRiskRegister As New PrintRiskRegister(logframe)

        objRiskRegister.CreateList()
        Return objRiskRegister.PrintList
    End Function

    ''' <summary>
    ''' Plain text of an RTF text, without a line break at its end (Mono's RichTextBox ends the
    ''' last paragraph with one); Nothing or "" gives "".
    ''' </summary>
    Friend Shared Function GetText(ByVal strRtf As String) As String
        If strRtf = "" Then Return ""
        Dim objRtp As New RichTextPainter
        objRtp.Rtf = strRtf
        Return objRtp.Text.TrimEnd(CChar(vbCr), CChar(vbLf))
    End Function

End Class
