Imports System.Drawing.Printing

''' <summary>
''' Prints the risk register as a landscape table in the layout of the PMF: the expected result and
''' the risk (its assumption) each with a sort number column in front, then the risk level and the
''' response. Column headers repeat on every page; a row that does not fit starts the next page.
''' </summary>
Public Class PrintRiskRegister
    Inherits PrintDocument

    Friend WithEvents RichTextPainter As New RichTextPainter

    Dim intPaperWidth As Integer
    Dim intPaperHeight As Integer
    Dim intLeftMargin As Integer
    Dim intTopMargin As Integer
    Dim intStructSortWidth As Integer
    Dim intAsmSortWidth As Integer
    Dim intLastRowY As Integer
    Dim intRowIndex As Integer
    Dim intPageNumber As Integer = 1

    Dim penBlack1 As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Dim fntNormal As New Font(My.Settings.setDefaultFont, FontStyle.Regular)
    Dim fntNormalBold As New Font(My.Settings.setDefaultFont, FontStyle.Bold)

    Dim objLogFrame As New LogFrame
    Dim objPrintList As New RiskRegisterRows

    Public Sub New(ByVal logframe As LogFrame)
        Me.LogFrame = logframe
    End Sub

    Public Property LogFrame() As LogFrame
        Get
            Return objLogFrame
        End Get
        Set(ByVal Value As LogFrame)
            objLogFrame = Value
        End Set
    End Property

    Public Property PrintList() As RiskRegisterRows
        Get
            Return objPrintList
        End Get
        Set(ByVal Value As RiskRegisterRows)
            objPrintList = Value
        End Set
    End Property

    Private ReadOnly Property PrintWidth() As Integer
        Get
            With DefaultPageSettings
                Return intPaperWidth - .Margins.Left - .Margins.Right
            End With
        End Get
    End Property

    Private ReadOnly Property PrintHeight() As Integer
        Get
            With DefaultPageSettings
                Return intPaperHeight - .Margins.Top - .Margins.Bottom
            End With
        End Get
    End Property

    ''' <summary>
    ''' The width left after the two sort columns is shared by the four text columns.
    ''' </summary>
    Private ReadOnly Property TextWidth() As Integer
        Get
            Return CType((Me.PrintWidth - intStructSortWidth - intAsmSortWidth) / 4, Integer)
        End Get
    End Property

    Private ReadOnly Property StructSortX() As Integer
        Get
            Return intLeftMargin
        End Get
    End Property

    Private ReadOnly Property StructTextX() As Integer
        Get
            Return Me.StructSortX + intStructSortWidth
        End Get
    End Property

    Private ReadOnly Property AsmSortX() As Integer
        Get
            Return Me.StructTextX + Me.TextWidth
        End Get
    End Property

    Private ReadOnly Property AsmTextX() As Integer
        Get
            Return Me.AsmSortX + intAsmSortWidth
        End Get
    End Property

    Private ReadOnly Property RiskLevelX() As Integer
        Get
            Return Me.AsmTextX + Me.TextWidth
        End Get
    End Property

    Private ReadOnly Property ResponseX() As Integer
        Get
            Return Me.RiskLevelX + Me.TextWidth
        End Get
    End Property

    ''' <summary>
    ''' Builds one RiskRegisterRow per assumption, in the order of the PMF. The first assumption
    ''' shares its result's row; further ones leave the result cells empty. Numbering appends the
    ''' 1-based position to the result's number, so the second assumption of "2.1" is "2.1.2".
    ''' </summary>
    Public Sub CreateList()
        Me.PrintList.Clear()

        For Each objGoal As Goal In Me.LogFrame.Goals
            CreateList_Assumptions(objGoal)
        Next
        For Each objPurpose As Purpose In Me.LogFrame.Purposes
            CreateList_Assumptions(objPurpose)
            For Each objOutput As Output In objPurpose.Outputs
                CreateList_Assumptions(objOutput)
                For Each objActivity As Activity In objOutput.Activities
                    CreateList_Assumptions(objActivity)
                Next
            Next
        Next
    End Sub

    Private Sub CreateList_Assumptions(ByVal selStruct As Struct)
        Dim strSortNumber As String = Me.LogFrame.GetStructSortNumber(selStruct)
        Dim i As Integer
        Dim objRow As RiskRegisterRow

        For Each selAssumption As Assumption In selStruct.Assumptions
            objRow = New RiskRegisterRow(strSortNumber & "." & (i + 1).ToString, selAssumption.RTF, _
                                         selAssumption.RiskResponseText, selAssumption.ResponseStrategy, "", "", _
                                         selAssumption.LikelihoodText, selAssumption.RiskImpactText, selAssumption.RiskLevel)
            If i = 0 Then
                objRow.StructSortNumber = strSortNumber
                objRow.StructRtf = selStruct.RTF
            End If
            Me.PrintList.Add(objRow)
            i += 1
        Next
    End Sub

    Protected Overrides Sub OnQueryPageSettings(ByVal e As QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
        PrintLogFrame.TurnLandscapePreviewPage(Me, e)
    End Sub

    ''' <summary>
    ''' Runs once per print job, so the same document can be previewed and then printed. The page
    ''' is always landscape, with the margins turned with it as in the PMF.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnBeginPrint(e)

        intRowIndex = 0
        intLastRowY = 0
        intPageNumber = 1

        With DefaultPageSettings
            .Color = Me.LogFrame.PrintLogFrameColor
            .Landscape = True
            .Margins = Me.LogFrame.PrintLogFrameMargins
            .PaperSize = Me.LogFrame.PrintLogFramePaperSize

            intPaperWidth = .PaperSize.Height
            intPaperHeight = .PaperSize.Width
            intLeftMargin = .Margins.Top
            intTopMargin = .Margins.Right
        End With

        CreateList()
    End Sub

    ''' <summary>
    ''' Draws the column headers, then whole rows until the next one does not fit. A row taller
    ''' than an empty page is printed anyway and cut at the bottom of the print area.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim g As Graphics = e.Graphics
        Dim selRow As RiskRegisterRow
        Dim intHeight As Integer
        Dim intHeadersHeight As Integer

        SetSortWidth(g)
        intLastRowY = 0
        PrintColumnHeaders(g)
        intHeadersHeight = intLastRowY

        While intRowIndex < Me.PrintList.Count
            selRow = Me.PrintList(intRowIndex)
            intHeight = GetRowHeight(selRow, g)

            If intLastRowY > intHeadersHeight And intLastRowY + intHeight > Me.PrintHeight Then Exit While
            If intLastRowY + intHeight > Me.PrintHeight Then intHeight = Me.PrintHeight - intLastRowY

            PrintCell(selRow.StructSortNumber, "", Me.StructSortX, intStructSortWidth, intHeight, g)
            PrintCell("", selRow.StructRtf, Me.StructTextX, Me.TextWidth, intHeight, g)
            PrintCell(selRow.AsmSortNumber, "", Me.AsmSortX, intAsmSortWidth, intHeight, g)
            PrintCell("", selRow.AsmRtf, Me.AsmTextX, Me.TextWidth, intHeight, g)
            PrintCell(selRow.RiskLevelText, "", Me.RiskLevelX, Me.TextWidth, intHeight, g)
            PrintCell(selRow.Response, "", Me.ResponseX, Me.TextWidth, intHeight, g)

            intLastRowY += intHeight
            intRowIndex += 1
        End While

        e.HasMorePages = (intRowIndex < Me.PrintList.Count)

        PrintPageNumber(g)
    End Sub

    ''' <summary>
    ''' Makes each sort column as wide as its widest sort number plus 6: PrintCell draws the text
    ''' 2 in from the left in a box 4 narrower than the cell.
    ''' </summary>
    Private Sub SetSortWidth(ByVal graphics As Graphics)
        Dim intWidth As Integer

        For i As Integer = 0 To Me.PrintList.Count - 1
            intWidth = CType(graphics.MeasureString(Me.PrintList(i).StructSortNumber, fntNormal).Width + 6, Integer)
            If intWidth > intStructSortWidth Then intStructSortWidth = intWidth

            intWidth = CType(graphics.MeasureString(Me.PrintList(i).AsmSortNumber, fntNormal).Width + 6, Integer)
            If intWidth > intAsmSortWidth Then intAsmSortWidth = intWidth
        Next
    End Sub

    ''' <summary>
    ''' The tallest cell of the row: RTF is measured 4 units narrower than its column, plain text
    ''' gets 4 extra units.
    ''' </summary>
    Private Function GetRowHeight(ByVal selRow As RiskRegisterRow, ByVal graphics As Graphics) As Integer
        Dim rMeasure As New Rectangle(0, 0, Me.TextWidth - 4, 1)
        Dim intHeight As Integer = NewCellHeight()
        Dim intTempHeight As Integer

        If selRow.StructRtf <> "" Then
            intTempHeight = Me.RichTextPainter.GetHeight(rMeasure, selRow.StructRtf, False)
            If intTempHeight > intHeight Then intHeight = intTempHeight
        End If
        If selRow.AsmRtf <> "" Then
            intTempHeight = Me.RichTextPainter.GetHeight(rMeasure, selRow.AsmRtf, False)
            If intTempHeight > intHeight Then intHeight = intTempHeight
        End If
        For Each strText As String In New String() {selRow.RiskLevelText, selRow.Response}
            intTempHeight = CType(graphics.MeasureString(strText, fntNormal, Me.TextWidth - 4).Height + 4, Integer)
            If intTempHeight > intHeight Then intHeight = intTempHeight
        Next

        Return intHeight
    End Function

    ''' <summary>
    ''' Grey, boxed header cells; every cell is as high as "Expected results" needs in one column.
    ''' </summary>
    Private Sub PrintColumnHeaders(ByVal graphics As Graphics)
        Dim intHeight As Integer = CType(graphics.MeasureString("Expected results", fntNormalBold, Me.TextWidth).Height + 4, Integer)

        PrintColumnHeader("Expected results", Me.StructSortX, intStructSortWidth + Me.TextWidth, intHeight, graphics)
        PrintColumnHeader("Risks", Me.AsmSortX, intAsmSortWidth + Me.TextWidth, intHeight, graphics)
        PrintColumnHeader("Risk level", Me.RiskLevelX, Me.TextWidth, intHeight, graphics)
        PrintColumnHeader("Response", Me.ResponseX, Me.TextWidth, intHeight, graphics)

        ' Rows start directly below the headers.
        intLastRowY = intHeight
    End Sub

    Private Sub PrintColumnHeader(ByVal strText As String, ByVal intX As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal graphics As Graphics)
        Dim rHeader As New Rectangle(intX, intTopMargin, intWidth, intHeight)
        Dim sfHeader As New StringFormat

        sfHeader.Alignment = StringAlignment.Center
        sfHeader.LineAlignment = StringAlignment.Center
        graphics.FillRectangle(Brushes.LightGray, rHeader)
        graphics.DrawRectangle(penBlack1, rHeader)
        graphics.DrawString(strText, fntNormalBold, Brushes.Black, rHeader, sfHeader)
    End Sub

    ''' <summary>
    ''' Draws one boxed cell with a plain text or, when strRtf is set, an RTF text.
    ''' </summary>
    Private Sub PrintCell(ByVal strText As String, ByVal strRtf As String, ByVal intX As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal graphics As Graphics)
        Dim rCell As New Rectangle(intX, intTopMargin + intLastRowY, intWidth, intHeight)

        graphics.DrawRectangle(penBlack1, rCell)
        If strRtf <> "" Then
            Me.RichTextPainter.Rtf = strRtf
            Me.RichTextPainter.RtfDraw(rCell, graphics, intTopMargin + Me.PrintHeight, 0)
        ElseIf strText <> "" Then
            graphics.DrawString(strText, fntNormal, Brushes.Black, New Rectangle(rCell.X + 2, rCell.Y + 2, rCell.Width - 4, rCell.Height - 2))
        End If
    End Sub

    ''' <summary>
    ''' Centres "- n -" in the band below the print area and moves on to the next page number.
    ''' </summary>
    Private Sub PrintPageNumber(ByVal graphics As Graphics)
        Dim sfPageNumber As New StringFormat
        Dim intY As Integer = intTopMargin + Me.PrintHeight
        Dim rPageNumber As New Rectangle(intLeftMargin, intY, Me.PrintWidth, intPaperHeight - intY - 50)

        sfPageNumber.Alignment = StringAlignment.Center
        sfPageNumber.LineAlignment = StringAlignment.Center
        graphics.DrawString("- " & intPageNumber.ToString & " -", fntNormal, Brushes.Black, rPageNumber, sfPageNumber)

        intPageNumber += 1
    End Sub
End Class
