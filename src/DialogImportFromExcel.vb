''' <summary>
''' Lets the user pick a workbook and reads a log frame from it, in the layout that
''' ExcelIO.ExportLogFrameToNewExcel writes: a section title row (a text without a number) before
''' each section, then per row the number and text of a structure, an indicator, a verification
''' source and an assumption, each written on the first row that shows it.
''' </summary>
Public Class DialogImportFromExcel

    Public Property FileName() As String
        Get
            Return tbFileName.Text
        End Get
        Set(ByVal value As String)
            tbFileName.Text = value
        End Set
    End Property

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fOpenXl As New OpenFileDialog

        fOpenXl.Filter = "Excel workbooks (*.xls;*.xlsx)|*.xls;*.xlsx|All files (*.*)|*.*"
        fOpenXl.FilterIndex = 1
        If fOpenXl.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.FileName = fOpenXl.FileName
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Function ImportLogFrame() As LogFrame
        Dim objLogFrame As New LogFrame
        Dim xlApp As Object = CreateObject("Excel.Application")
        Dim xlBook As Object = xlApp.Workbooks.Open(Me.FileName)
        Dim xlSheet As Object = xlBook.ActiveSheet
        Dim intSection As Integer = 0
        Dim selStruct As Struct = Nothing
        Dim selIndicator As Indicator = Nothing
        Dim selResource As Resource = Nothing

        For intRow As Integer = 1 To xlSheet.UsedRange.Rows.Count
            Dim strRow(7) As String
            For intCol As Integer = 0 To 7
                strRow(intCol) = Trim(CStr(xlSheet.Cells(intRow, intCol + 1).Value))
            Next

            If strRow(0) = "" And strRow(1) <> "" Then
                ' Section title: goals, purposes, outputs, activities follow one another.
                intSection += 1
                selStruct = Nothing
                Continue For
            End If
            If intSection < 1 Or intSection > 4 Then Continue For

            If strRow(1) <> "" Then
                selStruct = ImportLogFrame_AddStruct(objLogFrame, intSection, strRow(0))
                selStruct.RTF = GetRtf(strRow(1))
                selIndicator = Nothing
                selResource = Nothing
            End If
            If selStruct Is Nothing Then Continue For

            If intSection = 4 And My.Settings.setShowMeansBudget Then
                ' Activities show their resources and budgets in the indicator and source columns.
                If strRow(3) <> "" Then
                    selResource = New Resource(GetRtf(strRow(3)))
                    selStruct.Resources.Add(selResource)
                End If
                If strRow(5) <> "" And selResource IsNot Nothing Then selResource.Budget = GetRtf(strRow(5))
            Else
                If strRow(3) <> "" Then
                    selIndicator = New Indicator(GetRtf(strRow(3)))
                    selStruct.Indicators.Add(selIndicator)
                End If
                If strRow(5) <> "" And selIndicator IsNot Nothing Then
                    selIndicator.VerificationSources.Add(New VerificationSource(GetRtf(strRow(5))))
                End If
            End If
            If strRow(7) <> "" Then selStruct.Assumptions.Add(New Assumption(GetRtf(strRow(7))))
        Next

        xlBook.Close(False)
        xlApp.Quit()

        Return objLogFrame
    End Function

    ''' <summary>
    ''' Puts an output or activity under the purpose and output that its number names, as
    ''' LogFrame.GetStructSortNumber numbers them: an output is "purpose.output", or "output" when
    ''' there is one purpose; an activity is "purpose.output.activity", "output.activity" with one
    ''' purpose, "purpose.activity" when its purpose has one output, or "activity". Without such a
    ''' parent it goes under the last one (LogFrame.AddNewStruct).
    ''' </summary>
    Private Function ImportLogFrame_AddStruct(ByVal objLogFrame As LogFrame, ByVal intSection As Integer, ByVal strSortNumber As String) As Struct
        Dim strNumbers() As String = strSortNumber.Split(".")
        Dim intPurpose As Integer = 1
        Dim intOutput As Integer = 1
        Dim selPurpose As Purpose
        Dim selOutput As Output = Nothing

        Select Case intSection
            Case LogFrame.SectionTypes.OutputsSection
                If strNumbers.Length > 1 Then intPurpose = Val(strNumbers(0))
                selPurpose = objLogFrame.Purposes(intPurpose - 1)
                If selPurpose IsNot Nothing Then
                    Dim selNewOutput As New Output
                    selPurpose.Outputs.Add(selNewOutput)
                    Return selNewOutput
                End If
            Case LogFrame.SectionTypes.ActivitiesSection
                If strNumbers.Length = 3 Then
                    intPurpose = Val(strNumbers(0))
                    intOutput = Val(strNumbers(1))
                ElseIf strNumbers.Length = 2 And objLogFrame.Purposes.Count = 1 Then
                    intOutput = Val(strNumbers(0))
                ElseIf strNumbers.Length = 2 Then
                    intPurpose = Val(strNumbers(0))
                End If
                selPurpose = objLogFrame.Purposes(intPurpose - 1)
                If selPurpose IsNot Nothing Then selOutput = selPurpose.Outputs(intOutput - 1)
                If selOutput IsNot Nothing Then
                    Dim selNewActivity As New Activity
                    selOutput.Activities.Add(selNewActivity)
                    Return selNewActivity
                End If
        End Select

        Return objLogFrame.AddNewStruct(intSection)
    End Function

    ''' <summary>
    ''' RTF of a plain text.
    ''' </summary>
    Private Function GetRtf(ByVal strText As String) As String
        Dim objRtp As New RichTextPainter
        objRtp.Text = strText
        Return objRtp.Rtf
    End Function

End Class
