' Prints the log frame grid as a paginated table, one grid row after another, in four column
' groups whose sort and rich-text widths are copied from frmLogFrame.dgLogFrame and scaled to fit
' the paper. OnBeginPrint applies the paper, margins and column widths and rewinds the row cursor.
' OnPrintPage first draws any text carried over from the previous page, then draws rows until the
' first line of the next row no longer fits. Each column printer hands its cell to
' PrintPage_PrintRTF, which reports in the shared BeginHeight, RestHeight and LastCharacter fields
' how much of the text ran past the page bottom. The printer copies that into its own clipped
' fields, and the matching PrintPage_PrintClipped method draws and clears them at the top of the
' next page. GetRowHeight and its CalculateRowHeight helpers give the row heights both for
' printing and for ResetRowHeights on the grid itself.
Imports System.Drawing.Drawing2D

Public Class PrintLogFrame
    Inherits Printing.PrintDocument

    ''' <summary>
    ''' One painter instance serves every measurement and drawing call, and each caller loads its
    ''' own text into Rtf first. Any read of a height, line spacing or text length must therefore
    ''' follow the Rtf assignment for that same text, or it reports on whatever another method
    ''' loaded last.
    ''' </summary>
    Friend WithEvents RichTextPainter As New RichTextPainter

    ''' <summary>
    ''' The grid whose rows and columns are laid out for paper; it is resized and its columns
    ''' reloaded in OnBeginPrint, so it is not the on-screen grid the widths are copied from.
    ''' </summary>
    Private dgLogFrameValue As New DataGridViewLF

    ''' <summary>
    ''' Paper and printable-area sizes in page units, with orientation already applied, so the paper
    ''' width and height are swapped for landscape; all are set in OnBeginPrint.
    ''' </summary>
    Private intPaperWidth As Integer
    Private intPaperHeight As Integer
    Private intPrintWidth As Integer
    Private intPrintHeight As Integer
    Private intLeftMargin As Integer
    Private intTopMargin As Integer
    ''' <summary>
    ''' Drawing position for the current cell; intY is set only by PrintPage_PrintStruct and read by
    ''' the other column printers, so the Struct column must be drawn first for each row.
    ''' </summary>
    Private intX As Integer
    Private intY As Integer
    ''' <summary>
    ''' Offset below intTopMargin at which the next row starts on the current page; it is reset to 0
    ''' when a row does not fit and raised by leftover text drawn at the top of a page.
    ''' </summary>
    Private intLastRowY As Integer
    ''' <summary>
    ''' Index into DataGridView.Grid of the next row to print; it survives across pages so a new
    ''' page resumes where the last stopped, and OnBeginPrint rewinds it to 0.
    ''' </summary>
    Private intRowIndex As Integer

    Private boolCalculate As Boolean = True

    ''' <summary>
    ''' The 1-unit pen draws the horizontal lines between rows; the 2-unit pen draws the vertical
    ''' borders of the column groups and the frame of section cells.
    ''' </summary>
    Private penBlack1 As New Pen(Color.Black, 1)
    Private penBlack2 As New Pen(Color.Black, 2)

    Private bmStructOverFlow As Bitmap
    Private bmIndOverFlow As Bitmap

    ''' <summary>
    ''' Carry-over state per column, filled when a cell's text ran past the page bottom. A
    ''' RestHeight above 0 is what tells OnPrintPage that a leftover is pending; the item itself is
    ''' Nothing when everything of it was already printed, in which case only the borders are
    ''' continued.
    ''' </summary>
    Private ClippedStructValue As Struct
    Private ClippedIndicatorValue As Indicator
    Private ClippedResourceValue As Resource
    Private ClippedVerificationSourceValue As VerificationSource
    Private ClippedAssumptionValue As Assumption
    Private intClippedStructHeight As Integer
    Private intClippedIndHeight As Integer
    Private intClippedRscHeight As Integer
    Private intClippedVerHeight As Integer
    Private intClippedAsmHeight As Integer

    Private intBeginStructHeight As Integer
    Private intBeginIndHeight As Integer
    Private intBeginRscHeight As Integer
    Private intBeginVerHeight As Integer
    Private intBeginAsmHeight As Integer
    ''' <summary>
    ''' Scratch results of the most recent PrintPage_PrintRTF call. The calling column printer reads
    ''' them right after the call, copies them into its clipped fields and sets them back to 0;
    ''' without that reset the next column, whose call may not write them, would inherit a stale
    ''' overflow.
    ''' </summary>
    Private BeginHeight As Integer
    Private RestHeight As Integer
    Private FirstCharacter As Integer
    Private LastCharacter As Integer
    Private intLastCharacterOfStruct As Integer
    Private intLastCharacterOfIndicator As Integer
    Private intLastCharacterOfResource As Integer
    Private intLastCharacterOfVerificationSource As Integer
    Private intLastCharacterOfAssumption As Integer

    Private boolShowIndColumn As Boolean
    Private boolShowVerColumn As Boolean
    Private boolShowAsmColumn As Boolean

    ''' <summary>
    ''' Setting the grid also points the grid's row collection back at the same view and clears the
    ''' vertical position, so a new grid starts printing at the top of the page.
    ''' </summary>
    Public Property DataGridView() As DataGridViewLF
        Get
            Return dgLogFrameValue
        End Get
        Set(ByVal value As DataGridViewLF)
            dgLogFrameValue = value
            dgLogFrameValue.Grid.Datagridview = value
            intLastRowY = 0
        End Set
    End Property

    ''' <summary>
    ''' The Struct width getters return the column width unconditionally. The Ind, Ver and Asm
    ''' getters return 0 while the matching setting hides that column, so a hidden group takes no
    ''' space in the totals or in any x offset, while their setters write the width whatever the
    ''' setting.
    ''' </summary>
    Private Property StructSortWidth() As Integer
        Get
            Return DataGridView.Columns("StructSort").Width
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("StructSort").Width = value
        End Set
    End Property
    Private Property StructRTFWidth() As Integer
        Get
            Return DataGridView.Columns("StructRTF").Width
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("StructRTF").Width = value
        End Set
    End Property
    Private Property IndSortWidth() As Integer
        Get
            If ShowIndColumn Then Return DataGridView.Columns("IndSort").Width
            Return 0
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("IndSort").Width = value
        End Set
    End Property
    Private Property IndRTFWidth() As Integer
        Get
            If ShowIndColumn Then Return DataGridView.Columns("IndRTF").Width
            Return 0
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("IndRTF").Width = value
        End Set
    End Property
    Private Property VerSortWidth() As Integer
        Get
            If ShowVerColumn Then Return DataGridView.Columns("VerSort").Width
            Return 0
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("VerSort").Width = value
        End Set
    End Property
    Private Property VerRTFWidth() As Integer
        Get
            If ShowVerColumn Then Return DataGridView.Columns("VerRTF").Width
            Return 0
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("VerRTF").Width = value
        End Set
    End Property
    Private Property AsmSortWidth() As Integer
        Get
            If ShowAsmColumn Then Return DataGridView.Columns("AsmSort").Width
            Return 0
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("AsmSort").Width = value
        End Set
    End Property
    Private Property AsmRTFWidth() As Integer
        Get
            If ShowAsmColumn Then Return DataGridView.Columns("AsmRTF").Width
            Return 0
        End Get
        Set(ByVal value As Integer)
            DataGridView.Columns("AsmRTF").Width = value
        End Set
    End Property
    ''' <summary>
    ''' Sum of the four sort-number column widths; OnBeginPrint leaves this space unscaled and
    ''' shares the rest of the page among the rich-text columns.
    ''' </summary>
    Private ReadOnly Property TotalSortWidth() As Integer
        Get
            Return StructSortWidth + IndSortWidth + VerSortWidth + AsmSortWidth
        End Get
    End Property
    Private ReadOnly Property TotalRTFWidth() As Integer
        Get
            Return StructRTFWidth + IndRTFWidth + VerRTFWidth + AsmRTFWidth
        End Get
    End Property
    ''' <summary>
    ''' Width of the whole printed table from the left margin to its right border; separators and
    ''' repeat rows span this width.
    ''' </summary>
    Private ReadOnly Property TotalWidth() As Integer
        Get
            Return TotalSortWidth + TotalRTFWidth
        End Get
    End Property

    ''' <summary>
    ''' BeginHeightOf… holds how much of the clipped item's text height was printed on the earlier
    ''' page, RestHeightOf… the height still to print, and LastCharacterOf… the character position
    ''' RtfDraw returned when it stopped at the page bottom.
    ''' </summary>
    Private Property ClippedStruct() As Struct
        Get
            Return ClippedStructValue
        End Get
        Set(ByVal value As Struct)
            ClippedStructValue = value
        End Set
    End Property
    Private Property BeginHeightOfClippedStruct() As Integer
        Get
            Return intBeginStructHeight
        End Get
        Set(ByVal value As Integer)
            intBeginStructHeight = value
        End Set
    End Property
    Private Property RestHeightOfClippedStruct() As Integer
        Get
            Return intClippedStructHeight
        End Get
        Set(ByVal value As Integer)
            intClippedStructHeight = value
        End Set
    End Property
    Private Property LastCharacterOfStruct() As Integer
        Get
            Return intLastCharacterOfStruct
        End Get
        Set(ByVal value As Integer)
            intLastCharacterOfStruct = value
        End Set
    End Property

    Private Property ClippedIndicator() As Indicator
        Get
            Return ClippedIndicatorValue
        End Get
        Set(ByVal value As Indicator)
            ClippedIndicatorValue = value
        End Set
    End Property
    Private Property BeginHeightOfClippedIndicator() As Integer
        Get
            Return intBeginIndHeight
        End Get
        Set(ByVal value As Integer)
            intBeginIndHeight = value
        End Set
    End Property
    Private Property RestHeightOfClippedIndicator() As Integer
        Get
            Return intClippedIndHeight
        End Get
        Set(ByVal value As Integer)
            intClippedIndHeight = value
        End Set
    End Property
    Private Property LastCharacterOfIndicator() As Integer
        Get
            Return intLastCharacterOfIndicator
        End Get
        Set(ByVal value As Integer)
            intLastCharacterOfIndicator = value
        End Set
    End Property

    Private Property ClippedResource() As Resource
        Get
            Return ClippedResourceValue
        End Get
        Set(ByVal value As Resource)
            ClippedResourceValue = value
        End Set
    End Property
    Private Property BeginHeightOfClippedResource() As Integer
        Get
            Return intBeginRscHeight
        End Get
        Set(ByVal value As Integer)
            intBeginRscHeight = value
        End Set
    End Property
    Private Property RestHeightOfClippedResource() As Integer
        Get
            Return intClippedRscHeight
        End Get
        Set(ByVal value As Integer)
            intClippedRscHeight = value
        End Set
    End Property
    Private Property LastCharacterOfResource() As Integer
        Get
            Return intLastCharacterOfResource
        End Get
        Set(ByVal value As Integer)
            intLastCharacterOfResource = value
        End Set
    End Property

    Private Property ClippedVerificationSource() As VerificationSource
        Get
            Return ClippedVerificationSourceValue
        End Get
        Set(ByVal value As VerificationSource)
            ClippedVerificationSourceValue = value
        End Set
    End Property
    Private Property BeginHeightOfClippedVerificationSource() As Integer
        Get
            Return intBeginVerHeight
        End Get
        Set(ByVal value As Integer)
            intBeginVerHeight = value
        End Set
    End Property
    Private Property RestHeightOfClippedVerificationSource() As Integer
        Get
            Return intClippedVerHeight
        End Get
        Set(ByVal value As Integer)
            intClippedVerHeight = value
        End Set
    End Property
    Private Property LastCharacterOfVerificationSource() As Integer
        Get
            Return intLastCharacterOfVerificationSource
        End Get
        Set(ByVal value As Integer)
            intLastCharacterOfVerificationSource = value
        End Set
    End Property

    Private Property ClippedAssumption() As Assumption
        Get
            Return ClippedAssumptionValue
        End Get
        Set(ByVal value As Assumption)
            ClippedAssumptionValue = value
        End Set
    End Property
    Private Property BeginHeightOfClippedAssumption() As Integer
        Get
            Return intBeginAsmHeight
        End Get
        Set(ByVal value As Integer)
            intBeginAsmHeight = value
        End Set
    End Property
    Private Property RestHeightOfClippedAssumption() As Integer
        Get
            Return intClippedAsmHeight
        End Get
        Set(ByVal value As Integer)
            intClippedAsmHeight = value
        End Set
    End Property
    Private Property LastCharacterOfAssumption() As Integer
        Get
            Return intLastCharacterOfAssumption
        End Get
        Set(ByVal value As Integer)
            intLastCharacterOfAssumption = value
        End Set
    End Property

    ''' <summary>
    ''' Settings are read on every access, so a changed setting affects the next width or layout
    ''' calculation, even within the same print job.
    ''' </summary>
    Public ReadOnly Property ShowIndColumn() As Boolean
        Get
            If Not My.Settings.setShowIndColumn Then Return False
            Return True
        End Get
    End Property
    Public ReadOnly Property ShowVerColumn() As Boolean
        Get
            If Not My.Settings.setShowVerColumn Then Return False
            Return True
        End Get
    End Property
    Public ReadOnly Property ShowAsmColumn() As Boolean
        Get
            If Not My.Settings.setShowAsmColumn Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Runs once per job before the first page: it applies the log frame's print options, computes
    ''' the printable area, loads the columns into the print grid and scales the rich-text columns
    ''' so the table fills the printable width exactly.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnBeginPrint(e)

        ' Rewinding both cursors lets the same document be printed or previewed again from the
        ' first row.
        intRowIndex = 0
        intLastRowY = 0

        Dim intAvailable As Integer
        Dim fltMultiplicator As Single

        Dim i As Integer

        With DefaultPageSettings
            .Color = DataGridView.LogFrame.PrintLogFrameColor
            .Landscape = DataGridView.LogFrame.PrintLogFrameLandScape
            .Margins = DataGridView.LogFrame.PrintLogFrameMargins
            .PaperSize = DataGridView.LogFrame.PrintLogFramePaperSize

            ' In landscape the paper's width and height swap, e.g. a 827 by 1169 paper size gives
            ' intPaperWidth 1169 and intPaperHeight 827; the margin pair used for the offsets is
            ' swapped along with it.
            If Not .Landscape Then
                intPaperWidth = .PaperSize.Width
                intPaperHeight = .PaperSize.Height
                intLeftMargin = .Margins.Left
                intTopMargin = .Margins.Top
            Else
                intPaperWidth = .PaperSize.Height
                intPaperHeight = .PaperSize.Width
                intLeftMargin = .Margins.Top
                intTopMargin = .Margins.Right
            End If

            ' Printable size is the paper minus both margins on that axis, e.g. paper width 1169
            ' with left and right margins of 50 leaves 1069.
            intPrintWidth = intPaperWidth - .Margins.Left - .Margins.Right
            intPrintHeight = intPaperHeight - .Margins.Top - .Margins.Bottom

            With DataGridView
                .Width = intPrintWidth
                ' Auto-sizing is switched off after loading the columns so that the widths
                ' assigned next are not recalculated by the grid.
                .LoadColumns()
                For i = 0 To .Columns.Count - 1
                    'turn of autosizing
                    .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                Next

                'get Widths of Sort columns
                StructSortWidth = frmLogFrame.dgLogFrame.Columns("StructSort").Width
                ' Widths start as copies of the on-screen grid columns; the setters write them
                ' even for hidden columns, but the getters still report 0 for those.
                IndSortWidth = frmLogFrame.dgLogFrame.Columns("IndSort").Width
                VerSortWidth = frmLogFrame.dgLogFrame.Columns("VerSort").Width
                AsmSortWidth = frmLogFrame.dgLogFrame.Columns("AsmSort").Width

                'get widths of RTF columns
                StructRTFWidth = frmLogFrame.dgLogFrame.Columns("StructRTF").Width
                IndRTFWidth = frmLogFrame.dgLogFrame.Columns("IndRTF").Width
                VerRTFWidth = frmLogFrame.dgLogFrame.Columns("VerRTF").Width
                AsmRTFWidth = frmLogFrame.dgLogFrame.Columns("AsmRTF").Width

                ' Columns at even positions are resized to fit their cell contents, headers
                ' excluded, before TotalSortWidth is read below, so the space left for text
                ' reflects those fitted widths.
                For i = 0 To .ColumnCount - 1 Step 2
                    .AutoResizeColumn(i, DataGridViewAutoSizeColumnMode.AllCellsExceptHeader)
                Next

                ' Worked example: grid width 1000 with sort columns totalling 100 leaves 900; if
                ' the rich-text columns total 1200 the multiplicator is 0.75, so a 400-wide
                ' StructRTF becomes 300 and the four text columns together become 900.
                intAvailable = .Width - TotalSortWidth
                fltMultiplicator = intAvailable / TotalRTFWidth

                ' Each product is a Single that VB converts back to the Integer width by rounding,
                ' so the scaled widths can differ from intAvailable by a unit or two in total.
                StructRTFWidth = StructRTFWidth * fltMultiplicator
                IndRTFWidth = IndRTFWidth * fltMultiplicator
                VerRTFWidth = VerRTFWidth * fltMultiplicator
                AsmRTFWidth = AsmRTFWidth * fltMultiplicator
            End With
        End With

        boolCalculate = True
    End Sub

    ''' <summary>
    ''' Called before every page, including the first, so the Mono landscape adjustment is applied
    ''' to each page the preview controller renders.
    ''' </summary>
    Protected Overrides Sub OnQueryPageSettings(ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
        TurnLandscapePreviewPage(Me, e)
    End Sub

    ''' <summary>
    ''' Mono's PreviewPrintController makes each page as high as the paper, ignoring Landscape, so a
    ''' landscape page was previewed portrait and cut off. Under Mono a previewed landscape page is
    ''' made on the paper turned, which gives the page the .NET Framework shows.
    ''' </summary>
    Friend Shared Sub TurnLandscapePreviewPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.QueryPageSettingsEventArgs)
        ' These are non-short-circuit And operators, so all three conditions are evaluated each
        ' time, including PrintController.IsPreview.
        If e.PageSettings.Landscape And document.PrintController.IsPreview And RunsOnMono Then
            With e.PageSettings
                .PaperSize = New Printing.PaperSize(.PaperSize.PaperName, .PaperSize.Height, .PaperSize.Width)
                .Landscape = False
            End With
        End If
    End Sub

    Protected Overrides Sub OnEndPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnEndPrint(e)
    End Sub

    ''' <summary>
    ''' Draws one page: leftovers from the previous page first, then whole rows from intRowIndex on.
    ''' A row starts on this page when its first line fits; any text below the page bottom is
    ''' carried over and finished at the top of the next page.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim selRowHeight As Integer

        Dim selGridRow As GridRow
        Dim boolSectionRow As Boolean
        Dim boolRepeated As Boolean

        Dim g As Graphics
        g = e.Graphics

        ' Leftovers are drawn in a fixed column order, each at intTopMargin; each raises
        ' intLastRowY to its own remaining height, so the first new row starts below the tallest
        ' leftover.
        If RestHeightOfClippedStruct > 0 Then
            PrintPage_PrintClippedStruct(g)
        End If

        If RestHeightOfClippedIndicator > 0 Then
            PrintPage_PrintClippedIndicator(g)
        End If

        If RestHeightOfClippedResource > 0 Then
            PrintPage_PrintClippedResource(g)
        End If

        If RestHeightOfClippedVerificationSource > 0 Then
            PrintPage_PrintClippedVerificationSource(g)
        End If

        If RestHeightOfClippedAssumption > 0 Then
            PrintPage_PrintClippedAssumption(g)
        End If


        ' The loop ends either by running out of rows or by the Exit While below when a row does
        ' not fit.
        While intRowIndex <= DataGridView.Grid.Count - 1
            selGridRow = DataGridView.Grid.Item(intRowIndex)

            ' Section rows are drawn as gradient bars, repeat rows as coloured bands across the
            ' table; both flags are passed on to every column printer.
            If selGridRow.RowType = GridRow.enuRowType.rowSection Then
                boolSectionRow = True
            Else
                boolSectionRow = False
            End If

            If selGridRow.RowType = GridRow.enuRowType.rowRepeatIndicator _
                Or selGridRow.RowType = GridRow.enuRowType.rowRepeatBudget Then
                boolRepeated = True
            Else
                boolRepeated = False
            End If

            ' A computed height of 0 happens when the row has no text in any counted column; the
            ' new-cell height is used instead so the row still takes space.
            selRowHeight = GetRowHeight(intRowIndex)

            If selRowHeight = 0 Then
                selRowHeight = NewCellHeight()
            End If

            Dim GroupCellHeight As Integer

            ' Only the first line of the row's first non-empty text must fit. With intPrintHeight
            ' 1000 and intLastRowY 950, a first line of 40 gives 990 and the row is printed,
            ' overflowing onto the next page if needed; a first line of 60 gives 1010 and forces a
            ' page break.
            GroupCellHeight = PrintPage_GetMinHeight(selGridRow)

            GroupCellHeight = GroupCellHeight + intLastRowY

            If GroupCellHeight < intPrintHeight Then

                ' Struct must come first because it sets intY for the row; hidden column groups
                ' are skipped here and also have zero width in the offsets of the columns that
                ' follow.
                PrintPage_PrintStruct(selRowHeight, boolRepeated, boolSectionRow, selGridRow, g)

                If ShowIndColumn Then PrintPage_PrintIndRsc(selRowHeight, boolRepeated, boolSectionRow, selGridRow, g)
                If ShowVerColumn Then PrintPage_PrintVerBud(selRowHeight, boolRepeated, boolSectionRow, selGridRow, g)
                If ShowAsmColumn Then PrintPage_PrintAsm(selRowHeight, boolRepeated, boolSectionRow, selGridRow, g)

                ' The cursor advances by the computed row height, not by the height actually
                ' drawn, so taller merged cells are left to overflow into the rows below.
                intRowIndex += 1
                intLastRowY = intLastRowY + selRowHeight
                ' Cleared after every printed row unless text was carried over, so the job ends once
                ' the loop runs out of rows and leftovers. It is set again when a row does not fit.
                e.HasMorePages = RestHeightOfClippedStruct > 0 Or RestHeightOfClippedIndicator > 0 Or RestHeightOfClippedResource > 0 Or RestHeightOfClippedVerificationSource > 0 Or RestHeightOfClippedAssumption > 0
            Else
                ' The row index is not advanced, so the row that did not fit becomes the first row
                ' of the next page, and vertical placement restarts at the top.
                intLastRowY = 0
                e.HasMorePages = True
                Exit While
            End If
        End While
    End Sub


    ''' <summary>
    ''' Returns the first line spacing of the first non-empty text in the row, checked in the order
    ''' Struct, indicator, verification source and assumption, or resource and budget for budget
    ''' rows; with no text the new-cell height is used. In VB a Nothing string compares equal to "",
    ''' so null text counts as empty.
    ''' </summary>
    Private Function PrintPage_GetMinHeight(ByVal selGridRow As GridRow)
        Dim h As Integer

        If Not selGridRow.StructRTF = "" Then
            RichTextPainter.Rtf = selGridRow.StructRTF
            h = RichTextPainter.GetLineSpacing(0)
        ElseIf Not selGridRow.MeansBudget And Not selGridRow.IndRTF = "" Then
            RichTextPainter.Rtf = selGridRow.IndRTF
            h = RichTextPainter.GetLineSpacing(0)
        ElseIf selGridRow.MeansBudget And Not selGridRow.RscRTF = "" Then
            RichTextPainter.Rtf = selGridRow.RscRTF
            h = RichTextPainter.GetLineSpacing(0)
        ElseIf Not selGridRow.MeansBudget And Not selGridRow.VerRTF = "" Then
            RichTextPainter.Rtf = selGridRow.VerRTF
            h = RichTextPainter.GetLineSpacing(0)
        ElseIf selGridRow.MeansBudget And Not selGridRow.RscBudget = "" Then
            RichTextPainter.Rtf = selGridRow.RscBudget
            h = RichTextPainter.GetLineSpacing(0)
        ElseIf Not selGridRow.AsmRTF = "" Then
            RichTextPainter.Rtf = selGridRow.AsmRTF
            h = RichTextPainter.GetLineSpacing(0)
        Else
            h = NewCellHeight()
        End If

        Return h
    End Function

