' Prints a planning chart for a log frame, with one row per key moment or activity showing its
' sort number, its text and a diamond or bars over the chosen period. OnBeginPrint fixes landscape
' paper and margins from the log frame's print settings, then rebuilds PrintList through
' CreateList and CreateList_Events. The list covers one output when Guid is set away from its
' default, and all outputs otherwise. On the first page SetPageLayout measures the columns and the
' scale, and each OnPrintPage call then draws the header, the row backgrounds, the rows that fit
' and the page number. State shared across pages lives in fields: intStartIndex marks the first
' row of the current band of rows and intCurrentHorPage the slice of a chart too wide for one
' page, so each band is printed once per slice before the next rows follow.
Imports System.Drawing.Printing

Public Class PrintPlanning
    Inherits PrintDocument

#Region "Members"

    Friend WithEvents RichTextPainter As New RichTextPainter
    ''' <summary>
    ''' Paper size and margins as seen after rotation for landscape, so width runs across the turned
    ''' page; filled in OnBeginPrint.
    ''' </summary>
    Private intPaperWidth As Integer
    Private intPaperHeight As Integer
    Private intLeftMargin As Integer
    Private intTopMargin As Integer
    Private intRightMargin As Integer
    Private intBottomMargin As Integer
    Private boolOffPage As Boolean
    ''' <summary>
    ''' Y where the next header or row starts on the current page; PrintHeader, PrintBackground,
    ''' PrintPlanningRow and PrintActivityBar all draw relative to it.
    ''' </summary>
    Private intLastRowY As Integer
    Private intRowIndex As Integer
    ''' <summary>
    ''' First row of the band being printed; it stays fixed across the horizontal slices of a band
    ''' and moves on only after the last slice.
    ''' </summary>
    Private intStartIndex As Integer
    Private boolMoreToPrint As Boolean
    Private objLogFrame As New LogFrame
    Private objGuid As Guid
    ''' <summary>
    ''' 0 shows days, 1 weeks, 2 months, and any other value years; the scale, header labels and
    ''' separators all switch on it.
    ''' </summary>
    Private intPeriodView As Integer
    Private intPlanningElements As Integer
    Private datPeriodFrom As Date
    Private datPeriodUntil As Date
    ''' <summary>
    ''' Page units per day of the period, set in SetPageLayout and used by every date-to-x
    ''' conversion.
    ''' </summary>
    Private sngScale As Single
    Private objPrintList As New PlanningGridRows
    ''' <summary>
    ''' Height used for each row of PrintList, indexed like the list; sized in CreateList and filled
    ''' while pages are printed.
    ''' </summary>
    Private RowHeight() As Integer
    Private intHeaderHeight As Integer
    ''' <summary>
    ''' Offset into the full chart width where this page's slice begins; chart positions minus this
    ''' value give positions within the planning area.
    ''' </summary>
    Private intPlanningX1 As Integer
    Private intStructSortWidth As Integer
    Private intStructTextWidth As Integer
    Private intPlanningWidth As Integer
    Private intTotalPlanningWidth As Integer
    Private rText As Rectangle
    Private rSpace As Rectangle
    Private rPlanning As Rectangle
    Private rActivity As Rectangle
    Private intHorPages As Integer
    Private intCurrentHorPage As Integer = 1
    Private FirstCharacter As Integer
    Private LastCharacter As Integer
    Private intPageNumber As Integer = 1
    Private csColumnText As New DataGridViewCellStyle
    Private sfColumnText As New StringFormat
    Private brColumnText As New SolidBrush(Color.Black)
    Private fntColumnText As New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
    Private penBlack1 As Pen = New Pen(Color.Black, 1)
    Private penBlack2 As Pen = New Pen(Color.Black, 2)
    Private ActivityColor As Color

#End Region

#Region "Shared Declarations"

    Public Enum ShowElements
        ShowBoth
        ShowActivities
        ShowKeyMoments
    End Enum

#End Region

