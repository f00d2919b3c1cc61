''' <summary>
''' Prints a logframe's goals, purposes and outputs as a landscape table with columns for expected
''' results, indicators, targets, data sources, data collection methods, frequency and
''' responsibility. OnBeginPrint applies paper, margin and colour settings from the logframe on
''' frmLogFrame, swaps width and height for landscape, and calls CreateList to flatten the chosen
''' section into PmfRow entries in PrintList. Each OnPrintPage call sizes the sort-number columns,
''' draws the column headers, finishes any cell text that was cut off at the bottom of the previous
''' page, and then prints rows from intRowIndex until a row's first line no longer fits. The row
''' index, vertical cursor, page number and the per-column continuation state are kept in fields and
''' carry over from one page call to the next, so each page depends on what the page before it left
''' behind. PrintSection and the logframe must be set before printing starts.
''' </summary>
Public Class PrintPMF
    Inherits System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' One painter instance is shared by every measurement and drawing call in the class, and each
    ''' use loads its own Rtf or Text first; any call that reads TextLength, GetHeight or
    ''' GetLineSpacing works on whatever content was loaded last.
    ''' </summary>
    Friend WithEvents RichTextPainter As New RichTextPainter

    ''' <summary>
    ''' Paper size for landscape printing: OnBeginPrint fills these from the swapped PaperSize, so
    ''' intPaperWidth holds the configured paper height and intPaperHeight holds its width.
    ''' </summary>
    Dim intPaperWidth As Integer
    Dim intPaperHeight As Integer
    ''' <summary>
    ''' Margins rotated for landscape: OnBeginPrint copies Top into the left margin, Right into the
    ''' top, Bottom into the right and Left into the bottom. Columns and rows are placed from
    ''' intLeftMargin and intTopMargin, while PrintWidth and PrintHeight subtract the margins of
    ''' DefaultPageSettings instead.
    ''' </summary>
    Dim intLeftMargin As Integer
    Dim intTopMargin As Integer
    Dim intRightMargin As Integer
    Dim intBottomMargin As Integer
    Dim boolOffPage As Boolean
    ''' <summary>
    ''' Widths of the three sort-number columns. SetSortWidth grows them to fit the widest number
    ''' plus 2, and nothing in the class lowers them, so they keep their maximum across pages and
    ''' across print runs.
    ''' </summary>
    Dim intStructSortWidth As Integer
    Dim intIndSortWidth As Integer
    Dim intVerSortWidth As Integer


    ''' <summary>
    ''' Vertical print cursor: the Y at which the next header or row starts on the current page.
    ''' OnPrintPage sets it to the top margin, PrintColumnHeaders and each printed row push it down,
    ''' and every cell rectangle takes its Y from it.
    ''' </summary>
    Dim intLastRowY As Integer
    Dim intX As Integer
    Dim intY As Integer
    ''' <summary>
    ''' Index into PrintList of the next row to print. It survives between OnPrintPage calls so that
    ''' each page continues where the previous one stopped, and OnBeginPrint resets it to 0.
    ''' </summary>
    Dim intRowIndex As Integer
    Dim boolPrintGoals As Boolean
    Dim boolPrintPurposes As Boolean
    Dim boolPrintOutputs As Object
    Dim boolMoreToPrint As Boolean
    Dim intGoalIndex As Integer
    Dim intPurposeIndex As Integer
    Dim intOutputIndex As Object
    Dim intIndicatorIndex As Integer = -1


    Dim penBlack1 As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Dim penBlack2 As New System.Drawing.Pen(System.Drawing.Color.Black, 2)

    ''' <summary>
    ''' The constructor overwrites this with its argument.
    ''' </summary>
    Dim objLogFrame As New LogFrame
    ''' <summary>
    ''' Flat list of table rows. CreateList clears and rebuilds it at the start of every print run.
    ''' </summary>
    Dim objPrintList As New PmfRows
    Dim strTargetGroupName As String
    ''' <summary>
    ''' Numeric PrintSections value. When it is never set it stays 0, which CreateList treats as
    ''' goals only.
    ''' </summary>
    Dim intSection As Integer
    Dim intLeftLabelWidth As Integer
    Dim intRightLabelWidth As Integer
    Dim intColumnWidth As Integer
    Dim intMinHeight As Integer
    ''' <summary>
    ''' Results of the most recent PrintRTF call. BeginHeight is the height already painted when a
    ''' cell was cut at the page bottom, RestHeight is the part of the row height left below that,
    ''' and LastCharacter is the index the painter reached. Each RTF cell printer copies these into
    ''' its own continuation fields and sets them back to 0, so the next cell starts clean.
    ''' </summary>
    Dim BeginHeight As Integer
    Dim RestHeight As Integer
    ''' <summary>
    ''' Start index passed to RtfDraw in PrintRTF. No code in this class assigns it, so painting
    ''' always starts at character 0.
    ''' </summary>
    Dim FirstCharacter As Integer
    Dim LastCharacter As Integer
    ''' <summary>
    ''' Counter shown at the foot of each page. It starts at 1, and OnBeginPrint resets it to 1 for
    ''' every print run.
    ''' </summary>
    Dim intPageNumber As Integer = 1
    ''' <summary>
    ''' Continuation state for four text columns (structure, indicator, verification source and
    ''' targets): the text still to print, the heights printed and remaining, and the last painted
    ''' character. These are set when a cell is cut at the page bottom, then consumed and cleared by
    ''' the matching PrintPage_PrintClipped method on the next page.
    ''' </summary>
    Dim ClippedStructValue As String
    Dim ClippedIndicatorValue As String
    Dim ClippedVerificationSourceValue As String
    Dim ClippedTargetsValue As String
    Dim intClippedStructHeight As Integer
    Dim intClippedIndHeight As Integer
    Dim intClippedVerHeight As Integer
    Dim intClippedTargetsHeight As Integer
    Dim intBeginStructHeight As Integer
    Dim intBeginIndHeight As Integer
    Dim intBeginVerHeight As Integer
    Dim intBeginTargetsHeight As Integer
    Dim intLastCharacterOfStruct As Integer
    Dim intLastCharacterOfIndicator As Integer
    Dim intLastCharacterOfVerificationSource As Integer
    Dim intLastCharacterOfTargets As Integer
    ''' <summary>
    ''' Height of the header band, set by PrintColumnHeaders. PrintPage_PrintClippedTargets uses it
    ''' to place its continuation just below the headers.
    ''' </summary>
    Dim intColumnHeadersHeight As Integer


    Dim csColumnText As New System.Windows.Forms.DataGridViewCellStyle
    Dim sfColumnText As New System.Drawing.StringFormat
    Dim brColumnText As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
    Dim fntColumnText As New System.Drawing.Font(My.Settings.setDefaultFont, FontStyle.Regular)

    ''' <summary>
    ''' The values are ordered so that CreateList can use &gt; comparisons. Every section after
    ''' PrintGoals is greater than 0, and PrintAll (3) is greater than both PrintGoals and
    ''' PrintPurposes, so it also walks purposes and outputs.
    ''' </summary>
    Public Enum PrintSections
        NotSelected = -1
        PrintGoals = 0
        PrintPurposes = 1
        PrintOutputs = 2
        PrintAll = 3
    End Enum

    ''' <summary>
    ''' CreateList walks the logframe given here. The page layout settings come instead from
    ''' frmLogFrame.LogFrame in OnBeginPrint.
    ''' </summary>
    Public Sub New(ByVal logframe As LogFrame)
        Me.LogFrame = logframe
    End Sub

    ''' <summary>
    ''' Setting a section also raises the matching boolPrint flags, and PrintAll raises all three;
    ''' the setter never lowers a flag. CreateList reads the section number itself, so a value
    ''' outside the enum selects no rows there.
    ''' </summary>
    Public Property PrintSection() As Integer
        Get
            Return intSection
        End Get
        Set(ByVal Value As Integer)
            intSection = Value
            Select Case intSection
                Case PrintSections.PrintGoals
                    boolPrintGoals = True

                Case PrintSections.PrintPurposes
                    boolPrintPurposes = True

                Case PrintSections.PrintOutputs
                    boolPrintOutputs = True

                Case PrintSections.PrintAll
                    boolPrintGoals = True
                    boolPrintPurposes = True
                    boolPrintOutputs = True
            End Select
        End Set
    End Property


    Public Property LogFrame() As LogFrame
        Get
            Return objLogFrame
        End Get
        Set(ByVal Value As LogFrame)
            objLogFrame = Value
        End Set
    End Property


    ''' <summary>
    ''' Any list assigned here is cleared and refilled by CreateList when printing begins.
    ''' </summary>
    Public Property PrintList() As PmfRows
        Get
            Return objPrintList
        End Get
        Set(ByVal Value As PmfRows)
            objPrintList = Value
        End Set
    End Property


    Private Property StructSortWidth() As Integer
        Get
            Return intStructSortWidth
        End Get
        Set(ByVal Value As Integer)
            intStructSortWidth = Value
        End Set
    End Property


    Private Property IndSortWidth() As Integer
        Get
            Return intIndSortWidth
        End Get
        Set(ByVal Value As Integer)
            intIndSortWidth = Value
        End Set
    End Property


    Private Property VerSortWidth() As Integer
        Get
            Return intVerSortWidth
        End Get
        Set(ByVal Value As Integer)
            intVerSortWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Width given to each of the seven text columns (structure, indicator, targets, verification
    ''' source, collection method, frequency and responsibility) after the three sort columns are
    ''' taken out. The division by 7 is floating point and CType rounds the result: for example,
    ''' 1000 - 40 - 50 - 60 = 850, and 850 / 7 = 121.43, which gives 121.
    ''' </summary>
    Private ReadOnly Property TextWidth() As Integer
        Get
            Dim intTextWidth As Integer
            intTextWidth = Me.PrintWidth - intStructSortWidth - intIndSortWidth - intVerSortWidth

            intTextWidth = CType(intTextWidth / 7, Integer)
            Return intTextWidth
        End Get
    End Property

    ''' <summary>
    ''' Column X positions form a chain starting at the left margin, with each column beginning
    ''' where the previous one ends. Changing any sort width or TextWidth therefore shifts every
    ''' column to its right, and the table's right edge is at ResponsibilityX + TextWidth.
    ''' </summary>
    Private ReadOnly Property StructSortX() As Integer
        Get
            Return intLeftMargin
        End Get
    End Property

    Private ReadOnly Property StructTextX() As Integer
        Get
            Return Me.StructSortX + Me.StructSortWidth
        End Get
    End Property

    Private ReadOnly Property IndSortX() As Integer
        Get
            Return Me.StructTextX + Me.TextWidth
        End Get
    End Property

    Private ReadOnly Property IndTextX() As Integer
        Get
            Return Me.IndSortX + Me.IndSortWidth
        End Get
    End Property

    ''' <summary>
    ''' Targets has no sort column, so it follows the indicator text directly.
    ''' </summary>
    Private ReadOnly Property TargetsX() As Integer
        Get
            Return Me.IndTextX + Me.TextWidth
        End Get
    End Property

    Private ReadOnly Property VerSortX() As Integer
        Get
            Return Me.TargetsX + Me.TextWidth
        End Get
    End Property

    Private ReadOnly Property VerTextX() As Integer
        Get
            Return Me.VerSortX + Me.VerSortWidth
        End Get
    End Property

    ''' <summary>
    ''' The last three columns are plain text with no sort number, and each is TextWidth wide.
    ''' </summary>
    Private ReadOnly Property CollectionMethodX() As Integer
        Get
            Return Me.VerTextX + Me.TextWidth
        End Get
    End Property

    Private ReadOnly Property FrequencyX() As Integer
        Get
            Return Me.CollectionMethodX + Me.TextWidth
        End Get
    End Property

    Private ReadOnly Property ResponsibilityX() As Integer
        Get
            Return Me.FrequencyX + Me.TextWidth
        End Get
    End Property

    ''' <summary>
    ''' Usable width: the landscape paper width minus the left and right margins of
    ''' DefaultPageSettings. With intPaperWidth 1100 and margins of 50 each, this gives 1000.
    ''' </summary>
    Private ReadOnly Property PrintWidth() As Integer
        Get
            Dim pageSettings As Printing.PageSettings
            Dim intPrintWidth As Integer

            pageSettings = MyBase.DefaultPageSettings
            intPrintWidth = intPaperWidth - pageSettings.Margins.Left - pageSettings.Margins.Right

            Return intPrintWidth
        End Get
    End Property


    ''' <summary>
    ''' Usable height. intTopMargin + PrintHeight is the page-bottom limit used by every row test,
    ''' every cell clip and every RtfDraw call.
    ''' </summary>
    Private ReadOnly Property PrintHeight() As Integer
        Get
            Dim pageSettings As Printing.PageSettings
            Dim intPrintHeight As Integer

            pageSettings = MyBase.DefaultPageSettings
            intPrintHeight = intPaperHeight - pageSettings.Margins.Top - pageSettings.Margins.Bottom

            Return intPrintHeight
        End Get
    End Property


    Private Property PageNumber() As Integer
        Get
            Return intPageNumber
        End Get
        Set(ByVal Value As Integer)
            intPageNumber = Value
        End Set
    End Property

    Private Property ClippedStruct() As String
        Get
            Return ClippedStructValue
        End Get
        Set(ByVal Value As String)
            ClippedStructValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Height of the structure text already printed above the page bottom; the continuation shifts
    ''' its text rectangle up by this amount.
    ''' </summary>
    Private Property BeginHeightOfClippedStruct() As Integer
        Get
            Return intBeginStructHeight
        End Get
        Set(ByVal Value As Integer)
            intBeginStructHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Row height still owed below the page bottom. OnPrintPage prints a structure continuation
    ''' only when this is above 0.
    ''' </summary>
    Private Property RestHeightOfClippedStruct() As Integer
        Get
            Return intClippedStructHeight
        End Get
        Set(ByVal Value As Integer)
            intClippedStructHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Index the painter reached; the continuation resumes RtfDraw from this character.
    ''' </summary>
    Private Property LastCharacterOfStruct() As Integer
        Get
            Return intLastCharacterOfStruct
        End Get
        Set(ByVal Value As Integer)
            intLastCharacterOfStruct = Value
        End Set
    End Property

    Private Property ClippedIndicator() As String
        Get
            Return ClippedIndicatorValue
        End Get
        Set(ByVal Value As String)
            ClippedIndicatorValue = Value
        End Set
    End Property

    Private Property BeginHeightOfClippedIndicator() As Integer
        Get
            Return intBeginIndHeight
        End Get
        Set(ByVal Value As Integer)
            intBeginIndHeight = Value
        End Set
    End Property

    Private Property RestHeightOfClippedIndicator() As Integer
        Get
            Return intClippedIndHeight
        End Get
        Set(ByVal Value As Integer)
            intClippedIndHeight = Value
        End Set
    End Property

    Private Property LastCharacterOfIndicator() As Integer
        Get
            Return intLastCharacterOfIndicator
        End Get
        Set(ByVal Value As Integer)
            intLastCharacterOfIndicator = Value
        End Set
    End Property


    Private Property ClippedVerificationSource() As String
        Get
            Return ClippedVerificationSourceValue
        End Get
        Set(ByVal Value As String)
            ClippedVerificationSourceValue = Value
        End Set
    End Property

    Private Property BeginHeightOfClippedVerificationSource() As Integer
        Get
            Return intBeginVerHeight
        End Get
        Set(ByVal Value As Integer)
            intBeginVerHeight = Value
        End Set
    End Property

    Private Property RestHeightOfClippedVerificationSource() As Integer
        Get
            Return intClippedVerHeight
        End Get
        Set(ByVal Value As Integer)
            intClippedVerHeight = Value
        End Set
    End Property

    Private Property LastCharacterOfVerificationSource() As Integer
        Get
            Return intLastCharacterOfVerificationSource
        End Get
        Set(ByVal Value As Integer)
            intLastCharacterOfVerificationSource = Value
        End Set
    End Property

    Private Property ClippedTargets() As String
        Get
            Return ClippedTargetsValue
        End Get
        Set(ByVal Value As String)
            ClippedTargetsValue = Value
        End Set
    End Property

    Private Property BeginHeightOfClippedTargets() As Integer
        Get
            Return intBeginTargetsHeight
        End Get
        Set(ByVal Value As Integer)
            intBeginTargetsHeight = Value
        End Set
    End Property

    Private Property RestHeightOfClippedTargets() As Integer
        Get
            Return intClippedTargetsHeight
        End Get
        Set(ByVal Value As Integer)
            intClippedTargetsHeight = Value
        End Set
    End Property

    Private Property LastCharacterOfTargets() As Integer
        Get
            Return intLastCharacterOfTargets
        End Get
        Set(ByVal Value As Integer)
            intLastCharacterOfTargets = Value
        End Set
    End Property

    Private Property ColumnHeadersHeight() As Integer
        Get
            Return intColumnHeadersHeight
        End Get
        Set(ByVal Value As Integer)
            intColumnHeadersHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Flattens the logframe into table rows in print order: all goals first, then each purpose
    ''' followed by its outputs. Each structure row also carries its first indicator and that
    ''' indicator's first verification source, while later indicators and sources get rows of their
    ''' own with the structure columns left empty. For example, a goal with indicator A (sources 1
    ''' and 2) and indicator B (source 3) yields three rows: goal + A + 1, then 2 alone, then B + 3.
    ''' </summary>
    Public Sub CreateList()
        Dim strSortNumber As String
        Dim goal As Goal
        Dim purpose As Purpose
        Dim output As Output
        Dim printRow As PmfRow

        ' Clearing first stops rows from an earlier print run from being printed twice.
        Me.PrintList.Clear()

        ' Goal rows are added only for PrintGoals and PrintAll.
        If Me.PrintSection = PrintSections.PrintGoals _
        Or Me.PrintSection = PrintSections.PrintAll Then
            For Each goal In Me.LogFrame.Goals
                strSortNumber = Me.LogFrame.GetStructSortNumber(goal)

                printRow = New PmfRow(strSortNumber, goal.RTF)
                Me.PrintList.Add(printRow)

                CreateList_Indicators(goal, strSortNumber, printRow)
            Next
        End If

        ' Purposes are walked for every section after goals, because outputs can only be reached
        ' through their purpose.
        If Me.PrintSection > PrintSections.PrintGoals Then
            For Each purpose In Me.LogFrame.Purposes

                If Me.PrintSection = PrintSections.PrintPurposes _
                Or Me.PrintSection = PrintSections.PrintAll Then
                    strSortNumber = Me.LogFrame.GetStructSortNumber(purpose)

                    printRow = New PmfRow(strSortNumber, purpose.RTF)
                    Me.PrintList.Add(printRow)

                    CreateList_Indicators(purpose, strSortNumber, printRow)
                End If

                ' The outputs section (2) and PrintAll (3) need this inner loop even when the
                ' purpose rows themselves are skipped.
                If Me.PrintSection > PrintSections.PrintPurposes Then
                    For Each output In purpose.Outputs
                        If Me.PrintSection = PrintSections.PrintOutputs _
                        Or Me.PrintSection = PrintSections.PrintAll Then
                            strSortNumber = Me.LogFrame.GetStructSortNumber(output)

                            printRow = New PmfRow(strSortNumber, output.RTF)
                            Me.PrintList.Add(printRow)

                            CreateList_Indicators(output, strSortNumber, printRow)
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Puts the first indicator into the existing structure row, then appends one new row for each
    ''' further indicator. Rows are appended in order, so each indicator's extra verification-source
    ''' rows, added inside CreateList_Indicators_Info, land directly after that indicator's row and
    ''' before the next indicator. With no indicators, the structure row keeps empty indicator
    ''' columns.
    ''' </summary>
    Private Sub CreateList_Indicators(ByVal selStruct As Struct, _
                                      ByVal strSortNumber As String, _
                                      ByVal objRow As PmfRow)

        If selStruct.Indicators.Count > 0 Then
            CreateList_Indicators_Info(selStruct, strSortNumber, 0, objRow)

            If selStruct.Indicators.Count > 1 Then
                Dim i As Integer

                For i = 1 To selStruct.Indicators.Count - 1
                    Dim objNewRow As New PmfRow

                    Me.PrintList.Add(objNewRow)
                    CreateList_Indicators_Info(selStruct, strSortNumber, i, objNewRow)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes indicator intIndex into objRow and numbers it by appending its 1-based position to
    ''' the structure number, so structure "2" with intIndex 1 gives "2.2". Because strSortNumber is
    ''' ByVal, the extended number stays local to this call and is passed on as the base for the
    ''' verification sources.
    ''' </summary>
    Private Function CreateList_Indicators_Info(ByVal selStruct As Struct, _
                                                ByVal strSortNumber As String, _
                                                ByVal intIndex As Integer, _
                                                ByVal objRow As PmfRow) As PmfRow

        Dim intSortNumber As Integer

        intSortNumber = intIndex + 1
        strSortNumber = strSortNumber & "." & intSortNumber.ToString

        objRow.IndSortNumber = strSortNumber
        objRow.IndRtf = selStruct.Indicators.Item(intIndex).RTF
        ' Targets are stored as plain text; PrintPage_PrintTargets sends them to the painter
        ' through Text rather than Rtf.
        objRow.Targets = selStruct.Indicators.Item(intIndex).Targets

        CreateList_VerificationSources(selStruct.Indicators.Item(intIndex), strSortNumber, objRow)

        Return objRow

    End Function

    ''' <summary>
    ''' Uses the same pattern one level down: the first verification source shares the indicator's
    ''' row, and each further source gets a new row with empty structure and indicator columns.
    ''' </summary>
    Private Sub CreateList_VerificationSources(ByVal selIndicator As Indicator, _
                                               ByVal strSortNumber As String, _
                                               ByVal objRow As PmfRow)

        If selIndicator.VerificationSources.Count > 0 Then
            CreateList_VerificationSources_Info(selIndicator, strSortNumber, 0, objRow)

            If selIndicator.VerificationSources.Count > 1 Then
                Dim i As Integer

                For i = 1 To selIndicator.VerificationSources.Count - 1
                    Dim objNewRow As New PmfRow

                    Me.PrintList.Add(objNewRow)
                    CreateList_VerificationSources_Info(selIndicator, strSortNumber, i, objNewRow)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Numbers the source from the indicator number, so "2.2" with intIndex 0 gives "2.2.1", and
    ''' copies the source's text, collection method, frequency and responsibility into the row.
    ''' </summary>
    Private Function CreateList_VerificationSources_Info(ByVal selIndicator As Indicator, _
                                                         ByVal strSortNumber As String, _
                                                         ByVal intIndex As Integer, _
                                                         ByVal objRow As PmfRow) As PmfRow

        Dim intSortNumber As Integer
        Dim selVerificationSource As VerificationSource

        intSortNumber = intIndex + 1
        selVerificationSource = selIndicator.VerificationSources.Item(intIndex)

        With objRow
            .VerSortNumber = strSortNumber & "." & intSortNumber.ToString
            .VerRtf = selVerificationSource.RTF
            .CollectionMethod = selVerificationSource.CollectionMethod
            .Frequency = selVerificationSource.Frequency
            .Responsibility = selVerificationSource.Responsibility
        End With

        Return objRow

    End Function

    ''' <summary>
    ''' Runs once per print job before any page is printed. It resets the cursor, row index and page
    ''' number so the document can be printed or previewed more than once, then applies the layout
    ''' settings and rebuilds the row list.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnBeginPrint(e)

        Dim pageSettings As Printing.PageSettings

        intRowIndex = 0
        intLastRowY = 0
        intPageNumber = 1

        ' Page settings come from the logframe on frmLogFrame, not from the LogFrame property, and
        ' landscape is always forced.
        With MyBase.DefaultPageSettings
            .Color = frmLogFrame.LogFrame.PrintLogFrameColor
            .Landscape = True
            .Margins = frmLogFrame.LogFrame.PrintLogFrameMargins
            .PaperSize = frmLogFrame.LogFrame.PrintLogFramePaperSize

            ' Width and height are swapped so that the long side of the paper becomes the table
            ' width; the margins below are rotated to match.
            intPaperWidth = .PaperSize.Height
            intPaperHeight = .PaperSize.Width

            intLeftMargin = .Margins.Top
            intTopMargin = .Margins.Right
            intRightMargin = .Margins.Bottom
            intBottomMargin = .Margins.Left
        End With

        With sfColumnText
            .Alignment = StringAlignment.Center
            .LineAlignment = StringAlignment.Near
        End With

        csColumnText.Font = fntColumnText

        ' The list must be built after the section and logframe are set and before the first
        ' OnPrintPage call, which reads PrintList.Count.
        CreateList()
    End Sub

    ''' <summary>
    ''' Per-page settings are passed to PrintLogFrame.TurnLandscapePreviewPage for each page.
    ''' </summary>
    Protected Overrides Sub OnQueryPageSettings(ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
        PrintLogFrame.TurnLandscapePreviewPage(Me, e)
    End Sub

    Protected Overrides Sub OnEndPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnEndPrint(e)
    End Sub

    ''' <summary>
    ''' Prints one page. Rows are taken from intRowIndex onward, and a row is started only if its
    ''' first text line fits above the page bottom. A started row that runs past the bottom is cut
    ''' there, and the cut columns are remembered for the next page. While rows remain, HasMorePages
    ''' is set to True so that the framework calls this method again.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim g As Graphics
        Dim rPrint As Rectangle
        Dim boolPrintLastGoal As Boolean
        Dim intStructHeight As Integer
        Dim intRowCount As Integer

        g = e.Graphics

        intRowCount = Me.PrintList.Count

        If Me.PrintList.Count > 0 Then
            ' The sort column widths are measured again on every page with that page's Graphics.
            ' They only grow, so the layout stays fixed once the widest number has been seen.
            SetSortWidth(g)

            ' Every page starts at the top margin; the headers then move the cursor below
            ' themselves.
            intLastRowY = intTopMargin

            PrintColumnHeaders(g)

            ' Continuations start where the rows do, below the column headers. The targets
            ' continuation comes last: only it moves intLastRowY down, so it decides where the next
            ' row starts.
            If RestHeightOfClippedStruct > 0 Then
                PrintPage_PrintClippedStruct(g)
            End If

            If RestHeightOfClippedIndicator > 0 Then
                PrintPage_PrintClippedIndicator(g)
            End If

            If RestHeightOfClippedVerificationSource > 0 Then
                PrintPage_PrintClippedVerificationSource(g)
            End If

            If RestHeightOfClippedTargets > 0 Then
                PrintPage_PrintClippedTargets(g)
            End If


            ' The loop runs until the cursor reaches the page bottom, the last row has been
            ' printed, or a row's first line no longer fits.
            While intLastRowY < (intTopMargin + Me.PrintHeight)
                Dim selRow As PmfRow

                selRow = Me.PrintList.Item(intRowIndex)

                ' Full height of the row, taken from its tallest cell. Cells may reach past the
                ' page bottom; PrintRTF and PrintText cut them there.
                intStructHeight = GetRowHeight(selRow, e)

                ' Height of the row's first text line, which is added to the cursor next to test
                ' whether the row can start here. With intLastRowY at 690, a first line of 15 and
                ' a page bottom of 700, the sum is 705, which is not below 700, so the row moves
                ' to the next page.
                intMinHeight = GetMinHeight(selRow)

                intMinHeight = intMinHeight + intLastRowY

                If intMinHeight < (intTopMargin + Me.PrintHeight) Then

                    ' The order of the cell printers matters because of the shared BeginHeight,
                    ' RestHeight and LastCharacter fields. Each RTF cell printer consumes and
                    ' clears them right after its own PrintRTF call, before the next cell
                    ' overwrites them.
                    PrintPage_PrintStruct(intStructHeight, selRow, g)
                    PrintPage_PrintIndicator(intStructHeight, selRow, g)
                    PrintPage_PrintTargets(intStructHeight, selRow, g)
                    PrintPage_PrintVerificationSource(intStructHeight, selRow, g)
                    PrintPage_PrintCollectionMethod(intStructHeight, selRow, g)
                    PrintPage_PrintFrequency(intStructHeight, selRow, g)
                    PrintPage_PrintResponsibility(intStructHeight, selRow, g)

                    ' The cursor moves by the full row height even when the row was cut, so a row
                    ' that passes the page bottom ends the loop.
                    intLastRowY = intLastRowY + intStructHeight
                    intRowIndex = intRowIndex + 1
                    intStructHeight = 0

                    ' Stopping at the last row keeps Item from being read past the end of the
                    ' list.
                    If intRowIndex >= intRowCount Then
                        Exit While
                    End If

                Else
                    ' The row is left unprinted and intRowIndex still points at it, so the next
                    ' page begins with this row.
                    intLastRowY = 0

                    e.HasMorePages = True

                    Exit While

                End If
            End While
        End If

        ' Closes the table with a line across all columns at the current cursor.
        g.DrawLine(penBlack1, Me.StructSortX, intLastRowY, Me.ResponsibilityX + Me.TextWidth, intLastRowY)

        ' The row index alone decides whether another page is needed. With an empty list the count
        ' is 0, so exactly one page is produced, holding only this line and the page number.
        If Me.intRowIndex < intRowCount Then
            intLastRowY = intTopMargin
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If

        PrintPageNumber(e)

    End Sub

    ''' <summary>
    ''' Draws the structure sort number and text for a row. If PrintRTF reports that the text was
    ''' cut at the page bottom, the cut position and heights are saved as structure continuation
    ''' state, and the shared results are cleared. The full text height is then measured, and the
    ''' text is kept for continuation only when the printed part is shorter than the whole;
    ''' otherwise an empty string tells the continuation that nothing is left.
    ''' </summary>
    Private Sub PrintPage_PrintStruct(ByVal intHeight As Integer, _
                                      ByVal selRow As PmfRow, _
                                      ByVal graphics As System.Drawing.Graphics)
        Dim rCurrent As Rectangle

        rCurrent = New Rectangle(Me.StructSortX, intLastRowY, Me.StructSortWidth, intHeight)

        ' Top border of the cell. The left border comes from PrintText and the right border from
        ' PrintRTF.
        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintText(selRow.StructSortNumber, rCurrent, graphics)

        ' Print Structure text
        rCurrent = New Rectangle(Me.StructTextX, intLastRowY, Me.TextWidth, intHeight)


        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintRTF(selRow.StructRtf, rCurrent, graphics)

        ' This uses And rather than AndAlso, so both sides are evaluated. RestHeight above 0 means
        ' the last PrintRTF call stopped at the page bottom.
        If selRow.StructRtf IsNot Nothing _
        And Me.RestHeight > 0 Then
            Dim intStructHeight As Integer

            Me.BeginHeightOfClippedStruct = Me.BeginHeight
            Me.RestHeightOfClippedStruct = RestHeight
            Me.LastCharacterOfStruct = Me.LastCharacter


            intStructHeight = Me.RichTextPainter.GetHeight(rCurrent, selRow.StructRtf, False)

            If Me.BeginHeight < intStructHeight Then
                Me.ClippedStruct = selRow.StructRtf
            Else
                Me.ClippedStruct = ""
            End If

            ' Clearing the shared results here stops the indicator cell, which is printed next,
            ' from treating them as its own.
            Me.BeginHeight = 0
            Me.RestHeight = 0
            Me.LastCharacter = 0
        End If
    End Sub

    ''' <summary>
    ''' Prints the rest of a structure text that was cut on the previous page, at the top of the new
    ''' page below the headers. The text rectangle is placed BeginHeightOfClippedStruct above the
    ''' cursor, which takes away the height already printed, and RtfDraw resumes from the saved last
    ''' character. Nothing is drawn when there is no saved text, when the saved index is 0, or when
    ''' the index has reached TextLength - 1. All structure continuation state is cleared
    ''' afterwards, so the continuation prints only once.
    ''' </summary>
    Private Sub PrintPage_PrintClippedStruct(ByVal graphics As System.Drawing.Graphics)
        Dim intLastX As Integer
        Dim rCurrent As Rectangle
        Dim rSortNumber As Rectangle
        Dim rText As Rectangle

        intLastX = intLeftMargin

        rSortNumber = New Rectangle(Me.StructSortX, intLastRowY, Me.StructSortWidth + Me.TextWidth, Me.RestHeightOfClippedStruct)

        rText = New Rectangle(Me.StructTextX, intLastRowY - Me.BeginHeightOfClippedStruct, Me.TextWidth, Me.RestHeightOfClippedStruct)

        With Me.RichTextPainter
            If Me.ClippedStruct <> "" _
            And Me.LastCharacterOfStruct > 0 Then

                .Rtf = Me.ClippedStruct

                If Me.LastCharacterOfStruct < .TextLength - 1 Then
                    .RtfDraw(rText, graphics, intTopMargin + Me.PrintHeight, Me.LastCharacterOfStruct)
                End If
            End If
        End With

        ' The column separators run from the row top to the cursor; this method does not move the
        ' cursor.
        graphics.DrawLine(penBlack1, Me.StructSortX, rSortNumber.Y, Me.StructSortX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.IndSortX, rSortNumber.Y, Me.IndSortX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.TargetsX, rSortNumber.Y, Me.TargetsX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.VerSortX, rSortNumber.Y, Me.VerSortX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.CollectionMethodX, rSortNumber.Y, Me.CollectionMethodX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.FrequencyX, rSortNumber.Y, Me.FrequencyX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX, rSortNumber.Y, Me.ResponsibilityX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX + Me.TextWidth, rSortNumber.Y, Me.ResponsibilityX + Me.TextWidth, intLastRowY)

        Me.ClippedStruct = ""
        Me.BeginHeightOfClippedStruct = 0
        Me.RestHeightOfClippedStruct = 0
        Me.LastCharacterOfStruct = 0

    End Sub

    ''' <summary>
    ''' Prints the indicator sort number and text. A cut at the page bottom is handled the same way
    ''' as in the structure column, but saved into the indicator continuation fields.
    ''' </summary>
    Private Sub PrintPage_PrintIndicator(ByVal intHeight As Integer, _
                                         ByVal selRow As PmfRow, _
                                         ByVal graphics As System.Drawing.Graphics)

        Dim rCurrent As Rectangle

        ' Print Indicator sort number
        rCurrent = New Rectangle(Me.IndSortX, intLastRowY, Me.IndSortWidth, intHeight)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintText(selRow.IndSortNumber, rCurrent, graphics)

        ' Print Indicator text
        rCurrent = New Rectangle(Me.IndTextX, intLastRowY, Me.TextWidth, intHeight)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintRTF(selRow.IndRtf, rCurrent, graphics)

        If selRow.IndRtf IsNot Nothing _
        And RestHeight > 0 Then
            Dim intIndicatorHeight As Integer

            Me.BeginHeightOfClippedIndicator = Me.BeginHeight
            Me.RestHeightOfClippedIndicator = RestHeight
            Me.LastCharacterOfIndicator = Me.LastCharacter

            intIndicatorHeight = Me.RichTextPainter.GetHeight(rCurrent, selRow.IndRtf, False)

            If Me.BeginHeight < intIndicatorHeight Then
                Me.ClippedIndicator = selRow.IndRtf
            Else
                Me.ClippedIndicator = ""
            End If

            Me.BeginHeight = 0
            Me.RestHeight = 0
            Me.LastCharacter = 0
        End If
    End Sub

    ''' <summary>
    ''' Indicator counterpart of PrintPage_PrintClippedStruct, working from the indicator
    ''' continuation fields and the indicator column positions.
    ''' </summary>
    Private Sub PrintPage_PrintClippedIndicator(ByVal graphics As System.Drawing.Graphics)
        Dim intLastX As Integer
        Dim rCurrent As Rectangle
        Dim rSortNumber As Rectangle
        Dim rText As Rectangle

        intLastX = intLeftMargin

        rSortNumber = New Rectangle(Me.IndSortX, intLastRowY, Me.IndSortWidth + Me.TextWidth, Me.RestHeightOfClippedIndicator)
        rText = New Rectangle(Me.IndTextX, intLastRowY - Me.BeginHeightOfClippedIndicator, Me.TextWidth, Me.RestHeightOfClippedIndicator)

        With Me.RichTextPainter
            If Me.ClippedIndicator <> "" _
            And Me.LastCharacterOfIndicator > 0 Then

                .Rtf = Me.ClippedIndicator

                If Me.LastCharacterOfIndicator < .TextLength - 1 Then
                    .RtfDraw(rText, graphics, intTopMargin + Me.PrintHeight, Me.LastCharacterOfIndicator)
                End If
            End If
        End With

        graphics.DrawLine(penBlack1, Me.StructSortX, rSortNumber.Y, Me.StructSortX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.IndSortX, rSortNumber.Y, Me.IndSortX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.TargetsX, rSortNumber.Y, Me.TargetsX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.VerSortX, rSortNumber.Y, Me.VerSortX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.CollectionMethodX, rSortNumber.Y, Me.CollectionMethodX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.FrequencyX, rSortNumber.Y, Me.FrequencyX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX, rSortNumber.Y, Me.ResponsibilityX, intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX + Me.TextWidth, rSortNumber.Y, Me.ResponsibilityX + Me.TextWidth, intLastRowY)

        Me.ClippedIndicator = ""
        Me.BeginHeightOfClippedIndicator = 0
        Me.RestHeightOfClippedIndicator = 0
        Me.LastCharacterOfIndicator = 0

    End Sub

    ''' <summary>
    ''' Targets are plain text: PrintRTF is called with boolSimpleText True, so the painter receives
    ''' them through Text. When the cell is cut, the printed height is compared with the height of
    ''' the full targets text, measured after that text is loaded into the painter.
    ''' </summary>
    Private Sub PrintPage_PrintTargets(ByVal intHeight As Integer, _
                                       ByVal selRow As PmfRow, _
                                       ByVal graphics As System.Drawing.Graphics)

        Dim rCurrent As Rectangle

        rCurrent = New Rectangle(Me.TargetsX, intLastRowY, Me.TextWidth, intHeight)

        PrintRTF(selRow.Targets, rCurrent, graphics, True)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        If selRow.Targets IsNot Nothing _
        And RestHeight > 0 Then

            Dim intTextHeight As Integer

            Me.BeginHeightOfClippedTargets = Me.BeginHeight
            Me.RestHeightOfClippedTargets = RestHeight
            Me.LastCharacterOfTargets = Me.LastCharacter

            Me.RichTextPainter.Text = selRow.Targets

            ' GetHeight receives an empty string here, right after the painter's Text is set, and
            ' its result is used as the full targets height.
            intTextHeight = Me.RichTextPainter.GetHeight(rCurrent, "", False)


            ' This test reads the saved targets height rather than BeginHeight; the two hold the
            ' same value at this point.
            If Me.BeginHeightOfClippedTargets < intTextHeight Then
                Me.ClippedTargets = selRow.Targets
            Else
                Me.ClippedTargets = ""
            End If

            Me.BeginHeight = 0
            Me.RestHeight = 0
            Me.LastCharacter = 0
        End If

    End Sub

    ''' <summary>
    ''' Prints the rest of a cut targets cell just below the headers. Unlike the other
    ''' continuations, it positions itself from the top margin and header height rather than from
    ''' the cursor, adds a further offset of 6 to the text, and pushes the cursor down past the
    ''' remaining height so that the next row starts below it.
    ''' </summary>
    Private Sub PrintPage_PrintClippedTargets(ByVal graphics As System.Drawing.Graphics)
        Dim rCurrent As Rectangle
        Dim rSortNumber As Rectangle
        Dim rText As Rectangle

        rSortNumber = New Rectangle(Me.TargetsX, intTopMargin + Me.ColumnHeadersHeight, Me.TextWidth, Me.RestHeightOfClippedTargets)
        rText = New Rectangle(Me.TargetsX, intTopMargin + Me.ColumnHeadersHeight - Me.BeginHeightOfClippedTargets + 6, Me.TextWidth, Me.RestHeightOfClippedTargets)

        With Me.RichTextPainter
            If Me.ClippedTargets <> "" _
            And Me.LastCharacterOfTargets > 0 Then

                .Text = Me.ClippedTargets

                If Me.LastCharacterOfTargets < .TextLength - 1 Then
                    .RtfDraw(rText, graphics, intTopMargin + Me.PrintHeight, Me.LastCharacterOfTargets)
                End If
            End If
        End With

        ' When this is called from OnPrintPage, the cursor sits at intTopMargin +
        ' ColumnHeadersHeight. With a remaining height of 120, the cursor therefore moves to 120
        ' below the headers.
        If Me.intLastRowY < intTopMargin + ColumnHeadersHeight + Me.RestHeightOfClippedTargets Then
            Me.intLastRowY = intTopMargin + Me.ColumnHeadersHeight + Me.RestHeightOfClippedTargets
        End If

        ' The separators span the whole continuation band, from the bottom of the headers to the
        ' new cursor.
        graphics.DrawLine(penBlack1, Me.StructSortX, rSortNumber.Y, Me.StructSortX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.IndSortX, rSortNumber.Y, Me.IndSortX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.TargetsX, rSortNumber.Y, Me.TargetsX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.VerSortX, rSortNumber.Y, Me.VerSortX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.CollectionMethodX, rSortNumber.Y, Me.CollectionMethodX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.FrequencyX, rSortNumber.Y, Me.FrequencyX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX, rSortNumber.Y, Me.ResponsibilityX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX + Me.TextWidth, rSortNumber.Y, Me.ResponsibilityX + Me.TextWidth, Me.intLastRowY)

        Me.ClippedTargets = ""
        Me.BeginHeightOfClippedTargets = 0
        Me.RestHeightOfClippedTargets = 0
        Me.LastCharacterOfTargets = 0

    End Sub

    ''' <summary>
    ''' Prints the verification source sort number and text. A cut at the page bottom is handled the
    ''' same way as in the structure column, with the results saved into the verification
    ''' continuation fields.
    ''' </summary>
    Private Sub PrintPage_PrintVerificationSource(ByVal intHeight As Integer, _
                                                  ByVal selRow As PmfRow, _
                                                  ByVal graphics As System.Drawing.Graphics)

        Dim rCurrent As Rectangle

        ' Print Verification Source sort number
        rCurrent = New Rectangle(Me.VerSortX, intLastRowY, Me.VerSortWidth, intHeight)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintText(selRow.VerSortNumber, rCurrent, graphics)

        ' Print Verification Source text
        rCurrent = New Rectangle(Me.VerTextX, intLastRowY, Me.TextWidth, intHeight)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintRTF(selRow.VerRtf, rCurrent, graphics)

        If selRow.VerRtf IsNot Nothing _
        And RestHeight > 0 Then

            Dim intVerificationSourceHeight As Integer

            Me.BeginHeightOfClippedVerificationSource = Me.BeginHeight
            Me.RestHeightOfClippedVerificationSource = RestHeight
            Me.LastCharacterOfVerificationSource = Me.LastCharacter


            intVerificationSourceHeight = Me.RichTextPainter.GetHeight(rCurrent, selRow.VerRtf, False)

            If Me.BeginHeight < intVerificationSourceHeight Then
                Me.ClippedVerificationSource = selRow.VerRtf
            Else
                Me.ClippedVerificationSource = ""
            End If

            Me.BeginHeight = 0
            Me.RestHeight = 0
            Me.LastCharacter = 0
        End If
    End Sub

    ''' <summary>
    ''' Verification source counterpart of PrintPage_PrintClippedStruct, working from the
    ''' verification continuation fields and column positions.
    ''' </summary>
    Private Sub PrintPage_PrintClippedVerificationSource(ByVal graphics As System.Drawing.Graphics)
        Dim intLastX As Integer
        Dim rCurrent As Rectangle
        Dim rSortNumber As Rectangle
        Dim rText As Rectangle

        intLastX = intLeftMargin

        rSortNumber = New Rectangle(Me.VerSortX, intLastRowY, Me.VerSortWidth + Me.TextWidth, Me.RestHeightOfClippedVerificationSource)
        rText = New Rectangle(Me.VerTextX, intLastRowY - Me.BeginHeightOfClippedVerificationSource, Me.TextWidth, Me.RestHeightOfClippedVerificationSource)

        With Me.RichTextPainter
            If Me.ClippedVerificationSource <> "" _
            And Me.LastCharacterOfVerificationSource > 0 Then

                .Rtf = Me.ClippedVerificationSource

                If Me.LastCharacterOfVerificationSource < .TextLength - 1 Then
                    .RtfDraw(rText, graphics, intTopMargin + Me.PrintHeight, Me.LastCharacterOfVerificationSource)
                End If
            End If
        End With

        graphics.DrawLine(penBlack1, Me.StructSortX, rSortNumber.Y, Me.StructSortX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.IndSortX, rSortNumber.Y, Me.IndSortX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.TargetsX, rSortNumber.Y, Me.TargetsX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.VerSortX, rSortNumber.Y, Me.VerSortX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.CollectionMethodX, rSortNumber.Y, Me.CollectionMethodX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.FrequencyX, rSortNumber.Y, Me.FrequencyX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX, rSortNumber.Y, Me.ResponsibilityX, Me.intLastRowY)
        graphics.DrawLine(penBlack1, Me.ResponsibilityX + Me.TextWidth, rSortNumber.Y, Me.ResponsibilityX + Me.TextWidth, Me.intLastRowY)


        Me.ClippedVerificationSource = ""
        Me.BeginHeightOfClippedVerificationSource = 0
        Me.RestHeightOfClippedVerificationSource = 0
        Me.LastCharacterOfVerificationSource = 0

    End Sub

    ''' <summary>
    ''' Plain-text column printed with PrintText. No continuation state is kept for this column, or
    ''' for the frequency and responsibility columns.
    ''' </summary>
    Private Sub PrintPage_PrintCollectionMethod(ByVal intHeight As Integer, _
                                                ByVal selRow As PmfRow, _
                                                ByVal graphics As System.Drawing.Graphics)

        Dim rCurrent As Rectangle

        rCurrent = New Rectangle(Me.CollectionMethodX, intLastRowY, Me.TextWidth, intHeight)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintText(selRow.CollectionMethod, rCurrent, graphics)

    End Sub

    Private Sub PrintPage_PrintFrequency(ByVal intHeight As Integer, _
                                         ByVal selRow As PmfRow, _
                                         ByVal graphics As System.Drawing.Graphics)

        Dim rCurrent As Rectangle

        rCurrent = New Rectangle(Me.FrequencyX, intLastRowY, Me.TextWidth, intHeight)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        PrintText(selRow.Frequency, rCurrent, graphics)

    End Sub

    ''' <summary>
    ''' Rightmost column. Besides printing its own text, it draws the right border of the table,
    ''' stopped at the page bottom so the border does not run into the page number band.
    ''' </summary>
    Private Sub PrintPage_PrintResponsibility(ByVal intHeight As Integer, _
                                              ByVal selRow As PmfRow, _
                                              ByVal graphics As System.Drawing.Graphics)
        Dim rCurrent As Rectangle
        Dim intY As Integer

        rCurrent = New Rectangle(Me.ResponsibilityX, intLastRowY, Me.TextWidth, intHeight)

        graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y)

        ' For a row at 650 with a height of 100 and a page bottom of 700, the border ends at 700
        ' rather than 750.
        intY = rCurrent.Y + rCurrent.Height

        If intY > (Me.intTopMargin + Me.PrintHeight) Then
            intY = Me.intTopMargin + Me.PrintHeight
        End If
        graphics.DrawLine(penBlack1, rCurrent.X + rCurrent.Width, rCurrent.Y, rCurrent.X + rCurrent.Width, intY)

        PrintText(selRow.Responsibility, rCurrent, graphics)

    End Sub

    ''' <summary>
    ''' Returns the height of the first line of the first non-empty text among structure, indicator
    ''' and verification source, checked in that order, using the painter's line spacing. When all
    ''' three are empty, the height comes from NewCellHeight. OnPrintPage uses the result to decide
    ''' whether a row can start on the current page. The function declares no return type, so it
    ''' returns an Object that is converted where it is assigned.
    ''' </summary>
    Private Function GetMinHeight(ByVal selRow As PmfRow)
        Dim intHeight As Integer

        If selRow.StructRtf <> "" Then

            ' Loading the RTF replaces the shared painter's content; later measurements load their
            ' own content anyway.
            Me.RichTextPainter.Rtf = selRow.StructRtf
            intHeight = CType(Me.RichTextPainter.GetLineSpacing(0), Integer)
        ElseIf selRow.IndRtf <> "" Then

            Me.RichTextPainter.Rtf = selRow.IndRtf
            intHeight = CType(Me.RichTextPainter.GetLineSpacing(0), Integer)
        ElseIf selRow.VerRtf <> "" Then

            Me.RichTextPainter.Rtf = selRow.VerRtf
            intHeight = CType(Me.RichTextPainter.GetLineSpacing(0), Integer)
        Else
            intHeight = NewCellHeight()
        End If

        Return intHeight
    End Function

    ''' <summary>
    ''' Measures each sort number in the default font, adds 2, and keeps the largest value per
    ''' column across the whole list. For example, numbers measuring 31.6 and 38.2 give 40.2 after
    ''' adding 2, which rounds to 40.
    ''' </summary>
    Private Sub SetSortWidth(ByVal graphics As System.Drawing.Graphics)
        Dim intWidth As Integer
        Dim fntDefault As New Font(My.Settings.setDefaultFont, FontStyle.Regular)
        Dim i As Integer

        For i = 0 To Me.PrintList.Count - 1
            If Me.PrintList.Item(i).VerSortNumber <> "" Then
                intWidth = CType(graphics.MeasureString(Me.PrintList.Item(i).VerSortNumber, fntDefault).Width + 2, Integer)
                If intWidth > Me.VerSortWidth Then
                    Me.VerSortWidth = intWidth
                End If
            End If

            If Me.PrintList.Item(i).IndSortNumber <> "" Then
                intWidth = CType(graphics.MeasureString(Me.PrintList.Item(i).IndSortNumber, fntDefault).Width + 2, Integer)
                If intWidth > Me.IndSortWidth Then
                    Me.IndSortWidth = intWidth
                End If
            End If

            If Me.PrintList.Item(i).StructSortNumber <> "" Then
                intWidth = CType(graphics.MeasureString(Me.PrintList.Item(i).StructSortNumber, fntDefault).Width + 2, Integer)
                If intWidth > Me.StructSortWidth Then
                    Me.StructSortWidth = intWidth
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Row height is the height of its tallest cell. RTF cells are measured by the painter at
    ''' TextWidth - 4, while targets and the three plain columns are measured with MeasureString at
    ''' the full TextWidth, with 4 added for the plain columns. Empty cells are skipped, so a row
    ''' with no text gets a height of 0. Example: a structure of 45, an indicator of 60 and a method
    ''' of 30 + 4 give 60.
    ''' </summary>
    Private Function GetRowHeight(ByVal selRow As PmfRow, _
                                  ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer
        Dim rText As Rectangle
        Dim rMeasure As Rectangle
        Dim intHeight As Integer
        Dim intTempHeight As Integer
        Dim szText As SizeF

        rText = New Rectangle(0, 0, Me.TextWidth, 1)
        rMeasure = New Rectangle(0, 0, Me.TextWidth - 4, 1)

        If selRow.StructRtf <> "" Then
            intHeight = Me.RichTextPainter.GetHeight(rMeasure, selRow.StructRtf, False)
        End If

        If selRow.IndRtf <> "" Then
            intTempHeight = Me.RichTextPainter.GetHeight(rMeasure, selRow.IndRtf, False)
            If intTempHeight > intHeight Then
                intHeight = intTempHeight
            End If
        End If

        If selRow.Targets <> "" Then
            intTempHeight = CType(e.Graphics.MeasureString(selRow.Targets, My.Settings.setDefaultFont, Me.TextWidth).Height, Integer)
            If intTempHeight > intHeight Then
                intHeight = intTempHeight
            End If
        End If

        If selRow.VerRtf <> "" Then
            intTempHeight = Me.RichTextPainter.GetHeight(rMeasure, selRow.VerRtf, False)
            If intTempHeight > intHeight Then
                intHeight = intTempHeight
            End If
        End If

        If selRow.CollectionMethod <> "" Then
            intTempHeight = CType(e.Graphics.MeasureString(selRow.CollectionMethod, My.Settings.setDefaultFont, Me.TextWidth).Height + 4, Integer)
            If intTempHeight > intHeight Then
                intHeight = intTempHeight
            End If
        End If

        If selRow.Frequency <> "" Then
            intTempHeight = CType(e.Graphics.MeasureString(selRow.Frequency, My.Settings.setDefaultFont, Me.TextWidth).Height + 4, Integer)
            If intTempHeight > intHeight Then
                intHeight = intTempHeight
            End If
        End If

        If selRow.Responsibility <> "" Then
            intTempHeight = CType(e.Graphics.MeasureString(selRow.Responsibility, My.Settings.setDefaultFont, Me.TextWidth).Height + 4, Integer)
            If intTempHeight > intHeight Then
                intHeight = intTempHeight
            End If
        End If

        Return intHeight

    End Function

    ''' <summary>
    ''' Draws the grey header band for all columns at the current cursor and moves the cursor below
    ''' it. Header cells over sorted columns span both the sort width and the text width.
    ''' </summary>
    Private Sub PrintColumnHeaders(ByVal graphics As System.Drawing.Graphics)
        Dim rect As Rectangle
        Dim fntHeader As New Font(My.Settings.setDefaultFont, FontStyle.Bold)

        ' Only this label is measured, wrapped to one text column in bold, and every header cell
        ' uses the height it gives.
        Me.ColumnHeadersHeight = CType(graphics.MeasureString("Data collection methods", fntHeader, Me.TextWidth).Height, Integer)

        rect = New Rectangle(Me.StructSortX, intLastRowY, Me.StructSortWidth + Me.TextWidth, Me.ColumnHeadersHeight)
        Me.PrintText("Expected results", rect, graphics, True)

        rect = New Rectangle(Me.IndSortX, intLastRowY, Me.IndSortWidth + Me.TextWidth, Me.ColumnHeadersHeight)
        Me.PrintText("Indicators", rect, graphics, True)

        rect = New Rectangle(Me.TargetsX, intLastRowY, Me.TextWidth, Me.ColumnHeadersHeight)
        Me.PrintText("Targets", rect, graphics, True)

        rect = New Rectangle(Me.VerSortX, intLastRowY, Me.VerSortWidth + Me.TextWidth, Me.ColumnHeadersHeight)
        Me.PrintText("Data sources", rect, graphics, True)

        rect = New Rectangle(Me.CollectionMethodX, intLastRowY, Me.TextWidth, Me.ColumnHeadersHeight)
        Me.PrintText("Data collection methods", rect, graphics, True)

        rect = New Rectangle(Me.FrequencyX, intLastRowY, Me.TextWidth, Me.ColumnHeadersHeight)
        Me.PrintText("Frequency", rect, graphics, True)

        rect = New Rectangle(Me.ResponsibilityX, intLastRowY, Me.TextWidth, Me.ColumnHeadersHeight)
        Me.PrintText("Responsibility", rect, graphics, True)

        intLastRowY = intLastRowY + Me.ColumnHeadersHeight

    End Sub

    ''' <summary>
    ''' Draws a text cell in a single font. The rectangle used for borders is cut at the page
    ''' bottom; headers get a grey fill and a full box, while other cells get only a left border.
    ''' The string is drawn in the uncut rectangle, moved down by 2. Rectangle is a structure passed
    ''' ByVal, so the caller's rectangle does not move.
    ''' </summary>
    Private Sub PrintText(ByVal strValue As String, _
                          ByVal rPrint As System.Drawing.Rectangle, _
                          ByRef graphics As Graphics, _
                          Optional ByVal boolHeader As Boolean = False)

        Dim rCurrent As Rectangle
        Dim csText As New System.Windows.Forms.DataGridViewCellStyle
        Dim sfText As New System.Drawing.StringFormat
        Dim brText As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim fntText As Font

        rCurrent = New Rectangle(rPrint.Location, rPrint.Size)

        ' A cell at Y 650 with a height of 100 and a page bottom of 700 gets a border height of
        ' 50.
        If rCurrent.Bottom > (intTopMargin + Me.PrintHeight) Then
            rCurrent.Height = intTopMargin + Me.PrintHeight - rCurrent.Y
        End If

        If boolHeader Then
            graphics.FillRectangle(System.Drawing.Brushes.LightGray, rCurrent)
            graphics.DrawRectangle(penBlack1, rCurrent)
        Else
            graphics.DrawLine(penBlack1, rCurrent.X, rCurrent.Y, rCurrent.X, rCurrent.Y + rCurrent.Height)
        End If

        With sfText
            If Not boolHeader Then
                .Alignment = StringAlignment.Near
                .LineAlignment = StringAlignment.Near
                fntText = New Font(My.Settings.setDefaultFont, FontStyle.Regular)
                csText.Font = fntText
            Else
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                fntText = New Font(My.Settings.setDefaultFont, FontStyle.Bold)
                csText.Font = fntText
            End If
        End With

        rPrint.Y = rPrint.Y + 2

        graphics.DrawString(strValue, _
                            fntText, _
                            brText, _
                            rPrint, _
                            sfText)

    End Sub

    ''' <summary>
    ''' Paints a text column through the shared painter and reports, through BeginHeight, RestHeight
    ''' and LastCharacter, whether the text was cut at the page bottom. Only the right border is cut
    ''' at the page bottom; the painter gets the full rectangle, with the page bottom passed as its
    ''' limit. Callers must read the three results right after the call.
    ''' </summary>
    Private Sub PrintRTF(ByVal strRTF As String, _
                         ByVal rPrint As System.Drawing.Rectangle, _
                         ByRef graphics As Graphics, _
                         Optional ByVal boolSimpleText As Boolean = False)
        Dim rCurrent As Rectangle

        rCurrent = New Rectangle(rPrint.Location, rPrint.Size)


        If rCurrent.Bottom > (intTopMargin + Me.PrintHeight) Then
            rCurrent.Height = (intTopMargin + Me.PrintHeight) - rCurrent.Y
        End If
        graphics.DrawLine(penBlack1, rCurrent.X + rCurrent.Width, rCurrent.Y, rCurrent.X + rCurrent.Width, rCurrent.Y + rCurrent.Height)
        ' Check if RTF exists. If not, no painting is required for this cell.
        If strRTF <> "" Then

            If Not boolSimpleText Then
                Me.RichTextPainter.Rtf = strRTF
            Else
                Me.RichTextPainter.Text = strRTF
            End If

            Dim sngLineHeight As Single
            Dim intRestHeight As Integer
            Dim intRowHeight As Integer
            Dim rLongest As Rectangle

            With Me.RichTextPainter

                ' Start the painter and remember the last painted character
                Me.LastCharacter = .RtfDraw(rPrint, graphics, intTopMargin + Me.PrintHeight, Me.FirstCharacter)

                ' If all text is painted, the pointer is set to the end of the text
                If .AllTextPainted Then
                    Me.LastCharacter = .TextLength
                End If

                ' Measures how far the cell reaches below the page bottom. A cut is recorded only
                ' if at least one more line would have fitted there and text is left over.
                ' Example: a cell at Y 600 with a height of 200 and a page bottom of 700 reaches
                ' 100 below; with a last line spacing of 15, the cell is cut.
                intRestHeight = rPrint.Bottom - intTopMargin - Me.PrintHeight
                sngLineHeight = Me.RichTextPainter.GetLastLineSpacing
                If intRestHeight >= sngLineHeight _
                And Not .AllTextPainted Then
                    ' The text runs past the bottom of the page: measure the
                    ' printed part and keep the rest for the next page.
                    .Text = Left(.Text, Me.LastCharacter + 1)

                    ' The height of the printed part becomes BeginHeight, and the rest of the cell
                    ' below it becomes RestHeight. With a printed height of 95 from Y 600,
                    ' RestHeight is 800 - 695 = 105.
                    intRowHeight = .GetHeight(rPrint, "", False)
                    rLongest = New Rectangle(rPrint.X, _
                                             rPrint.Y, _
                                             rPrint.Width, _
                                             intRowHeight)

                    Me.BeginHeight = intRowHeight
                    Me.RestHeight = rPrint.Bottom - rLongest.Bottom
                Else
                    ' There is nothing to carry over: either all the text fitted or the overflow
                    ' is smaller than one line.
                    Me.BeginHeight = 0
                    Me.RestHeight = 0
                End If
            End With

        End If

    End Sub
    ''' <summary>
    ''' Centres "- n -" in the band between the page bottom and 50 above the bottom edge of the
    ''' landscape paper, then advances the counter, so this must run exactly once per page. Example:
    ''' with a paper height of 850, a top margin of 50 and a PrintHeight of 700, the band starts at
    ''' 750 and is 850 - 750 - 50 = 50 high.
    ''' </summary>
    Private Sub PrintPageNumber(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim csPageNumber As New System.Windows.Forms.DataGridViewCellStyle
        Dim sfPageNumber As New System.Drawing.StringFormat
        Dim brPageNumber As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim fntPageNumber As New Font(My.Settings.setDefaultFont, FontStyle.Regular)
        Dim strPageNumber As String
        Dim intX As Integer
        Dim intY As Integer
        Dim intHeight As Integer
        Dim rect As Rectangle

        strPageNumber = "- " & Me.PageNumber.ToString & " -"
        intX = intLeftMargin
        intY = intTopMargin + Me.PrintHeight
        intHeight = intPaperHeight - intY - 50
        rect = New Rectangle(intX, intY, Me.PrintWidth, intHeight)

        With sfPageNumber
            .Alignment = StringAlignment.Center
            .LineAlignment = StringAlignment.Center
            csPageNumber.Font = fntPageNumber

        End With


        e.Graphics.DrawString(strPageNumber, _
                            csPageNumber.Font, _
                            brPageNumber, _
                            rect, _
                            sfPageNumber)

        Me.PageNumber = Me.PageNumber + 1
    End Sub
End Class