#Region "Struct"
    ''' <summary>
    ''' Draws the Struct column of one row: its sort number, the rich text via PrintPage_PrintRTF,
    ''' and the separator above the row; if the text ran past the page bottom it stores what is left
    ''' for PrintPage_PrintClippedStruct.
    ''' </summary>
    Private Sub PrintPage_PrintStruct(ByVal intRowHeight As Integer, ByVal boolRepeat As Boolean, ByVal boolSection As Boolean, ByVal selGridRow As GridRow, ByVal graphics As Graphics)
        ' Fixes the row's top edge for all columns, as the other column printers reuse intY
        ' unchanged.
        intX = intLeftMargin
        intY = intTopMargin + intLastRowY

        Dim intHeight As Integer
        Dim intWidth As Integer


        ' The value of selGridRow(False) serves as the merged-cell height passed to
        ' PrintPage_PrintRTF; a row without a Struct uses 0, so the row height alone applies.
        If Not selGridRow.Struct Is Nothing Then
            intHeight = selGridRow(False)
        Else
            intHeight = 0
        End If

        ' Repeat rows are filled across the full table width: CornflowerBlue for repeated
        ' indicators, LightSteelBlue for repeated budget rows, with a bottom line and thick side
        ' borders.
        If selGridRow.RowType = GridRow.enuRowType.rowRepeatIndicator _
            Or selGridRow.RowType = GridRow.enuRowType.rowRepeatBudget Then
            Dim rTotalWidth As New Rectangle(intX, intY + 1, TotalWidth, intRowHeight)
            Dim brush As Brush

            If selGridRow.RowType = GridRow.enuRowType.rowRepeatIndicator Then brush = Brushes.CornflowerBlue Else brush = Brushes.LightSteelBlue
            graphics.FillRectangle(brush, rTotalWidth)

            graphics.DrawLine(penBlack1, rTotalWidth.Left, rTotalWidth.Bottom, rTotalWidth.Right, rTotalWidth.Bottom)
            ' The side borders start one unit above the rectangle because the fill itself starts
            ' at intY + 1.
            graphics.DrawLine(penBlack2, rTotalWidth.Left, rTotalWidth.Top - 1, rTotalWidth.Left, rTotalWidth.Bottom)
            graphics.DrawLine(penBlack2, rTotalWidth.Right, rTotalWidth.Top - 1, rTotalWidth.Right, rTotalWidth.Bottom)

            If Not selGridRow.StructSort = "" Then
                PrintPage_PrintSortNumber(graphics, selGridRow.StructSort, rTotalWidth)
            End If

        ElseIf selGridRow.RowType <> GridRow.enuRowType.rowSection Then
            Dim rSelCell As New Rectangle(intX, intY, StructSortWidth, intRowHeight)
            PrintPage_PrintSortNumber(graphics, selGridRow.StructSort, rSelCell)
        End If

        ' Section rows span the sort and text columns of the group, repeat rows span everything
        ' right of the Struct sort column, and normal rows only the text column.
        If selGridRow.RowType = GridRow.enuRowType.rowSection Then
            intX = intLeftMargin
            intWidth = StructSortWidth + StructRTFWidth
        ElseIf selGridRow.RowType = GridRow.enuRowType.rowRepeatIndicator _
            Or selGridRow.RowType = GridRow.enuRowType.rowRepeatBudget Then
            intX = intLeftMargin + StructSortWidth
            intWidth = TotalWidth - StructSortWidth
        Else
            intX = intLeftMargin + StructSortWidth
            intWidth = StructRTFWidth
        End If


        PrintPage_PrintRTF(selGridRow.RowType, selGridRow.Struct, intHeight, intRowHeight, intWidth, intX, intY, selGridRow.StructRTF, graphics, boolRepeat, boolSection)

        ' The line on the row's top edge runs across the full table width, so it also separates
        ' the other column groups.
        If Not selGridRow.StructRTF Is Nothing Then
            graphics.DrawLine(penBlack1, intLeftMargin, intY, intLeftMargin + TotalWidth, intY)
        End If

        'clipping and saving of leftover
        If Not selGridRow.StructRTF Is Nothing Then
            ' A positive RestHeight means PrintPage_PrintRTF found text below the page bottom for
            ' this cell.
            If RestHeight > 0 Then
                BeginHeightOfClippedStruct = BeginHeight
                RestHeightOfClippedStruct = RestHeight
                LastCharacterOfStruct = LastCharacter

                ' When the printed part is already as tall as the Struct's own height, only the
                ' merged space remains; the item is dropped so the next page draws borders but no
                ' text.
                If BeginHeight < selGridRow.StructHeight Then
                    ClippedStruct = selGridRow.Struct
                Else
                    ClippedStruct = Nothing
                End If

                ' Clearing the scratch values keeps the next column from treating this overflow as
                ' its own.
                BeginHeight = 0
                RestHeight = 0
                LastCharacter = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Continues a Struct cell on a new page: draws the remaining text at the top margin, continues
    ''' the vertical borders of all four column groups over the leftover height, then clears the
    ''' carried-over state.
    ''' </summary>
    Private Sub PrintPage_PrintClippedStruct(ByVal graphics As Graphics)
        Dim intX As Integer
        Dim rActCell As Rectangle
        Dim rSelCell As Rectangle

        'painting struct rtf
        intX = intLeftMargin

        ' rActCell covers the whole Struct group for the borders; rSelCell is the text area moved
        ' up by the height already printed, e.g. top margin 100 and BeginHeight 100 put its top at
        ' 0, so RtfDraw resumes from the stored character and stops at the page bottom.
        rActCell = New Rectangle(intX, intTopMargin, StructSortWidth + StructRTFWidth, RestHeightOfClippedStruct)
        rSelCell = New Rectangle(intX + StructSortWidth, intTopMargin - BeginHeightOfClippedStruct, StructRTFWidth, RestHeightOfClippedStruct)

        With RichTextPainter
            ' Drawing needs both a stored item and a resume position above 0; without them only
            ' the borders are continued.
            If Not ClippedStruct Is Nothing And LastCharacterOfStruct > 0 Then
                .Rtf = ClippedStruct.RTF
                ' Only this column also checks that the resume position is before the last
                ' character; the other clipped printers draw without that test.
                If LastCharacterOfStruct < .TextLength - 1 Then
                    .RtfDraw(rSelCell, graphics, intTopMargin + intPrintHeight, LastCharacterOfStruct)
                End If
            End If
        End With

        ' Borders are drawn for all groups even where nothing is left, so the table frame stays
        ' continuous down to the leftover's bottom.
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + StructSortWidth + StructRTFWidth

        'paint left and right line of IndSortCell
        rActCell = New Rectangle(intX, intTopMargin, IndSortWidth + IndRTFWidth, RestHeightOfClippedStruct)
        ' Hidden groups have zero width, so their borders fall on the same x as the previous
        ' group's right border.
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)
        'increase intX
        intX = intX + IndSortWidth + IndRTFWidth

        'paint left and right line of VerSortCell
        rActCell = New Rectangle(intX, intTopMargin, VerSortWidth + VerRTFWidth, RestHeightOfClippedStruct)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)
        'increase intX
        intX = intX + VerSortWidth + VerRTFWidth

        'paint left and right line of AsmSortCell
        rActCell = New Rectangle(intX, intTopMargin, AsmSortWidth + AsmRTFWidth, RestHeightOfClippedStruct)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        ' Raising intLastRowY, never lowering it, keeps new rows below the tallest leftover
        ' printed before this one.
        If intLastRowY < RestHeightOfClippedStruct Then intLastRowY = RestHeightOfClippedStruct

        ' Clearing the state ensures the leftover is drawn once; OnPrintPage checks
        ' RestHeightOfClippedStruct to decide whether to call this again.
        ClippedStruct = Nothing
        BeginHeightOfClippedStruct = 0
        RestHeightOfClippedStruct = 0
        LastCharacterOfStruct = 0
    End Sub