#Region "Constructors"

    Public Sub New(ByVal logframe As LogFrame)
        Me.LogFrame = logframe
    End Sub

    ''' <summary>
    ''' Restricts the print to the single output whose Guid matches outputguid.
    ''' </summary>
    Public Sub New(ByVal logframe As LogFrame, ByVal outputguid As Guid)
        Me.LogFrame = logframe
        Me.Guid = outputguid
    End Sub

#End Region

#Region "Properties"

    Public Property LogFrame() As LogFrame
        Get
            LogFrame = objLogFrame
        End Get
        Set(ByVal Value As LogFrame)
            objLogFrame = Value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            Guid = objGuid
        End Get
        Set(ByVal Value As Guid)
            objGuid = Value
        End Set
    End Property

    Public Property PlanningElements() As Integer
        Get
            PlanningElements = intPlanningElements
        End Get
        Set(ByVal Value As Integer)
            intPlanningElements = Value
        End Set
    End Property

    Public Property PeriodView() As Integer
        Get
            PeriodView = intPeriodView
        End Get
        Set(ByVal Value As Integer)
            intPeriodView = Value
        End Set
    End Property

    ''' <summary>
    ''' Untyped so any value can be assigned; the setter converts with CDate, which throws
    ''' InvalidCastException for a value that is not a date.
    ''' </summary>
    Public Property PeriodFrom()
        Get
            PeriodFrom = datPeriodFrom
        End Get
        Set(ByVal Value)
            datPeriodFrom = CDate(Value)
        End Set
    End Property

    Public Property PeriodUntil()
        Get
            PeriodUntil = datPeriodUntil
        End Get
        Set(ByVal Value)
            datPeriodUntil = CDate(Value)
        End Set
    End Property

    Public Property PrintList() As PlanningGridRows
        Get
            PrintList = objPrintList
        End Get
        Set(ByVal o As PlanningGridRows)
            objPrintList = o
        End Set
    End Property

    Private Property StructSortWidth() As Integer
        Get
            StructSortWidth = intStructSortWidth
        End Get
        Set(ByVal Value As Integer)
            intStructSortWidth = Value
        End Set
    End Property

    Private Property StructTextWidth() As Integer
        Get
            StructTextWidth = intStructTextWidth
        End Get
        Set(ByVal Value As Integer)
            intStructTextWidth = Value
        End Set
    End Property

    Private Property PlanningWidth() As Integer
        Get
            PlanningWidth = intPlanningWidth
        End Get
        Set(ByVal Value As Integer)
            intPlanningWidth = Value
        End Set
    End Property

    Private Property TotalPlanningWidth() As Integer
        Get
            TotalPlanningWidth = intTotalPlanningWidth
        End Get
        Set(ByVal Value As Integer)
            intTotalPlanningWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' The left-to-right layout: sort column at the left margin, text column after it, planning
    ''' area from PlanningX to its right edge PlanningP.
    ''' </summary>
    Private ReadOnly Property StructSortX() As Integer
        Get
            StructSortX = intLeftMargin
        End Get
    End Property

    Private ReadOnly Property StructTextX() As Integer
        Get
            StructTextX = StructSortX + StructSortWidth
        End Get
    End Property

    Private ReadOnly Property PlanningX() As Integer
        Get
            PlanningX = StructTextX + StructTextWidth
        End Get
    End Property

    Private ReadOnly Property PlanningP() As Integer
        Get
            PlanningP = PlanningX + PlanningWidth
        End Get
    End Property

    Private Property PlanningX1() As Integer
        Get
            PlanningX1 = intPlanningX1
        End Get
        Set(ByVal Value As Integer)
            intPlanningX1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Right end of this page's slice in full-chart units; with PlanningX1 it brackets what
    ''' PrintBackground may draw.
    ''' </summary>
    Private ReadOnly Property PlanningP1() As Integer
        Get
            PlanningP1 = intPlanningX1 + intPlanningWidth
        End Get
    End Property

    ''' <summary>
    ''' Uses the rotated paper width but the left and right margins of DefaultPageSettings.
    ''' </summary>
    Private ReadOnly Property PrintWidth() As Integer
        Get
            With DefaultPageSettings
                PrintWidth = intPaperWidth - .Margins.Left - .Margins.Right
            End With
        End Get
    End Property

    Private ReadOnly Property PrintHeight() As Integer
        Get
            With DefaultPageSettings
                PrintHeight = intPaperHeight - .Margins.Top - .Margins.Bottom
            End With
        End Get
    End Property

    Private Property PageNumber() As Integer
        Get
            Return CInt(intPageNumber)
        End Get
        Set(ByVal Value As Integer)
            intPageNumber = CInt(Value)
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Fills PrintList from the log frame's purposes and outputs; OnBeginPrint clears the list
    ''' before calling this, so repeated print runs do not stack duplicate rows.
    ''' </summary>
    Public Sub CreateList()

        ' Create list of activities and/or keymoments

        Dim objPurpose As Purpose
        Dim objOutput As Output
        ' Local default Guid, shadowing the field, used only to tell whether the Guid property was
        ' set.
        Dim objGuid As Guid = Nothing

        If Not Me.LogFrame Is Nothing Then
            For Each objPurpose In Me.LogFrame.Purposes
                For Each objOutput In objPurpose.Outputs
                    'Create a list of all the activities to be included in the print
                    If Guid <> objGuid Then
                        If objOutput.Guid = Guid Then
                            CreateList_Events(objOutput)
                        End If
                    Else
                        CreateList_Events(objOutput)
                    End If
                Next
            Next
        End If

        ' One height slot per row; with an empty list this gives an empty array and OnPrintPage
        ' never indexes it.
        ReDim RowHeight(PrintList.Count - 1)

    End Sub

    ''' <summary>
    ''' Appends the key moments of one output first and then its activities, so within an output key
    ''' moments always print above the activities; PlanningElements decides which of the two groups
    ''' are added.
    ''' </summary>
    Private Sub CreateList_Events(ByVal selOutput As Output)

        Dim intElementNumber As Integer
        Dim strStructSort As String
        Dim objPlanningRow As PlanningGridRow
        Dim objKeyMoment As KeyMoment
        Dim objPlanningActivityRow As PlanningGridRow
        Dim objActivity As Activity

        If Not selOutput Is Nothing Then

            ' ShowBoth passes both tests, ShowActivities skips key moments, and ShowKeyMoments
            ' skips activities.
            If PlanningElements <> ShowElements.ShowActivities Then
                intElementNumber = 1
                ' Key moments get the output's sort number between "#" and ".", then a running
                ' count; if that number is 2, three key moments become #2.1, #2.2 and #2.3.
                strStructSort = "#" & frmLogFrame.LogFrame.GetStructSortNumber(selOutput) & "."

                ' Add all keymoments and subkeymoments
                For Each objKeyMoment In selOutput.KeyMoments
                    objPlanningRow = New PlanningGridRow
                    objPlanningRow.Guid = objKeyMoment.Guid
                    If objKeyMoment.ReferenceMoment <> Guid.Empty Then
                        objPlanningRow.GuidReferenceMoment = objKeyMoment.ReferenceMoment
                    End If
                    objPlanningRow.StructSort = strStructSort & intElementNumber.ToString
                    ' Key moment text is plain text led by its short date, whereas activity rows
                    ' carry RTF; OnPrintPage and GetRowHeight pick their drawing and measuring by
                    ' IsKeyMoment.
                    objPlanningRow.Text = objKeyMoment.ExactDateKeyMoment.ToShortDateString & ": " & objKeyMoment.Description
                    ' Start and end are the same day, so the key moment is one point in time,
                    ' drawn as a diamond.
                    objPlanningRow.StartDate = objKeyMoment.ExactDateKeyMoment
                    objPlanningRow.EndDate = objKeyMoment.ExactDateKeyMoment
                    objPlanningRow.Type = objKeyMoment.Type
                    objPlanningRow.IsKeyMoment = True
                    PrintList.Add(objPlanningRow)
                    intElementNumber = intElementNumber + 1
                Next
            End If

            'Add all activities
            If PlanningElements <> ShowElements.ShowKeyMoments Then
                For Each objActivity In selOutput.Activities
                    objPlanningActivityRow = New PlanningGridRow
                    objPlanningActivityRow.Guid = objActivity.Guid

                    If objActivity.GuidReferenceMoment <> Guid.Empty Then
                        objPlanningActivityRow.GuidReferenceMoment = objActivity.GuidReferenceMoment
                    End If

                    objPlanningActivityRow.StructSort = frmLogFrame.LogFrame.GetStructSortNumber(objActivity)
                    objPlanningActivityRow.Text = objActivity.RTF
                    objPlanningActivityRow.StartDate = objActivity.ExactStartDate
                    objPlanningActivityRow.EndDate = objActivity.ExactEndDate
                    objPlanningActivityRow.StartPreparation = objActivity.ExactPreparationStartDate
                    objPlanningActivityRow.PreparationRepeat = objActivity.PreparationRepeat
                    objPlanningActivityRow.EndFollowUp = objActivity.ExactFollowUpEndDate
                    objPlanningActivityRow.FollowUpRepeat = objActivity.FollowUpRepeat

                    ' Repeat dates are copied only when repeat count, unit and times are all above
                    ' zero; otherwise the row keeps whatever repeat lists PlanningGridRow starts
                    ' with.
                    If objActivity.Repeat > 0 And objActivity.RepeatUnit > 0 And objActivity.RepeatTimes > 0 Then
                        objPlanningActivityRow.RepeatStartDates = objActivity.RepeatStartDates
                        objPlanningActivityRow.RepeatEndDates = objActivity.RepeatEndDates
                    End If

                    objPlanningActivityRow.Type = objActivity.Type
                    objPlanningActivityRow.Organisation = objActivity.Organisation
                    objPlanningActivityRow.Location = objActivity.Location
                    PrintList.Add(objPlanningActivityRow)
                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Prepares a print run: counters back to their start, page settings fixed, then the list
    ''' rebuilt; the layout itself waits for the first page because it needs a Graphics to measure
    ''' text.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        ' initializations done at start of print
        MyBase.OnBeginPrint(e)
        intRowIndex = 0
        intLastRowY = 0
        intPageNumber = 1

        PrintList.Clear()

        ' initializations done at start of print
        With DefaultPageSettings
            .Color = frmLogFrame.LogFrame.PrintLogFrameColor
            ' Landscape is set just before the test below, so the rotated branch is the one taken:
            ' paper width comes from the paper's height and each margin is taken from the side
            ' that ends up there after turning.
            .Landscape = True
            .Margins = frmLogFrame.LogFrame.PrintLogFrameMargins
            .PaperSize = frmLogFrame.LogFrame.PrintLogFramePaperSize
            If Not .Landscape Then
                intPaperWidth = .PaperSize.Width
                intPaperHeight = .PaperSize.Height
                intLeftMargin = .Margins.Left
                intTopMargin = .Margins.Top
                intRightMargin = .Margins.Right
                intBottomMargin = .Margins.Bottom
            Else
                'rotate values for landscape orientation
                intPaperWidth = .PaperSize.Height
                intPaperHeight = .PaperSize.Width
                intLeftMargin = .Margins.Top
                intTopMargin = .Margins.Right
                intRightMargin = .Margins.Bottom
                intBottomMargin = .Margins.Left
            End If
        End With

        sfColumnText.Alignment = StringAlignment.Center
        sfColumnText.LineAlignment = StringAlignment.Near
        csColumnText.Font = fntColumnText

        ' Must run after PrintList.Clear and before the first page, since SetSortWidth and the row
        ' loop read the rebuilt list.
        CreateList()

    End Sub

    Protected Overrides Sub OnQueryPageSettings(ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
        ' After the base handling, page settings for each page are passed to the shared
        ' TurnLandscapePreviewPage routine together with this document.
        PrintLogFrame.TurnLandscapePreviewPage(Me, e)

    End Sub

    Protected Overrides Sub OnEndPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        ' clean up after end of print
        MyBase.OnEndPrint(e)
    End Sub

    ''' <summary>
    ''' Lays the chart out on the first page of a job: sort and text columns on the left, the
    ''' planning area in the rest of the width. sngScale gives page units per day: 20 for days, 4 for
    ''' weeks, a year over the planning width for months, and the whole period for years. A chart
    ''' wider than one page runs over several pages side by side (intHorPages), each page again
    ''' starting from the rows at intStartIndex.
    ''' </summary>
    Private Sub SetPageLayout(ByVal graphics As Graphics)
        ' Days in the period counting both ends, at least 1; e.g. 1 to 31 January gives 31.
        Dim intDays As Integer = Math.Max(1, PeriodUntil.Subtract(PeriodFrom).Days + 1)

        SetSortWidth(graphics)
        ' The text column takes a quarter of the print width and the planning area gets what is
        ' left after both columns.
        StructTextWidth = CInt(PrintWidth / 4)
        PlanningWidth = PrintWidth - StructSortWidth - StructTextWidth

        Select Case PeriodView
            Case 0
                sngScale = 20
            Case 1
                sngScale = 4
            Case 2
                sngScale = CSng(PlanningWidth / 366)
            Case Else
                sngScale = CSng(PlanningWidth / intDays)
        End Select

        ' Truncated, so a period scaled to the planning width never spills onto a second page.
        TotalPlanningWidth = CInt(Fix(intDays * sngScale))
        ' E.g. view 0 at 20 per day over 90 days gives 1800 units; with a planning width of 600
        ' that is 3 pages side by side.
        intHorPages = Math.Max(1, CInt(Math.Ceiling(TotalPlanningWidth / PlanningWidth)))
        intCurrentHorPage = 1
        intStartIndex = 0
    End Sub

    ''' <summary>
    ''' Draws the headers and the rows from intStartIndex that fit, each with its sort number, its
    ''' text and its part of the chart on this page's window of the period.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Each call prints one page: the header, then rows from intStartIndex until the height
        ' runs out, then the page number.
        MyBase.OnPrintPage(e)

        Dim g As Graphics = e.Graphics
        Dim selRow As PlanningGridRow
        Dim intHeight As Integer
        Dim dicRowY As New Dictionary(Of Integer, Integer)

        ' PageNumber is 1 only on the first page of a run, because OnBeginPrint resets it and
        ' PrintPageNumber raises it after every page.
        If PageNumber = 1 Then SetPageLayout(g)
        ' Shifts the window for this slice; with a planning width of 600 the second slice starts
        ' at chart position 600.
        PlanningX1 = (intCurrentHorPage - 1) * PlanningWidth

        intLastRowY = intTopMargin
        PrintHeader(g)

        intRowIndex = intStartIndex
        While intRowIndex < PrintList.Count
            selRow = PrintList(intRowIndex)
            ' A row is never lower than NewCellHeight, even when its text measures as 0.
            intHeight = Math.Max(GetRowHeight(selRow, g), NewCellHeight())
            RowHeight(intRowIndex) = intHeight

            ' A row is started only when it fits, unless the page holds no row yet.
            If intRowIndex > intStartIndex And intLastRowY + intHeight > intTopMargin + PrintHeight Then Exit While

            rText = New Rectangle(StructSortX, intLastRowY, StructSortWidth, intHeight)
            PrintText(selRow.StructSort, rText, g)
            rText = New Rectangle(StructTextX, intLastRowY, StructTextWidth, intHeight)
            ' Key moment text is drawn as plain text; activity text goes through the RTF painter.
            If selRow.IsKeyMoment Then
                PrintText(selRow.Text, rText, g, False, True)
            Else
                PrintRTF(selRow.Text, rText, g)
            End If

            rPlanning = New Rectangle(PlanningX, intLastRowY, PlanningWidth, intHeight)
            ' Background and separators are drawn before the border and the bars, so bars and
            ' diamonds stay on top.
            PrintBackground(g, intHeight)
            g.DrawRectangle(penBlack1, rPlanning)
            PrintPlanningRow(selRow, intHeight, g)

            ' The link runs from the end of the reference row, when that is on this page, to the
            ' start of this row.
            dicRowY(intRowIndex) = intLastRowY + CInt(intHeight / 2)
            If My.Settings.setPrintPlanningShowLinks And selRow.GuidReferenceMoment <> Guid.Empty Then
                Dim refRow As PlanningGridRow = PrintList.GetByGuid(selRow.GuidReferenceMoment)
                ' dicRowY holds only rows drawn on this page, so a reference row on an earlier
                ' page, or one later in the list, draws no link.
                If refRow IsNot Nothing AndAlso dicRowY.ContainsKey(PrintList.IndexOf(refRow)) Then
                    g.DrawLine(penBlack1, DateToX(refRow.EndDate, True), dicRowY(PrintList.IndexOf(refRow)), DateToX(selRow.StartDate, False), dicRowY(intRowIndex))
                End If
            End If

            intLastRowY += intHeight
            intRowIndex += 1
        End While

        ' The pages side by side repeat the same rows; after the last of them the next rows follow.
        If intCurrentHorPage < intHorPages Then
            intCurrentHorPage += 1
            e.HasMorePages = True
        Else
            intCurrentHorPage = 1
            intStartIndex = intRowIndex
            ' When the last slice of the last band has printed, intRowIndex equals the list count
            ' and the job ends.
            e.HasMorePages = (intRowIndex < PrintList.Count)
        End If

        ' Drawn after HasMorePages is set; it also moves PageNumber on, so every slice counts as
        ' its own page.
        PrintPageNumber(g)
    End Sub

    ''' <summary>
    ''' The x of a date's day on this page, kept inside the planning area; boolEnd gives the end of
    ''' the day.
    ''' </summary>
    Private Function DateToX(ByVal datDate As Date, ByVal boolEnd As Boolean) As Integer
        ' Days from PeriodFrom times the scale gives a full-chart position, which is then made
        ' relative to this slice; e.g. scale 20, slice start 600, a date 35 days in: 700 - 600 =
        ' 100, or 120 for the end of that day.
        Dim sngX As Single = datDate.Subtract(PeriodFrom).Days * sngScale - PlanningX1
        If boolEnd Then sngX += sngScale
        ' Dates outside this slice land on its left or right edge, so bars that run off a page are
        ' cut at the edge.
        sngX = Math.Min(Math.Max(sngX, 0), PlanningWidth)
        Return CInt(PlanningX + sngX)
    End Function

    ''' <summary>
    ''' Column headers, with the years, months, weeks or days of the period over the planning area.
    ''' </summary>
    Private Sub PrintHeader(ByVal graphics As Graphics)
        ' Labels use a font 2 points below the UI font.
        Dim fntHeader As New Font(My.Settings.setDefaultFontUI.FontFamily, My.Settings.setDefaultFontUI.SizeInPoints - 2)
        Dim datDate As Date = PeriodFrom
        Dim strFormat As String = "yyyy"
        Dim intX As Integer

        ' Header height is the height of bold sample text plus 4.
        intHeaderHeight = CInt(graphics.MeasureString("Activities", New Font(My.Settings.setDefaultFontUI, FontStyle.Bold)).Height + 4)
        PrintText("", New Rectangle(StructSortX, intLastRowY, StructSortWidth, intHeaderHeight), graphics, True)
        PrintText("Activities and key moments", New Rectangle(StructTextX, intLastRowY, StructTextWidth, intHeaderHeight), graphics, True)
        PrintText("", New Rectangle(PlanningX, intLastRowY, PlanningWidth, intHeaderHeight), graphics, True)

        ' Any other view keeps the "yyyy" label.
        Select Case PeriodView
            Case 0
                strFormat = "dd"
            Case 1
                strFormat = "dd/MM"
            Case 2
                strFormat = "MMM yy"
        End Select

        Do While datDate <= PeriodUntil
            intX = DateToX(datDate, False)
            ' Tick lines only strictly inside the area, so clamped ticks lying on the border draw
            ' nothing extra.
            If intX > PlanningX And intX < PlanningP Then graphics.DrawLine(penBlack1, intX, intLastRowY, intX, intLastRowY + intHeaderHeight)
            ' The label is drawn only when the tick's own position is at or past this slice's
            ' start, so a date clamped to the left edge is not labelled, and it needs 10 units of
            ' room before the right edge.
            If datDate.Subtract(PeriodFrom).Days * sngScale >= PlanningX1 And intX < PlanningP - 10 Then
                graphics.DrawString(datDate.ToString(strFormat), fntHeader, Brushes.Black, intX + 1, intLastRowY + 2)
            End If
            Select Case PeriodView
                Case 0
                    datDate = datDate.AddDays(1)
                Case 1
                    datDate = datDate.AddDays(7)
                Case 2
                    ' Month and year steps jump to the next first of month or of January; e.g. a
                    ' period from 15 March labels 15 March first and then 1 April.
                    datDate = New Date(datDate.Year, datDate.Month, 1).AddMonths(1)
                Case Else
                    datDate = New Date(datDate.Year, 1, 1).AddYears(1)
            End Select
        Loop

        intLastRowY += intHeaderHeight
    End Sub

    ''' <summary>
    ''' Key moments are a diamond on their date. Activities are a bar in the colour of their type,
    ''' with a thin line for the preparation before and the follow-up after it, and a bar for each
    ''' repetition.
    ''' </summary>
    Private Sub PrintPlanningRow(ByVal selRow As PlanningGridRow, ByVal intHeight As Integer, ByVal graphics As Graphics)
        ' Vertical middle of the row, where diamonds, preparation and follow-up lines and links
        ' sit.
        Dim intY As Integer = intLastRowY + CInt(intHeight / 2)

        If selRow.IsKeyMoment Then
            Dim intX As Integer = DateToX(selRow.StartDate, False)
            ' Half the diamond's width and height, in page units.
            Dim intR As Integer = 5
            If intX > PlanningX And intX < PlanningP Then
                graphics.FillPolygon(Brushes.Black, New Point() {New Point(intX, intY - intR), New Point(intX + intR, intY), New Point(intX, intY + intR), New Point(intX - intR, intY)})
            End If
            Exit Sub
        End If

        ' Sets ActivityColor, which PrintActivityBar reads for every bar of this row, so it must
        ' run before the bars.
        DetermineActivityStyle(selRow.Type)
        ' The preparation line runs only when a preparation start is set after Date.MinValue and
        ' lies before the activity start.
        If selRow.StartPreparation > Date.MinValue And selRow.StartPreparation < selRow.StartDate Then
            graphics.DrawLine(penBlack2, DateToX(selRow.StartPreparation, False), intY, DateToX(selRow.StartDate, False), intY)
        End If
        If selRow.EndFollowUp > selRow.EndDate Then
            graphics.DrawLine(penBlack2, DateToX(selRow.EndDate, True), intY, DateToX(selRow.EndFollowUp, True), intY)
        End If

        PrintActivityBar(selRow.StartDate, selRow.EndDate, intHeight, graphics)
        ' Repeat bars pair start and end dates by index, up to the shorter list.
        For i As Integer = 0 To Math.Min(selRow.RepeatStartDates.Count, selRow.RepeatEndDates.Count) - 1
            PrintActivityBar(selRow.RepeatStartDates(i), selRow.RepeatEndDates(i), intHeight, graphics)
        Next
    End Sub

    Private Sub PrintActivityBar(ByVal datStart As Date, ByVal datEnd As Date, ByVal intHeight As Integer, ByVal graphics As Graphics)
        ' The bar runs from the start of its first day to the end of its last, both clamped to
        ' this slice.
        Dim intX1 As Integer = DateToX(datStart, False)
        Dim intX2 As Integer = DateToX(datEnd, True)

        ' A bar lying wholly outside the slice clamps both ends to the same edge and so is
        ' skipped.
        If intX2 > intX1 Then
            ' Inset 4 units from the top and bottom of the row.
            rActivity = New Rectangle(intX1, intLastRowY + 4, intX2 - intX1, intHeight - 8)
            graphics.FillRectangle(MakeGradientBrush(ActivityColor, rActivity.X, rActivity.Y, rActivity.Height), rActivity)
            graphics.DrawRectangle(penBlack1, rActivity)
        End If
    End Sub

    ''' <summary>
    ''' Maps an activity type number to the fill colour in ActivityColor; numbers not listed get
    ''' PaleGreen.
    ''' </summary>
    Private Sub DetermineActivityStyle(ByVal intType As Integer)

        Select Case intType
            Case 0
                ActivityColor = Color.DarkSeaGreen
            Case 10, 11, 12
                ActivityColor = Color.Plum
            Case 13, 14, 15, 16
                ActivityColor = Color.Tomato
            Case 20, 21, 22
                ActivityColor = Color.Orange
            Case 30, 31, 32, 34
                ActivityColor = Color.CadetBlue
            Case 33
                ActivityColor = Color.Blue
            Case 35
                ActivityColor = Color.MediumBlue
            Case 40, 42, 43, 44, 45, 46
                ActivityColor = Color.LightGreen
            Case 41, 47, 48, 49
                ActivityColor = Color.Yellow
            Case Else
                ActivityColor = Color.PaleGreen
        End Select
    End Sub

    ''' <summary>
    ''' Returns 0 for empty text; key moment text is measured wrapped to the text column in the
    ''' smaller font, RTF through the painter at the column width less 4.
    ''' </summary>
    Private Function GetRowHeight(ByVal selRow As PlanningGridRow, ByVal graphics As Graphics) As Integer
        Dim rText As Rectangle
        Dim intHeight As Integer

        If selRow.Text <> "" Then
            If Not selRow.IsKeyMoment Then
                rText = New Rectangle(0, 0, StructTextWidth - 4, 1)
                intHeight = RichTextPainter.GetHeight(rText, selRow.Text, False)
            Else
                Dim fntKeyMoment As New Font(My.Settings.setDefaultFontUI.FontFamily, My.Settings.setDefaultFontUI.SizeInPoints - 2)
                intHeight = graphics.MeasureString(selRow.Text, fntKeyMoment, StructTextWidth).Height
                fntKeyMoment.Dispose()
            End If
        End If

        Return intHeight

    End Function

    ''' <summary>
    ''' Only widens the sort column: it starts from the current StructSortWidth and keeps the widest
    ''' measured sort number plus 2.
    ''' </summary>
    Private Sub SetSortWidth(ByVal graphics As Graphics)

        Dim fnt As New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
        Dim intWidth As Integer

        For r As Integer = 0 To PrintList.Count - 1
            If PrintList(r).StructSort <> "" Then
                intWidth = graphics.MeasureString(PrintList(r).StructSort, fnt).Width + 2
                If intWidth > StructSortWidth Then
                    StructSortWidth = intWidth
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Draws the grey band over the log frame's span from its StartDate to its EndDate, then
    ''' separators for each year in the period, and per view month, week or day lines, with weekend
    ''' days filled darker in the day view.
    ''' </summary>
    Private Sub PrintBackground(ByVal graphics As Graphics, ByVal intHeight As Integer)

        Dim SG As Brush = Brushes.Gainsboro
        Dim SGr As New SolidBrush(DarkerColor(Color.Gainsboro))

        Dim intX1 As Integer
        Dim intX2 As Integer
        Dim intWidth As Integer
        Dim intY1 As Integer
        Dim intFinalHeight As Integer
        Dim spDate As TimeSpan = CType(PeriodUntil - PeriodFrom, TimeSpan)

        Dim penline As New Pen(SystemColors.ControlDark, 1)

        Dim rHeader As Rectangle
        Dim objDate As Object
        Dim intMonth As Integer
        Dim intWeekDay As Integer
        Dim dteBeginMonth As Date
        Dim dteBeginWeek As Date
        Dim dteBeginDay As Date

        ' Positions here are in full-chart units; each is shifted by PlanningX1 and then PlanningX
        ' before drawing.
        intX1 = CInt(Me.LogFrame.StartDate.Subtract(PeriodFrom).Days * sngScale)
        intWidth = CInt(Me.LogFrame.EndDate.Subtract(Me.LogFrame.StartDate).Days * sngScale)
        intX2 = intX1 + intWidth
        intFinalHeight = intHeight

        'Draw background of activity in background color
        If intX1 <= PlanningP1 And intX2 >= PlanningX1 Then
            If intX1 - PlanningX1 < 0 Then
                intX1 = 0
            Else
                intX1 = intX1 - PlanningX1
            End If
            If intX2 > PlanningP1 Then
                intWidth = PlanningWidth - intX1
            Else
                intWidth = intX2 - intX1 - intPlanningX1
            End If
            intX1 = intX1 + PlanningX
            intY1 = intLastRowY
            rHeader = New Rectangle(intX1, intY1, intWidth, intFinalHeight)
            graphics.FillRectangle(SG, rHeader)
        End If

        'Print seperators
        For objDate = PeriodFrom.Year To PeriodUntil.Year
            Dim dteBeginYear As New Date(objDate, 1, 1)
            intX1 = CInt(dteBeginYear.Subtract(PeriodFrom).Days * sngScale)
            intY1 = intLastRowY

            If intX1 >= PlanningX1 And intX1 <= PlanningP1 Then
                intX1 = intX1 - intPlanningX1
                intX1 = intX1 + PlanningX
                graphics.DrawLine(penline, intX1, intY1, intX1, intY1 + intHeight)
            End If

            If PeriodView = 2 Then
                For intMonth = 2 To 12
                    dteBeginMonth = New Date(objDate, intMonth, 1)
                    intX1 = CInt(dteBeginMonth.Subtract(PeriodFrom).Days * sngScale)
                    If intX1 >= PlanningX1 And intX1 <= PlanningP1 Then
                        intX1 = intX1 - intPlanningX1
                        intX1 = intX1 + PlanningX
                        graphics.DrawLine(penline, intX1, intY1, intX1, intY1 + intHeight)
                    End If
                Next
            ElseIf PeriodView = 1 Then
                ' Weekday of 1 January counted from Monday as 0; e.g. when 1 January is a
                ' Wednesday this gives 2, and the first week line falls on 8 - 2 = 6 January, a
                ' Monday.
                intWeekDay = CInt(DatePart(DateInterval.Weekday, dteBeginYear, FirstDayOfWeek.Monday, FirstWeekOfYear.System) - 1)
                dteBeginDay = New Date(objDate, 1, 8 - intWeekDay)
                dteBeginWeek = dteBeginDay
                Do While dteBeginWeek.Year < objDate + 1
                    intX1 = CInt(dteBeginWeek.Subtract(PeriodFrom).Days * sngScale)
                    If intX1 >= PlanningX1 And intX1 <= PlanningP1 Then
                        intX1 = intX1 - intPlanningX1
                        intX1 = intX1 + PlanningX
                        graphics.DrawLine(penline, intX1, intY1, intX1, intY1 + intHeight)
                    End If
                    dteBeginWeek = dteBeginWeek.AddDays(7)
                Loop

            ElseIf PeriodView = 0 Then
                dteBeginDay = dteBeginYear
                Do While dteBeginDay.Year < objDate + 1
                    intX1 = CInt(dteBeginDay.Subtract(PeriodFrom).Days * sngScale)
                    ' A day is drawn only when its whole width fits in this slice.
                    If intX1 >= PlanningX1 And intX1 + sngScale <= PlanningP1 Then
                        intX1 = intX1 - intPlanningX1
                        intX1 = intX1 + PlanningX
                        If dteBeginDay.DayOfWeek = DayOfWeek.Saturday Or dteBeginDay.DayOfWeek = DayOfWeek.Sunday Then
                            graphics.FillRectangle(SGr, CSng(intX1), CSng(intY1), sngScale, CSng(intHeight))
                        End If
                        graphics.DrawLine(penline, intX1, intY1, intX1, intY1 + intHeight)
                    End If
                    dteBeginDay = dteBeginDay.AddDays(1)
                Loop

            End If
        Next

        SGr.Dispose()
        penline.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a bordered cell: headers get a light grey fill with bold centred text, key moments
    ''' left-aligned text centred vertically, and other text from the top left, both in the smaller
    ''' font.
    ''' </summary>
    Private Sub PrintText(ByVal strValue As String, ByVal rPrint As Rectangle, ByVal graphics As Graphics, Optional ByVal boolHeader As Boolean = False, Optional ByVal boolIsKeyMoment As Boolean = False)
        'Background
        If boolHeader Then
            graphics.FillRectangle(Brushes.LightGray, rPrint)
        End If

        'Box
        graphics.DrawRectangle(penBlack1, rPrint)

        Dim csText As New DataGridViewCellStyle
        Dim fntText As Font
        Dim sfText As New StringFormat
        Dim brText As New SolidBrush(Color.Black)
        Dim r As Rectangle = New Rectangle()
        r = rPrint

        If boolHeader Then
            sfText.Alignment = StringAlignment.Center
            sfText.LineAlignment = StringAlignment.Center
            fntText = New Font(My.Settings.setDefaultFontUI, FontStyle.Bold)
            csText.Font = fntText
        ElseIf boolIsKeyMoment Then
            sfText.Alignment = StringAlignment.Near
            sfText.LineAlignment = StringAlignment.Center
            fntText = New Font(My.Settings.setDefaultFontUI.FontFamily, My.Settings.setDefaultFontUI.SizeInPoints - 2, FontStyle.Regular)
            csText.Font = fntText
        Else
            sfText.Alignment = StringAlignment.Near
            sfText.LineAlignment = StringAlignment.Near
            fntText = New Font(My.Settings.setDefaultFontUI.FontFamily, My.Settings.setDefaultFontUI.SizeInPoints - 2, FontStyle.Regular)
            csText.Font = fntText
        End If

        'Text
        graphics.DrawString(strValue, fntText, brText, r, sfText)

        ' Font, brush and format are made per call and disposed here.
        fntText.Dispose()
        brText.Dispose()
        sfText.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the cell border, then lets RichTextPainter render the RTF in the cell with the page's
    ''' bottom edge as its limit; LastCharacter takes the position it returns, or the full text
    ''' length when all text was painted.
    ''' </summary>
    Private Sub PrintRTF(ByVal strRTF As String, ByVal rPrint As Rectangle, ByVal graphics As Graphics)

        'Box
        graphics.DrawRectangle(penBlack1, rPrint)

        If strRTF <> "" Then
            With RichTextPainter
                .Rtf = strRTF
                LastCharacter = .RtfDraw(rPrint, graphics, CInt(intTopMargin + PrintHeight), FirstCharacter)
                If .AllTextPainted = True Then
                    LastCharacter = .TextLength
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Centres "- n -" in a strip from the bottom of the print area down to 50 units above the
    ''' paper's bottom edge, then raises PageNumber for the next page.
    ''' </summary>
    Private Sub PrintPageNumber(ByVal graphics As Graphics)
        Dim strText As String = "- " & PageNumber.ToString & " -"

        Dim csText As New DataGridViewCellStyle
        Dim fntText As Font
        Dim sfText As New StringFormat
        Dim brText As New SolidBrush(Color.Black)
        Dim rPage As New Rectangle()

        fntText = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
        rPage.X = intLeftMargin
        rPage.Y = CInt(intTopMargin + PrintHeight)
        rPage.Height = CInt(intPaperHeight - rPage.Y - 50)
        rPage.Width = PrintWidth
        sfText.Alignment = StringAlignment.Center
        sfText.LineAlignment = StringAlignment.Center
        csText.Font = fntText

        graphics.DrawString(strText, csText.Font, brText, rPage, sfText)

        PageNumber = PageNumber + 1

    End Sub

    ''' <summary>
    ''' Vertical gradient from the base colour at the top to its darker shade at the bottom of the
    ''' given height; a negative x is raised to 0.
    ''' </summary>
    Function MakeGradientBrush(ByVal BaseColor As Color, ByVal intX As Integer, ByVal intY As Integer, ByVal intHeight As Integer) _
        As System.Drawing.Drawing2D.LinearGradientBrush

        Dim EndColor As Color = DarkerColor(BaseColor)

        If intX < 0 Then
            intX = 0
        End If

        Return New System.Drawing.Drawing2D.LinearGradientBrush( _
            New Point(intX, intY), _
            New Point(intX, intY + intHeight), _
            BaseColor, _
            EndColor)
    End Function

    ''' <summary>
    ''' Takes 50 off each of red, green and blue, stopping at 0, with full opacity; e.g. Orange
    ''' (255, 165, 0) becomes (205, 115, 0).
    ''' </summary>
    Function DarkerColor(ByVal OldColor As Color) As Color
        Dim R As Integer = OldColor.R - 50
        Dim G As Integer = OldColor.G - 50
        Dim B As Integer = OldColor.B - 50

        If R < 0 Then
            R = 0
        End If

        If G < 0 Then
            G = 0
        End If

        If B < 0 Then
            B = 0
        End If

        Return Color.FromArgb(255, R, G, B)
    End Function

#End Region

End Class