#End Region

#Region "IndRsc"
    ''' <summary>
    ''' Draws the indicator column group of a row; budget rows show their Resource in the same group
    ''' instead of an indicator, with the same overflow handling stored in the resource clipped
    ''' fields.
    ''' </summary>
    Private Sub PrintPage_PrintIndRsc(ByVal intRowHeight As Integer, ByVal boolRepeat As Boolean, ByVal boolSection As Boolean, ByVal selGridRow As GridRow, ByVal graphics As Graphics)
        Dim intWidth As Integer
        Dim intHeight As Integer

        intX = intLeftMargin + StructSortWidth + StructRTFWidth

        ' Sort numbers appear only on normal rows; the cell is stretched to the merged height when
        ' the indicator or resource spans more than this row.
        If selGridRow.RowType = GridRow.enuRowType.rowNormal Then
            If Not selGridRow.MeansBudget Then
                Dim rSelCell As New Rectangle(intX, intY, IndSortWidth, intRowHeight)

                If Not selGridRow.Indicator Is Nothing And selGridRow.IndMergedHeight > intRowHeight Then
                    rSelCell.Height = selGridRow.IndMergedHeight
                End If

                PrintPage_PrintSortNumber(graphics, selGridRow.IndSort, rSelCell)
            Else
                Dim rSelCell As New Rectangle(intX, intY, IndSortWidth, intRowHeight)

                If Not selGridRow.Resource Is Nothing And selGridRow.RscMergedHeight > intRowHeight Then
                    rSelCell.Height = selGridRow.RscMergedHeight
                End If

                PrintPage_PrintSortNumber(graphics, selGridRow.RscSort, rSelCell)
            End If
        End If

        ' Section rows fill the sort and text columns of the group; other rows draw text right of
        ' the sort cell.
        If selGridRow.RowType = GridRow.enuRowType.rowSection Then
            intX = intLeftMargin + StructSortWidth + StructRTFWidth
            intWidth = IndSortWidth + IndRTFWidth
        Else
            intX = intLeftMargin + StructSortWidth + StructRTFWidth + IndSortWidth
            intWidth = IndRTFWidth
        End If


        ' The merged height is only used when an Indicator is present; 0 makes PrintPage_PrintRTF
        ' fall back to the row height.
        If Not selGridRow.MeansBudget Then
            If Not selGridRow.Indicator Is Nothing Then
                intHeight = selGridRow.IndMergedHeight
            Else
                intHeight = 0
            End If

            PrintPage_PrintRTF(selGridRow.RowType, selGridRow.Indicator, intHeight, intRowHeight, intWidth, intX, intY, selGridRow.IndRTF, graphics, boolRepeat, boolSection)

            If Not selGridRow.IndRTF Is Nothing Then
                ' The separator starts at the left of the sort cell and runs across the indicator
                ' and verification groups, not the assumption group; it is skipped only when the
                ' text is Nothing, not when it is empty.
                graphics.DrawLine(penBlack1, intX - IndSortWidth, intY, intX + IndRTFWidth + VerSortWidth + VerRTFWidth, intY)
            End If

            If Not selGridRow.IndRTF Is Nothing Then
                ' Copies the overflow into the indicator's clipped state and resets the scratch
                ' values, the same protocol as the Struct column.
                If RestHeight > 0 Then
                    BeginHeightOfClippedIndicator = BeginHeight
                    RestHeightOfClippedIndicator = RestHeight
                    LastCharacterOfIndicator = LastCharacter

                    ' Compared with IndHeight, the item's own height: when the printed part
                    ' already covers it, only merged space is left and no text is carried over.
                    If BeginHeightOfClippedIndicator < selGridRow.IndHeight Then
                        ClippedIndicator = selGridRow.Indicator
                    Else
                        ClippedIndicator = Nothing
                    End If

                    BeginHeight = 0
                    RestHeight = 0
                    LastCharacter = 0
                End If
            End If
        Else
            ' Budget rows use the resource's merged height and RscRTF, and store overflow in the
            ' resource clipped fields, which PrintPage_PrintClippedResource handles on the next
            ' page.
            If Not selGridRow.Resource Is Nothing Then
                intHeight = selGridRow.RscMergedHeight
            Else
                intHeight = 0
            End If

            PrintPage_PrintRTF(selGridRow.RowType, selGridRow.Resource, intHeight, intRowHeight, intWidth, intX, intY, selGridRow.RscRTF, graphics, boolRepeat, boolSection)

            If Not selGridRow.RscRTF Is Nothing Then
                graphics.DrawLine(penBlack1, intX - IndSortWidth, intY, intX + IndRTFWidth + VerSortWidth + VerRTFWidth, intY)
            End If

            If Not selGridRow.RscRTF Is Nothing Then
                If RestHeight > 0 Then
                    BeginHeightOfClippedResource = BeginHeight
                    RestHeightOfClippedResource = RestHeight
                    LastCharacterOfResource = LastCharacter

                    If BeginHeightOfClippedResource < selGridRow.RscHeight Then
                        ClippedResource = selGridRow.Resource
                    Else
                        ClippedResource = Nothing
                    End If

                    BeginHeight = 0
                    RestHeight = 0
                    LastCharacter = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Continues an indicator cell on a new page, drawing its remaining text in the indicator group
    ''' and the borders of all four groups over the leftover height, then clearing the indicator's
    ''' state.
    ''' </summary>
    Private Sub PrintPage_PrintClippedIndicator(ByVal graphics As Graphics)
        Dim intX As Integer
        Dim rActCell As Rectangle
        Dim rSelCell As Rectangle

        'paint left and right line of StructSortCell
        intX = intLeftMargin

        rActCell = New Rectangle(intX, intTopMargin, StructSortWidth + StructRTFWidth, RestHeightOfClippedIndicator)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + StructSortWidth + StructRTFWidth

        'painting ind rtf
        rActCell = New Rectangle(intX, intTopMargin, IndSortWidth + IndRTFWidth, RestHeightOfClippedIndicator)
        ' The text area is moved up by the height already printed, so drawing resumes where the
        ' previous page stopped.
        rSelCell = New Rectangle(intX + IndSortWidth, intTopMargin - BeginHeightOfClippedIndicator, IndRTFWidth, RestHeightOfClippedIndicator)

        With RichTextPainter
            ' Unlike the Struct continuation, the resume position is not compared with the text
            ' length before drawing.
            If Not ClippedIndicator Is Nothing And LastCharacterOfIndicator > 0 Then
                .Rtf = ClippedIndicator.RTF
                .RtfDraw(rSelCell, graphics, intTopMargin + intPrintHeight, LastCharacterOfIndicator)
            End If
        End With

        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + IndSortWidth + IndRTFWidth

        'paint left and right line of VerSortCell
        rActCell = New Rectangle(intX, intTopMargin, VerSortWidth + VerRTFWidth, RestHeightOfClippedIndicator)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)
        'increase intX
        intX = intX + VerSortWidth + VerRTFWidth

        'paint left and right line of AsmSortCell
        rActCell = New Rectangle(intX, intTopMargin, AsmSortWidth + AsmRTFWidth, RestHeightOfClippedIndicator)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        ' Only raises intLastRowY, so a taller leftover drawn earlier on this page keeps its
        ' place.
        If intLastRowY < RestHeightOfClippedIndicator Then intLastRowY = RestHeightOfClippedIndicator

        ClippedIndicator = Nothing
        BeginHeightOfClippedIndicator = 0
        RestHeightOfClippedIndicator = 0
        LastCharacterOfIndicator = 0
    End Sub

    ''' <summary>
    ''' Continues a resource cell on a new page in the indicator group, with the same layout as the
    ''' indicator continuation plus bottom lines under the indicator and verification groups.
    ''' </summary>
    Private Sub PrintPage_PrintClippedResource(ByVal graphics As Graphics)
        Dim intX As Integer
        Dim rActCell As Rectangle
        Dim rSelCell As Rectangle

        'paint left and right line of StructSortCell
        intX = intLeftMargin

        rActCell = New Rectangle(intX, intTopMargin, StructSortWidth + StructRTFWidth, RestHeightOfClippedResource)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + StructSortWidth + StructRTFWidth

        'paint rscrtf
        rActCell = New Rectangle(intX, intTopMargin, IndSortWidth + IndRTFWidth, RestHeightOfClippedResource)
        ' The text area is moved up by the height already printed, e.g. BeginHeight 60 with top
        ' margin 100 puts its top at 40.
        rSelCell = New Rectangle(intX + IndSortWidth, intTopMargin - BeginHeightOfClippedResource, IndRTFWidth, RestHeightOfClippedResource)

        With RichTextPainter
            If Not ClippedResource Is Nothing And LastCharacterOfResource > 0 Then
                .Rtf = ClippedResource.RTF
                .RtfDraw(rSelCell, graphics, intTopMargin + intPrintHeight, LastCharacterOfResource)
            End If
        End With

        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)
        ' These bottom lines close the continued resource cell and the budget cell next to it,
        ' since the separator of the next row is drawn only at that row's top.
        graphics.DrawLine(penBlack1, rActCell.Left, rActCell.Bottom, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + IndSortWidth + IndRTFWidth

        'paint left and right line of VerSortCell
        rActCell = New Rectangle(intX, intTopMargin, VerSortWidth + VerRTFWidth, RestHeightOfClippedResource)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)
        graphics.DrawLine(penBlack1, rActCell.Left, rActCell.Bottom, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + VerSortWidth + VerRTFWidth

        'paint left and right line of AsmSortCell
        rActCell = New Rectangle(intX, intTopMargin, AsmSortWidth + AsmRTFWidth, RestHeightOfClippedResource)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        If intLastRowY < RestHeightOfClippedResource Then intLastRowY = RestHeightOfClippedResource

        ClippedResource = Nothing
        BeginHeightOfClippedResource = 0
        RestHeightOfClippedResource = 0
        LastCharacterOfResource = 0
    End Sub
#End Region

#Region "VerBud"
    ''' <summary>
    ''' Draws the verification group of a row: the verification source for normal rows, or the
    ''' budget text for budget rows.
    ''' </summary>
    Private Sub PrintPage_PrintVerBud(ByVal intRowHeight As Integer, ByVal boolRepeat As Boolean, ByVal boolSection As Boolean, ByVal selGridRow As GridRow, ByVal graphics As Graphics)
        Dim intWidth As Integer
        Dim intHeight As Integer

        intX = intLeftMargin + StructSortWidth + StructRTFWidth + IndSortWidth + IndRTFWidth

        ' Budget rows get no sort number in this group.
        If selGridRow.RowType = GridRow.enuRowType.rowNormal Then
            If Not selGridRow.MeansBudget Then
                Dim rSelCell As New Rectangle(intX, intY, VerSortWidth, intRowHeight)
                PrintPage_PrintSortNumber(graphics, selGridRow.VerSort, rSelCell)
            End If
        End If

        If selGridRow.RowType = GridRow.enuRowType.rowSection Then
            intX = intLeftMargin + StructSortWidth + StructRTFWidth + IndSortWidth + IndRTFWidth
            intWidth = VerSortWidth + VerRTFWidth
        Else
            intX = intLeftMargin + StructSortWidth + StructRTFWidth + IndSortWidth + IndRTFWidth + VerSortWidth
            intWidth = VerRTFWidth
        End If

        ' For verification sources the item's own VerHeight serves as the merged height, unlike
        ' the indicator column, which uses IndMergedHeight.
        If Not selGridRow.MeansBudget Then
            If Not selGridRow.VerificationSource Is Nothing Then
                intHeight = selGridRow.VerHeight
            Else
                intHeight = 0
            End If

            PrintPage_PrintRTF(selGridRow.RowType, selGridRow.VerificationSource, intHeight, intRowHeight, intWidth, intX, intY, selGridRow.VerRTF, graphics, boolRepeat, boolSection)

            If Not selGridRow.VerRTF Is Nothing Then
                ' The separator spans only this group, from the left of its sort cell to the right
                ' of its text.
                graphics.DrawLine(penBlack1, intX - VerSortWidth, intY, intX + VerRTFWidth, intY)
            End If

            If Not selGridRow.VerRTF Is Nothing Then
                ' Overflow is stored for PrintPage_PrintClippedVerificationSource when the printed
                ' part is below VerHeight; otherwise no text is carried over.
                If RestHeight > 0 Then
                    BeginHeightOfClippedVerificationSource = BeginHeight
                    RestHeightOfClippedVerificationSource = RestHeight
                    LastCharacterOfVerificationSource = LastCharacter

                    If BeginHeightOfClippedVerificationSource < selGridRow.VerHeight Then
                        ClippedVerificationSource = selGridRow.VerificationSource
                    Else
                        ClippedVerificationSource = Nothing
                    End If

                    BeginHeight = 0
                    RestHeight = 0
                    LastCharacter = 0
                End If
            End If
        Else
            ' Budget text is passed as both the object and the text, with RscBudgetHeight as the
            ' merged height.
            PrintPage_PrintRTF(selGridRow.RowType, selGridRow.RscBudget, selGridRow.RscBudgetHeight, intRowHeight, intWidth, intX, intY, selGridRow.RscBudget, graphics, boolRepeat, boolSection)
            ' Budget overflow is not carried to the next page; the scratch values are only cleared
            ' so the assumption column does not pick them up.
            BeginHeight = 0
            RestHeight = 0
            LastCharacter = 0
        End If
    End Sub

    ''' <summary>
    ''' Continues a verification-source cell on a new page, drawing its remaining text in the
    ''' verification group and the borders of all four groups over the leftover height, then
    ''' clearing its state.
    ''' </summary>
    Private Sub PrintPage_PrintClippedVerificationSource(ByVal graphics As Graphics)
        Dim intX As Integer
        Dim rActCell As Rectangle
        Dim rSelCell As Rectangle

        'paint left and right line of StructSortCell
        intX = intLeftMargin

        rActCell = New Rectangle(intX, intTopMargin, StructSortWidth + StructRTFWidth, RestHeightOfClippedVerificationSource)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + StructSortWidth + StructRTFWidth

        'paint left and right lines of ind cell
        rActCell = New Rectangle(intX, intTopMargin, IndSortWidth + IndRTFWidth, RestHeightOfClippedVerificationSource)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + IndSortWidth + IndRTFWidth

        'painting ver rtf
        rActCell = New Rectangle(intX, intTopMargin, VerSortWidth + VerRTFWidth, RestHeightOfClippedVerificationSource)
        ' The text area is moved up by the height already printed on the earlier page, so the part
        ' already shown falls above the top margin.
        rSelCell = New Rectangle(intX + VerSortWidth, intTopMargin - BeginHeightOfClippedVerificationSource, VerRTFWidth, RestHeightOfClippedVerificationSource)

        With RichTextPainter
            If Not ClippedVerificationSource Is Nothing And LastCharacterOfVerificationSource > 0 Then
                .Rtf = ClippedVerificationSource.RTF
                .RtfDraw(rSelCell, graphics, intTopMargin + intPrintHeight, LastCharacterOfVerificationSource)
            End If
        End With

        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + VerSortWidth + VerRTFWidth

        'paint left and right line of AsmSortCell
        rActCell = New Rectangle(intX, intTopMargin, AsmSortWidth + AsmRTFWidth, RestHeightOfClippedVerificationSource)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        ' Raises intLastRowY to the leftover height so new rows start below it.
        If intLastRowY < RestHeightOfClippedVerificationSource Then intLastRowY = RestHeightOfClippedVerificationSource

        ClippedVerificationSource = Nothing
        BeginHeightOfClippedVerificationSource = 0
        RestHeightOfClippedVerificationSource = 0
        LastCharacterOfVerificationSource = 0
    End Sub
#End Region

#Region "Assumption"
    ''' <summary>
    ''' Draws the assumption group of a row, the last group on the right; its text overflow is
    ''' stored for PrintPage_PrintClippedAssumption.
    ''' </summary>
    Private Sub PrintPage_PrintAsm(ByVal intRowHeight As Integer, ByVal boolRepeat As Boolean, ByVal boolSection As Boolean, ByVal selGridRow As GridRow, ByVal graphics As Graphics)
        Dim intWidth As Integer
        Dim intHeight As Integer

        intX = intLeftMargin + StructSortWidth + StructRTFWidth + IndSortWidth + IndRTFWidth + VerSortWidth + VerRTFWidth

        ' Unlike the indicator and verification groups, the sort number is printed on every normal
        ' row, budget rows included.
        If selGridRow.RowType = GridRow.enuRowType.rowNormal Then
            Dim rSelCell As New Rectangle(intX, intY, AsmSortWidth, intRowHeight)
            PrintPage_PrintSortNumber(graphics, selGridRow.AsmSort, rSelCell)
        End If

        If selGridRow.RowType = GridRow.enuRowType.rowSection Then
            intX = intLeftMargin + StructSortWidth + StructRTFWidth + IndSortWidth + IndRTFWidth + VerSortWidth + VerRTFWidth
            intWidth = AsmSortWidth + AsmRTFWidth
        Else
            intX = intLeftMargin + StructSortWidth + StructRTFWidth + IndSortWidth + IndRTFWidth + VerSortWidth + VerRTFWidth + AsmSortWidth
            intWidth = AsmRTFWidth
        End If

        ' AsmHeight serves as the merged height when an Assumption is present; 0 leaves the row
        ' height in charge.
        If Not selGridRow.Assumption Is Nothing Then
            intHeight = selGridRow.AsmHeight
        Else
            intHeight = 0
        End If

        PrintPage_PrintRTF(selGridRow.RowType, selGridRow.Assumption, intHeight, intRowHeight, intWidth, intX, intY, selGridRow.AsmRTF, graphics, boolRepeat, boolSection)

        If Not selGridRow.AsmRTF Is Nothing Then
            ' The separator spans this group from the left of its sort cell to the right of its
            ' text.
            graphics.DrawLine(penBlack1, intX - AsmSortWidth, intY, intX + AsmRTFWidth, intY)
        End If

        If Not selGridRow.AsmRTF Is Nothing Then
            ' Overflow is carried over only when the printed part is below AsmHeight; the scratch
            ' values are always cleared afterwards.
            If RestHeight > 0 Then
                BeginHeightOfClippedAssumption = BeginHeight
                RestHeightOfClippedAssumption = RestHeight
                LastCharacterOfAssumption = LastCharacter

                If BeginHeightOfClippedAssumption < selGridRow.AsmHeight Then
                    ClippedAssumption = selGridRow.Assumption
                Else
                    ClippedAssumption = Nothing
                End If

                BeginHeight = 0
                RestHeight = 0
                LastCharacter = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Continues an assumption cell on a new page: borders of the three groups to its left, then
    ''' the remaining text and borders of the assumption group, then the state is cleared.
    ''' </summary>
    Private Sub PrintPage_PrintClippedAssumption(ByVal graphics As Graphics)
        Dim intX As Integer
        Dim rActCell As Rectangle
        Dim rSelCell As Rectangle

        'paint left and right line of StructSortCell
        intX = intLeftMargin

        rActCell = New Rectangle(intX, intTopMargin, StructSortWidth + StructRTFWidth, RestHeightOfClippedAssumption)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + StructSortWidth + StructRTFWidth

        'paint left and right line of IndSortCell
        rActCell = New Rectangle(intX, intTopMargin, IndSortWidth + IndRTFWidth, RestHeightOfClippedAssumption)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + IndSortWidth + IndRTFWidth

        'paint left and right line of VerSortCell
        rActCell = New Rectangle(intX, intTopMargin, VerSortWidth + VerRTFWidth, RestHeightOfClippedAssumption)
        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        'increase intX
        intX = intX + VerSortWidth + VerRTFWidth

        'paint asmrtf
        rActCell = New Rectangle(intX, intTopMargin, AsmSortWidth + AsmRTFWidth, RestHeightOfClippedAssumption)
        ' Moved up by BeginHeightOfClippedAssumption, so RtfDraw resumes from the stored character
        ' at the right vertical place.
        rSelCell = New Rectangle(intX + AsmSortWidth, intTopMargin - BeginHeightOfClippedAssumption, AsmRTFWidth, RestHeightOfClippedAssumption)

        With RichTextPainter
            If Not ClippedAssumption Is Nothing And LastCharacterOfAssumption > 0 Then
                .Rtf = ClippedAssumption.RTF
                .RtfDraw(rSelCell, graphics, intTopMargin + intPrintHeight, LastCharacterOfAssumption)
            End If
        End With

        graphics.DrawLine(penBlack2, rActCell.Left, rActCell.Top, rActCell.Left, rActCell.Bottom)
        graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)

        ' Keeps intLastRowY at the tallest leftover drawn on this page.
        If intLastRowY < RestHeightOfClippedAssumption Then intLastRowY = RestHeightOfClippedAssumption

        ClippedAssumption = Nothing
        BeginHeightOfClippedAssumption = 0
        RestHeightOfClippedAssumption = 0
        LastCharacterOfAssumption = 0
    End Sub
#End Region

    ''' <summary>
    ''' Draws a sort number in the top-left corner of its cell, inset by 2 units, using the UI font
    ''' from settings; the font, brush and format are created and disposed on each call.
    ''' </summary>
    Private Sub PrintPage_PrintSortNumber(ByVal graphics As Graphics, ByVal strValue As String, ByVal rCell As Rectangle)
        Dim objFont As New DataGridViewCellStyle
        Dim objStringFormat As New StringFormat
        Dim b As New SolidBrush(Color.Black)

        ' The Rectangle is a structure passed ByVal, so the inset changes only this local copy,
        ' not the caller's rectangle.
        rCell.X = rCell.X + 2
        rCell.Y = rCell.Y + 2

        objStringFormat.Alignment = StringAlignment.Near
        objStringFormat.LineAlignment = StringAlignment.Near

        ' A DataGridViewCellStyle is used only as a holder for the font; the font itself is
        ' disposed explicitly after drawing.
        objFont.Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)

        'paint number
        graphics.DrawString(strValue, objFont.Font, b, rCell, objStringFormat)
        objFont.Font.Dispose()
        b.Dispose()
        objStringFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one cell's rich text and, for normal rows, works out whether it runs past the page
    ''' bottom, reporting that through BeginHeight, RestHeight and LastCharacter. Section rows get a
    ''' gray gradient bar with a frame, repeat rows only a text rectangle, and normal rows vertical
    ''' borders clipped to the page.
    ''' </summary>
    Private Sub PrintPage_PrintRTF(ByVal intRowType As Integer, ByVal selObj As Object, ByVal intHeightOfMergedCell As Integer, ByVal intRowHeight As Integer, ByVal intColWidth As Integer, ByVal intX As Integer, ByVal intY As Integer, ByVal strRTF As String, ByVal graphics As Graphics, ByVal boolRepeat As Boolean, ByVal boolSection As Boolean)

        Dim intHeight As Integer
        Dim rActCell As Rectangle
        Dim rSelCell As Rectangle

        ' Section bars are filled and framed whether or not they have text.
        If intRowType = GridRow.enuRowType.rowSection Then
            rSelCell = New Rectangle(intX, intY, intColWidth, intRowHeight)
            Dim myBrush As New LinearGradientBrush(rSelCell, Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
            graphics.FillRectangle(myBrush, rSelCell)
            myBrush.Dispose()
            graphics.DrawRectangle(penBlack2, rSelCell)
        ElseIf intRowType = GridRow.enuRowType.rowRepeatIndicator Or intRowType = GridRow.enuRowType.rowRepeatBudget Then
            rSelCell = New Rectangle(intX, intY, intColWidth, intRowHeight)
        Else
            ' The cell grows to the merged height when the object spans several rows, e.g. row
            ' height 40 and merged height 120 gives 120; without an object the row height applies.
            If Not selObj Is Nothing Then
                If intHeightOfMergedCell > intRowHeight Then
                    intHeight = intHeightOfMergedCell
                Else
                    intHeight = intRowHeight
                End If
            Else
                intHeight = intRowHeight
            End If

            rActCell = New Rectangle(intX, intY, intColWidth, intRowHeight)

            ' The right border stops at the page bottom when the row overflows; Struct cells also
            ' draw the table's left edge at the left margin.
            If rActCell.Bottom > intTopMargin + intPrintHeight Then
                If TypeOf selObj Is Struct Then graphics.DrawLine(penBlack2, intLeftMargin, rActCell.Top, intLeftMargin, intTopMargin + intPrintHeight)
                graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, intTopMargin + intPrintHeight)
            Else
                If TypeOf selObj Is Struct Then graphics.DrawLine(penBlack2, intLeftMargin, rActCell.Top, intLeftMargin, rActCell.Bottom)
                graphics.DrawLine(penBlack2, rActCell.Right, rActCell.Top, rActCell.Right, rActCell.Bottom)
            End If

            ' In VB a Nothing string equals "", so null and empty text skip measuring and drawing
            ' alike.
            If Not strRTF = "" Then
                RichTextPainter.Rtf = strRTF

                rSelCell = New Rectangle(intX, intY, intColWidth, intHeight)
                ' The text rectangle takes the measured height of the text at this column width,
                ' not the cell height.
                rSelCell.Height = RichTextPainter.GetHeight(rSelCell, strRTF, False)

                Dim rDif As Integer
                Dim h2 As Single

                ' Worked example: top margin 100 and print height 1000 put the page bottom at
                ' 1100; a text rectangle from 1000 to 1250 gives rDif 150. With a last line
                ' spacing of 20, BeginHeight becomes 100 and RestHeight 150; a rDif of 10 would be
                ' below one line, and nothing is carried over.
                rDif = rSelCell.Bottom - intTopMargin - intPrintHeight
                h2 = RichTextPainter.GetLastLineSpacing

                If rDif >= h2 Then
                    BeginHeight = intTopMargin + intPrintHeight - rSelCell.Top
                    RestHeight = rSelCell.Bottom - intTopMargin - intPrintHeight
                Else
                    BeginHeight = 0
                    RestHeight = 0
                End If
            End If
        End If

        ' Drawing happens for every row type with text; RtfDraw receives the page bottom as its
        ' limit and returns where it stopped, which becomes LastCharacter.
        If Not strRTF = "" Then
            With RichTextPainter
                .Rtf = strRTF

                LastCharacter = .RtfDraw(rSelCell, graphics, intTopMargin + intPrintHeight, FirstCharacter)

                ' When all text fitted, LastCharacter is set to the text length, marking the text
                ' as finished.
                If .AllTextPainted = True Then LastCharacter = .TextLength
            End With
        End If
    End Sub

    ''' <summary>
    ''' Applies the computed height of one row to the grid row at the same index; a height of 0
    ''' falls back to the new-cell height.
    ''' </summary>
    Private Sub SetRowHeight(ByVal RowIndex As Integer)
        Dim DataGridRow As DataGridViewRow
        Dim GridRow As GridRow
        Dim h As Integer
        DataGridRow = DataGridView.Rows(RowIndex)
        GridRow = DataGridView.Grid.Item(RowIndex)

        h = GetRowHeight(RowIndex)

        If h > 0 Then
            DataGridRow.Height = h
        Else
            DataGridRow.Height = NewCellHeight()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes every row height from the current settings and text; Grid items must line up by
    ''' index with DataGridView.Rows.
    ''' </summary>
    Public Sub ResetRowHeights()
        Dim row As DataGridViewRow

        For Each row In DataGridView.Rows
            SetRowHeight(row.Index)
        Next
    End Sub

    ''' <summary>
    ''' Computes a row's height: repeat rows measure their Struct text across the table width, other
    ''' rows take the tallest of the indicator or resource groups and the assumption, and the two
    ''' bottom-row rules below can replace the result.
    ''' </summary>
    Private Function GetRowHeight(ByVal RowIndex As Integer) As Integer
        Dim boolIndColumn, boolVerColumn, boolAsmColumn, boolHideEmptyCells As Boolean
        Dim intMinHeight As Integer
        Dim intRowHeight As Integer
        Dim intAsmHeight As Integer
        Dim selGridRow As GridRow
        Dim rRow As Rectangle


        selGridRow = DataGridView.Grid.Item(RowIndex)

        boolIndColumn = My.Settings.setShowIndColumn
        boolVerColumn = My.Settings.setShowVerColumn
        boolAsmColumn = My.Settings.setShowAsmColumn
        boolHideEmptyCells = My.Settings.setHideEmptyCells

        If boolHideEmptyCells Then intMinHeight = 1

        ' Repeat rows span the table, so their text is measured at TotalWidth minus the cell
        ' padding, starting from the new-cell height.
        If selGridRow.RowType = GridRow.enuRowType.rowRepeatIndicator _
            Or selGridRow.RowType = GridRow.enuRowType.rowRepeatBudget Then

            rRow.Width = TotalWidth - DataGridView.DefaultCellStyle.Padding.Horizontal
            rRow.Height = NewCellHeight()

            intRowHeight = RichTextPainter.GetHeight(rRow, selGridRow.StructRTF, False)

        Else


            ' intRowHeight is still 0 here, so each helper returns 0 when none of its cases
            ' applies.
            If Not selGridRow.MeansBudget Then
                intRowHeight = CalculateRowHeight_HeightOfIndVer(intRowHeight, selGridRow)
            Else
                intRowHeight = CalculateRowHeight_HeightOfRscBud(intRowHeight, selGridRow)
            End If

            ' Assumption height counts only when the assumption column is shown and has text.
            If boolAsmColumn = True Then
                If Not selGridRow.AsmRTF Is Nothing _
                    And Not selGridRow.AsmRTF = "" Then
                    intAsmHeight = selGridRow.AsmHeight
                End If
            End If


            If intAsmHeight > intRowHeight Then intRowHeight = intAsmHeight

        End If


        ' These run for every row type and may override the height computed above when the row is
        ' the last under a merged Struct or Indicator.
        intRowHeight = CalculateRowHeight_BottomRowOfMergedStruct(intRowHeight, selGridRow)

        intRowHeight = CalculateRowHeight_BottomRowOfMergedIndRsc(intRowHeight, selGridRow)

        Return intRowHeight
    End Function

    ''' <summary>
    ''' Height of a non-budget row. With the verification column shown it starts from the
    ''' verification height; with only the indicator column it starts from the indicator height;
    ''' with neither, from the Struct height. A row without text in the deciding column keeps the
    ''' passed-in height.
    ''' </summary>
    Private Function CalculateRowHeight_HeightOfIndVer(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer
        Dim boolIndColumn, boolVerColumn, boolAsmColumn, boolHideEmptyCells As Boolean

        boolIndColumn = My.Settings.setShowIndColumn
        boolVerColumn = My.Settings.setShowVerColumn
        boolAsmColumn = My.Settings.setShowAsmColumn
        boolHideEmptyCells = My.Settings.setHideEmptyCells

        ' The verification setting is checked first, so with both columns shown the indicator case
        ' below is never reached.
        If boolVerColumn = True Then
            If Not selGridRow.VerRTF Is Nothing _
                And Not selGridRow.VerRTF = "" Then
                intRowHeight = selGridRow.VerHeight

                ' Only the last verification source of an indicator is stretched to cover what is
                ' left of a taller indicator above it.
                If selGridRow.VerificationSourceIndex = selGridRow.Indicator.VerificationSources.Count - 1 Then
                    If selGridRow.IndHeight > intRowHeight Then

                        If Not selGridRow.IndRTF = "" Then
                            intRowHeight = selGridRow.IndHeight
                        ElseIf selGridRow.IndMergedHeight(True) < selGridRow.IndHeight Then
                            ' Worked example: IndHeight 120, IndMergedHeight(True) 80 and
                            ' VerHeight 30 give 120 - 80 + 30 = 70.
                            intRowHeight = selGridRow.IndHeight - selGridRow.IndMergedHeight(True) + selGridRow.VerHeight
                        Else
                            intRowHeight = selGridRow.VerHeight
                        End If
                    End If
                End If
            End If
        ElseIf boolIndColumn = True Then
            ' With only the indicator column shown, a row with indicator text starts from
            ' IndHeight.
            If Not selGridRow.IndRTF Is Nothing _
                And Not selGridRow.IndRTF = "" Then
                intRowHeight = selGridRow.IndHeight

                ' With empty cells hidden, the last indicator of a Struct is stretched to the
                ' Struct's remaining height when the Struct is taller.
                If boolHideEmptyCells Then
                    If selGridRow.IndicatorIndex = selGridRow.Struct.Indicators.Count - 1 Then
                        If selGridRow.StructHeight > intRowHeight Then
                            Dim intHStructMerged As Integer

                            If Not selGridRow.StructRTF Is Nothing Then
                                intHStructMerged = selGridRow.StructHeight
                            ElseIf selGridRow(True) < selGridRow.StructHeight Then
                                ' Worked example: StructHeight 200 with selGridRow(True) 150
                                ' leaves 50, used only if it exceeds the current height.
                                intHStructMerged = selGridRow.StructHeight - selGridRow(True)
                            Else
                                intHStructMerged = selGridRow.IndHeight
                            End If

                            If intHStructMerged > intRowHeight Then intRowHeight = intHStructMerged
                        End If
                    End If
                End If
            End If
        Else
            ' With neither the verification nor the indicator column shown, only the Struct text
            ' decides the height.
            If Not selGridRow.StructRTF Is Nothing _
                And selGridRow.StructRTF <> "" Then
                intRowHeight = selGridRow.StructHeight
            End If
        End If
        Return intRowHeight
    End Function

    ''' <summary>
    ''' Height of a budget row, along the same lines as CalculateRowHeight_HeightOfIndVer but with
    ''' budget text in the verification group and resources in the indicator group.
    ''' </summary>
    Private Function CalculateRowHeight_HeightOfRscBud(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer
        Dim boolIndColumn, boolVerColumn, boolAsmColumn, boolHideEmptyCells As Boolean

        boolIndColumn = My.Settings.setShowIndColumn
        boolVerColumn = My.Settings.setShowVerColumn
        boolAsmColumn = My.Settings.setShowAsmColumn
        boolHideEmptyCells = My.Settings.setHideEmptyCells

        ' With the verification column shown, the height is the budget height raised to the
        ' resource height.
        If boolVerColumn Then
            If Not selGridRow.RscBudget Is Nothing _
                And Not selGridRow.RscBudget = "" Then
                intRowHeight = selGridRow.RscBudgetHeight

                If selGridRow.RscHeight > intRowHeight Then intRowHeight = selGridRow.RscHeight

                ' The last resource of a Struct is stretched over what is left of a taller Struct.
                If selGridRow.ResourceIndex = selGridRow.Struct.Resources.Count - 1 Then
                    If selGridRow.StructHeight > intRowHeight Then
                        Dim intHStructMerged As Integer

                        If Not selGridRow.StructRTF Is Nothing Then
                            intHStructMerged = selGridRow.StructHeight
                        ElseIf selGridRow(True) < selGridRow.StructHeight Then
                            ' Worked example: StructHeight 300, selGridRow(True) 180 and RscHeight
                            ' 50 give 300 - 180 + 50 = 170; the result replaces the current height
                            ' only when larger.
                            intHStructMerged = selGridRow.StructHeight - selGridRow(True) + selGridRow.RscHeight
                        Else
                            intHStructMerged = selGridRow.RscHeight
                        End If

                        If intHStructMerged > intRowHeight Then intRowHeight = intHStructMerged
                    End If
                End If

            End If
        ElseIf boolIndColumn Then
            ' With only the indicator column shown, the resource height counts, and the Struct
            ' stretch applies only when empty cells are hidden.
            If Not selGridRow.RscRTF Is Nothing _
                And Not selGridRow.RscRTF = "" Then
                intRowHeight = selGridRow.RscHeight


                If boolHideEmptyCells Then
                    If selGridRow.ResourceIndex = selGridRow.Struct.Resources.Count - 1 Then
                        If selGridRow.StructHeight > intRowHeight Then
                            Dim intHStructMerged As Integer

                            If Not selGridRow.StructRTF Is Nothing Then
                                intHStructMerged = selGridRow.StructHeight
                            ElseIf selGridRow(True) < selGridRow.StructHeight Then
                                ' This case omits RscHeight, unlike the same case in the
                                ' verification branch above.
                                intHStructMerged = selGridRow.StructHeight - selGridRow(True)
                            Else
                                intHStructMerged = selGridRow.RscHeight
                            End If

                            If intHStructMerged > intRowHeight Then intRowHeight = intHStructMerged
                        End If
                    End If
                End If
            End If
        Else
            ' With neither column shown, the Struct text decides the height.
            If Not selGridRow.StructRTF Is Nothing _
                And selGridRow.StructRTF <> "" Then
                intRowHeight = selGridRow.StructHeight
            End If
        End If

        Return intRowHeight
    End Function

    ''' <summary>
    ''' For the row one past the last indicator or resource of a Struct that has no assumptions, or
    ''' one past the last assumption of a Struct that has no indicators or resources, the height
    ''' becomes what remains of the Struct's height, but never less than the new-cell height.
    ''' </summary>
    Private Function CalculateRowHeight_BottomRowOfMergedStruct(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer
        If selGridRow.Struct Is Nothing Then Return intRowHeight

        If Not selGridRow.MeansBudget Then

            ' In VB And binds tighter than Or, so this reads as (index equals indicator count and
            ' no assumptions) or (assumption index equals assumption count and no indicators).
            If _
                selGridRow.IndicatorIndex = selGridRow.Struct.Indicators.Count _
                And selGridRow.Struct.Assumptions.Count = 0 _
            Or _
                selGridRow.AssumptionIndex = selGridRow.Struct.Assumptions.Count _
                And selGridRow.Struct.Indicators.Count = 0 Then

                ' When nothing of the Struct remains, the row keeps only the new-cell height.
                If selGridRow.StructHeight <= selGridRow(True) Then
                    intRowHeight = NewCellHeight()
                Else
                    ' Worked example: StructHeight 200 and selGridRow(True) 150 give 50; if the
                    ' new-cell height is 60, that larger value is used instead.
                    intRowHeight = selGridRow.StructHeight - selGridRow(True)
                    If intRowHeight < NewCellHeight() Then intRowHeight = NewCellHeight()
                End If
            End If
        Else
            If _
                selGridRow.ResourceIndex = selGridRow.Struct.Resources.Count _
                And selGridRow.Struct.Assumptions.Count = 0 _
            Or _
                selGridRow.AssumptionIndex = selGridRow.Struct.Assumptions.Count _
                And selGridRow.Struct.Resources.Count = 0 Then

                If selGridRow.StructHeight <= selGridRow(True) Then
                    intRowHeight = NewCellHeight()
                Else
                    intRowHeight = selGridRow.StructHeight - selGridRow(True)
                    If intRowHeight < NewCellHeight() Then intRowHeight = NewCellHeight()
                End If
            End If
        End If


        Return intRowHeight
    End Function

    ''' <summary>
    ''' For a non-budget row one past the last verification source of its Indicator and without an
    ''' Assumption, the height becomes what remains of the indicator, at least the new-cell height.
    ''' </summary>
    Private Function CalculateRowHeight_BottomRowOfMergedIndRsc(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer
        ' AndAlso skips the VerificationSources lookup when the Indicator is Nothing; the inner
        ' And still evaluates both sides.
        If _
            Not selGridRow.MeansBudget _
            AndAlso Not selGridRow.Indicator Is Nothing _
            AndAlso (selGridRow.VerificationSourceIndex = selGridRow.Indicator.VerificationSources.Count _
            And selGridRow.Assumption Is Nothing) Then

            ' When the indicator fits within its merged height nothing remains, so the row takes
            ' the new-cell height.
            If selGridRow.IndHeight <= selGridRow.IndMergedHeight Then
                intRowHeight = NewCellHeight()
            Else
                ' Worked example: IndHeight 150 and IndMergedHeight(True) 110 give 40, raised to
                ' the new-cell height when that is larger.
                intRowHeight = selGridRow.IndHeight - selGridRow.IndMergedHeight(True)
                If intRowHeight < NewCellHeight() Then intRowHeight = NewCellHeight()
            End If
        End If

        Return intRowHeight
    End Function

End Class
