Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Allows to draw Rich Formatted text on a graphics area
''' </summary>
Public Class RichTextPainter
    Inherits RichTextBox

    ''' <summary>
    ''' Corner coordinates of the painting area
    ''' </summary>
    Private xValue As Integer
    ''' <summary>
    ''' Offset added to every character position; RtfDraw sets it from the cell rectangle and
    ''' RtfImage sets it to fixed values.
    ''' </summary>
    Private yValue As Integer

    ''' <summary>
    ''' Printing boolean indicates whether we are printing text
    ''' </summary>
    Private boolPrinting As Boolean

    ''' <summary>
    ''' A printing page can't hold all text to be printed, so text printing may be interrupted mid-sentence
    ''' Hence we store the index of the character where we ended printing (intPrintLimit) and the index of the first character to be printed on next page (FirstCharacter)
    ''' </summary>
    Private intPrintLimit As Integer
    ''' <summary>
    ''' FirstCharacter is where painting starts; LastCharacter is the last character drawn before
    ''' the page limit stopped painting.
    ''' </summary>
    Private FirstCharacter As Integer
    Private LastCharacter As Integer
    Private boolAllTextPainted As Boolean

    ''' <summary>
    ''' Nothing is read as an empty text, as the .NET Framework's RichTextBox does (Mono's throws).
    ''' Mono's reads the closing \par as one more, empty line, and writes it back as one more \par;
    ''' that line is dropped, as the .NET Framework's drops it.
    ''' </summary>
    Public Shadows Property Rtf() As String
        Get
            Return MyBase.Rtf
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = ""
            MyBase.Rtf = value
            DropMonoClosingLine(Me)
        End Set
    End Property

    ''' <summary>
    ''' Mono's RichTextBox fails to read the font at the very end of the text, where the .NET
    ''' Framework's gives the font there; the control's font stands in for it.
    ''' </summary>
    Public Shadows Property SelectionFont() As Font
        Get
            Try
                Return MyBase.SelectionFont
            Catch ex As NullReferenceException
                Return Me.Font
            End Try
        End Get
        Set(ByVal value As Font)
            MyBase.SelectionFont = value
        End Set
    End Property

    ''' <summary>
    ''' Mono's RichTextBox gives positions in its scrolled view, and selecting a character scrolls
    ''' it; the positions here are those of the unscrolled text, whose first character is at Y = 1,
    ''' as the .NET Framework's are.
    ''' </summary>
    Public Shadows Function GetPositionFromCharIndex(ByVal index As Integer) As Point
        Dim pt As Point = MyBase.GetPositionFromCharIndex(index)
        pt.Y -= MyBase.GetPositionFromCharIndex(0).Y - 1
        Return pt
    End Function

    ''' <summary>
    ''' Mono's RichTextBox keeps no marker colour per character: its SelectionBackColor is one value
    ''' for the whole control. Text there reads as unmarked, with the control's back colour, as the
    ''' .NET Framework's reads text without a marker.
    ''' </summary>
    Public Shadows Property SelectionBackColor() As Color
        Get
            If RunsOnMono Then Return Me.BackColor
            Return MyBase.SelectionBackColor
        End Get
        Set(ByVal value As Color)
            MyBase.SelectionBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Links to related DataGridView control
    ''' </summary>
    Private strDataGridViewName As String

    ''' <summary>
    ''' Boolean to indicate if cell contains a section
    ''' </summary>
    Private boolIsSection As Boolean

    ''' <summary>
    ''' Boolean to indicate if cell contains a repeated structure
    ''' </summary>
    Private boolIsRepeated As Boolean

    ''' <summary>
    ''' Boolean to indicate if cell has been selected by the user
    ''' </summary>
    Private boolIsSelected As Boolean

    ''' <summary>
    ''' Indicates all text assigned to labels has been painted onto the control
    ''' </summary>
    Public Property AllTextPainted() As Boolean
        Get
            Return boolAllTextPainted
        End Get
        Set(ByVal value As Boolean)
            boolAllTextPainted = value
        End Set
    End Property

    Public Property Printing() As Boolean
        Get
            Return boolPrinting
        End Get
        Set(ByVal value As Boolean)
            boolPrinting = value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return boolIsSelected
        End Get
        Set(ByVal value As Boolean)
            boolIsSelected = value

            If boolIsSelected Then
                ' BackColor also decides, in PaintText, which characters count as having their own
                ' marker color.
                Me.BackColor = SystemColors.Highlight
            Else
                Me.BackColor = Color.White
            End If
        End Set
    End Property

    Public Property IsSection() As Boolean
        Get
            Return boolIsSection
        End Get
        Set(ByVal value As Boolean)
            boolIsSection = value

        End Set
    End Property

    Public Property IsRepeated() As Boolean
        Get
            Return boolIsRepeated
        End Get
        Set(ByVal value As Boolean)
            boolIsRepeated = value
        End Set
    End Property

    Public Sub New()

        Me.ScrollBars = RichTextBoxScrollBars.None
        Me.Multiline = True
        Me.WordWrap = True
        ' Mono's RichTextBox lays out its text only once it has a handle (the .NET Framework's makes
        ' one when positions are asked for).
        If RunsOnMono Then Me.CreateHandle()

    End Sub

    ''' <summary>
    ''' Determines cell rectangle location on graphics area and paints Rich Text Format text on graphics area
    ''' </summary>
    ''' <param name="rCell">Graphic rectangle of the cell to paint text in</param>
    ''' <param name="graph">graphics area on which to draw the cell</param>
    Public Sub RtfDraw(ByVal rCell As Rectangle, ByVal graph As Graphics, Optional ByVal IsRepeatedStruct As Boolean = False, Optional ByVal IsSection As Boolean = False, Optional ByVal Printing As Boolean = False, Optional ByVal CellSelected As Boolean = False)

        'Set location coordinates
        Me.xValue = rCell.X - 1
        Me.yValue = rCell.Y + 1

        'Set size
        Me.Width = rCell.Width - 1
        Me.Height = rCell.Height

        Me.Printing = Printing
        Me.IsSection = IsSection
        Me.IsRepeated = IsRepeatedStruct
        Me.IsSelected = CellSelected

        'Paint the text
        PaintText(graph)

    End Sub

    ''' <summary>
    ''' Printing overload: paints from intFirstCharacter and returns LastCharacter. LastCharacter is
    ''' only updated when the page limit stops painting, so check AllTextPainted to tell whether all
    ''' text fit.
    ''' </summary>
    Public Function RtfDraw(ByVal rCell As Rectangle, ByVal graph As Graphics, ByVal PrintLimit As Integer, ByVal intFirstCharacter As Integer) As Integer

        'Set location coordinates
        Me.xValue = rCell.X - 1
        Me.yValue = rCell.Y + 1

        'Set size
        Me.Width = rCell.Width - 1
        Me.Height = rCell.Height

        Me.Printing = False
        Me.IsSection = False
        Me.IsRepeated = False
        Me.IsSelected = False

        ' The flags are cleared first so IsSelected resets BackColor to white, then printing is
        ' switched on.
        Me.Printing = True

        intPrintLimit = PrintLimit
        FirstCharacter = intFirstCharacter

        If FirstCharacter < 0 Then
            FirstCharacter = 0
        End If

        'Paint the text
        PaintText(graph)

        Return LastCharacter

    End Function

    ''' <summary>
    ''' Paints into a new bitmap as tall as GetHeight requires, which may exceed rCell.Height.
    ''' Painting starts at FirstCharacter as last set by the printing overload.
    ''' </summary>
    Public Function RtfImage(ByVal rCell As Rectangle, ByVal graph As Graphics) As Bitmap


        'Set location coordinates
        xValue = 0
        yValue = 2


        'Set size
        Me.Width = rCell.Width
        Me.Height = rCell.Height

        Dim intRequiredHeight As Integer = GetHeight(rCell)

        Dim drawing As Bitmap
        drawing = New Bitmap(rCell.Width, intRequiredHeight)
        Dim grafx As Graphics = Graphics.FromImage(drawing)


        'Paint the text
        PaintText(grafx)
        grafx.Dispose()

        Return drawing

    End Function


    ''' <summary>
    ''' Advanced drawing function to allow rich text format painting on a graphics area
    ''' </summary>
    ''' <param name="graph">Graphics to paint text on</param>
    Private Sub PaintText(ByVal graph As Graphics)

        Dim objFormatFontStyle As FontStyle = 0
        Dim pntFormatLocation As PointF
        Dim intCurrentLine, intLastLine As Integer
        Dim ptTopLeft As New Point(xValue, yValue)
        ' -1 matches no real line, so spacing is always computed for the first character.
        intLastLine = -1

        Dim intLineSpacing As Integer = 0

        graph.CompositingQuality = CompositingQuality.HighQuality
        graph.InterpolationMode = InterpolationMode.HighQualityBilinear
        graph.PixelOffsetMode = PixelOffsetMode.HighQuality
        graph.SmoothingMode = SmoothingMode.AntiAlias
        graph.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        graph.TextContrast = 0

        If IsRepeated = False Then

            'Paint background color not for sections or for repeated structures 
            If IsSelected And Not IsSection Then
                Dim brush = New SolidBrush(Me.BackColor)
                graph.FillRectangle(brush, New Rectangle(xValue, yValue, Me.Width, Me.Height))

            End If

            'Set format to use to align format (left, right, center,..)
            Dim objFormat As New StringFormat
            objFormat.Alignment = StringAlignment.Near
            objFormat.LineAlignment = StringAlignment.Near

            'Check each character starting from FirstCharacter and loop until the end of the text
            For intIndex As Integer = FirstCharacter To TextLength - 1

                'Get line number of current character index
                intCurrentLine = GetLineFromCharIndex(intIndex)

                'Account for vertical position of picture on graphics
                If Not intCurrentLine = intLastLine Then
                    ' Spacing is the tallest font height on the line, computed once per line
                    ' rather than per character.
                    intLineSpacing = GetLineSpacing(intIndex)
                End If

                ' Selecting one character makes the Selection properties describe it; this moves
                ' the control's own selection.
                Me.Select(intIndex, 1)

                Dim strText As String = Me.SelectedText

                Dim points As Single = SelectionFont.SizeInPoints
                Dim emSize As Single = SelectionFont.FontFamily.GetEmHeight(SelectionFont.Style)
                Dim ascent As Single = SelectionFont.FontFamily.GetCellAscent(SelectionFont.Style)
                Dim ascentPixel As Single = points / emSize * ascent
                ' Font ascent in points, converted to pixels with DpiY/72: 10pt, em height 2048,
                ' ascent 1854 gives 9.05pt, which is 12.07px at 96 dpi.
                Dim ascentPixel2 As Single = (graph.DpiY / 72) * ascentPixel

                'Get font attributes of current character (Style and color)
                objFormatFontStyle = SelectionFont.Style

                'Get coordinates of current character
                Dim pt As New Point(GetPositionFromCharIndex(intIndex))
                pntFormatLocation = pt

                pntFormatLocation += ptTopLeft

                If Not boolPrinting Then
                    pntFormatLocation.Y += intLineSpacing
                    ' Adding 0.5 and truncating rounds to the nearest pixel for positive values:
                    ' 12.07 becomes 12.
                    pntFormatLocation.Y -= CInt(Fix(ascentPixel2 + 0.5F))
                    pntFormatLocation.Y -= 4
                End If

                ' A positive offset (superscript) moves the glyph up by offset + 2; a negative one
                ' moves it down by the offset's size. Both move 1px right.
                If SelectionCharOffset > 0 Then
                    pntFormatLocation.Y -= SelectionCharOffset + 2
                    pntFormatLocation.X += 1
                ElseIf SelectionCharOffset < 0 Then
                    pntFormatLocation.Y -= SelectionCharOffset
                    pntFormatLocation.X += 1
                End If

                Dim objFormatBrush As SolidBrush
                If IsSelected = False Then
                    objFormatBrush = New SolidBrush(SelectionColor)
                Else
                    objFormatBrush = New SolidBrush(SystemColors.HighlightText)
                End If

                ' Marker color is painted only where a character's back color differs from the
                ' control's, and never in sections.
                If Not IsSection And Not SelectionBackColor = Me.BackColor Then
                    Dim ElBrush = New SolidBrush(SelectionBackColor)
                    Dim dW As Single = SelectionFont.SizeInPoints / 4
                    dW = 2
                    Dim ptTL As PointF = New PointF(pntFormatLocation.X + dW, pntFormatLocation.Y)
                    Dim tmpSize As SizeF = New SizeF(graph.MeasureString(strText, SelectionFont))
                    If strText <> " " Then tmpSize.Width = tmpSize.Width - dW

                    graph.FillRectangle(ElBrush, New RectangleF(ptTL, tmpSize))
                    ElBrush.Dispose()

                End If

                'Draw information (using Graphics class)
                If Not Printing Then
                    ' On screen every character is drawn, even below the cell rectangle.
                    graph.DrawString(strText, SelectionFont, objFormatBrush, pntFormatLocation)

                ElseIf intPrintLimit > 0 And pntFormatLocation.Y < intPrintLimit - intLineSpacing Then
                    graph.DrawString(strText, SelectionFont, objFormatBrush, pntFormatLocation)
                Else
                    ' The last character actually drawn; the next page should start after it.
                    LastCharacter = intIndex - 1
                    AllTextPainted = False
                    objFormatBrush.Dispose()
                    Exit Sub

                End If

                strText = ""
                objFormatFontStyle = FontStyle.Regular
                pntFormatLocation = Nothing
                intLastLine = intCurrentLine
                objFormatBrush.Dispose()
            Next

            AllTextPainted = True

        Else

            ' Repeated structures ignore the rich formatting: the whole text is drawn bold in the
            ' default UI font, in black, inside the cell, with no page limit.
            Dim ObjGridViewCellStyle As New DataGridViewCellStyle

            Dim objFormat As New StringFormat
            Dim objFormatBrush As New SolidBrush(Color.Black)
            Dim strText As String

            Dim rCell As New Rectangle(ptTopLeft.X, ptTopLeft.Y, Me.Width, Me.Height)

            Dim rFloat As RectangleF = rCell
            objFormat.Alignment = StringAlignment.Near
            objFormat.LineAlignment = StringAlignment.Near
            Dim fntUsed As New Font(My.Settings.setDefaultFontUI.Name, My.Settings.setDefaultFontUI.Size, FontStyle.Bold)
            graph.DrawString(Me.Text, fntUsed, objFormatBrush, rFloat, objFormat)
            fntUsed.Dispose()

            AllTextPainted = True

        End If

    End Sub

    'Returns the spacing between lines of text
    Public Function GetLineSpacing(ByVal CharacterIndex As Integer) As Single

        Me.Select(CharacterIndex, 1)
        Dim startingpoint As Integer, lastpoint As Integer, maximumfontsize As Single
        Dim linenumber As Integer

        linenumber = Me.GetLineFromCharIndex(CharacterIndex)
        ' Uses the selection made above to find the start of the character's line.
        startingpoint = Me.GetFirstCharIndexOfCurrentLine()
        lastpoint = Me.GetFirstCharIndexFromLine(linenumber + 1) - 1
        ' GetFirstCharIndexFromLine returns -1 past the last line, so the scan then runs to the
        ' end of the text.
        If lastpoint < 0 Then
            lastpoint = Me.TextLength
        End If
        For i As Integer = startingpoint To lastpoint
            Me.Select(i, 0)
            If maximumfontsize < Me.SelectionFont.GetHeight() Then
                maximumfontsize = Me.SelectionFont.GetHeight()
            End If
        Next
        Return maximumfontsize

    End Function
    'Returns the spacing between lines of text
    Function GetLastLineSpacing() As Single

        ' Same measure as GetLineSpacing, for the line holding the last character.
        Me.Select(Me.TextLength - 1, 1)
        Dim startingpoint As Integer, lastpoint As Integer, maximumfontsize As Single, linenumber As Integer
        linenumber = Me.GetLineFromCharIndex(Me.TextLength)
        startingpoint = Me.GetFirstCharIndexOfCurrentLine()
        lastpoint = Me.TextLength
        For i As Integer = startingpoint To lastpoint
            Me.Select(i, 0)
            If maximumfontsize < Me.SelectionFont.GetHeight() Then
                maximumfontsize = Me.SelectionFont.GetHeight()
            End If
        Next
        Return maximumfontsize

    End Function

    Public Function GetHeight(ByVal rCell As Rectangle, Optional ByVal strRtfText As String = "", Optional ByVal boolIsRepeated As Boolean = False) As Integer

        'Assign text if any
        If strRtfText <> "" Then
            ' An empty argument keeps and measures the current content.
            Me.Rtf = strRtfText
        End If

        'Paint in bold if Cell contains a repeated structure
        If boolIsRepeated Then
            Me.SelectAll()
            If Me.SelectionFont IsNot Nothing Then
                ' This makes the stored content itself bold, not just the measurement.
                Me.SelectionFont = New Font(Me.SelectionFont, FontStyle.Bold)
            End If
        End If

        'Set size of RichTextBox to measure
        Me.Width = rCell.Width
        ' Width must be set before positions are read because line wrapping depends on it.
        Me.Height = rCell.Height

        Dim MaxAddition As Single
        If Me.Text <> "" Then
            Dim TextLength As Integer = Me.TextLength
            Dim StartY As Integer = Me.GetPositionFromCharIndex(0).Y
            Dim EndY As Integer = Me.GetPositionFromCharIndex(TextLength).Y
            Dim IndexOfMaxAddition As Integer

            '----get the index of the last line and then look through the entire last line for the greatest font height----
            Me.Select(TextLength, 0)
            IndexOfMaxAddition = Me.GetFirstCharIndexOfCurrentLine()
            For index As Integer = IndexOfMaxAddition To TextLength
                Me.Select(index, 0)
                If Me.SelectionFont.GetHeight() > MaxAddition Then
                    MaxAddition = Me.SelectionFont.GetHeight()
                End If
            Next

            ' ----you can do this because the Graphics property for a blank control is always null. If it is changed, then this trick won't have the same results any more---
            Dim tmpGraphic As Graphics
            Dim tmpSize As SizeF

            tmpGraphic = Me.CreateGraphics()
            tmpSize = tmpGraphic.MeasureString(Me.SelectedText, Me.SelectionFont)
            tmpGraphic.Dispose()

            ' Distance from the first character to the end of text, plus the tallest font on the
            ' last line, plus 8: StartY 1, EndY 31 and a font height of 15.3 give 45 + 8 = 53.
            GetHeight = CType(EndY + MaxAddition - StartY, Integer)
            GetHeight += 8
        Else
            ' Empty cells get the standard new-cell height.
            GetHeight = modGrid.NewCellHeight
        End If

    End Function

    Public Function ChangeFont(ByVal strRtf As String) As String


        ' In VB a Nothing string equals "", so both empty and null input return Nothing.
        If strRtf <> Nothing Then

            Me.Rtf = strRtf

            Dim strFontName As String = frmLogFrame.TextFontFamily
            Dim fltFontsize As Single = frmLogFrame.TextFontSize
            Dim boolBold As Boolean = frmLogFrame.TextBold
            Dim boolItalic As Boolean = frmLogFrame.TextItalic
            Dim boolUnderline As Boolean = frmLogFrame.TextUnderline
            Dim boolStrikeout As Boolean = frmLogFrame.TextStrikeOut
            Dim FntStyle As FontStyle = FontStyle.Regular

            Me.SelectAll()

            If strFontName = "" Then
                strFontName = Me.SelectionFont.Name
            End If
            If fltFontsize > 0 Then
                If Not Me.SelectionCharOffset = 0 Then
                    ' Characters with a vertical offset (sub- or superscript) get 60% of the size,
                    ' e.g. 10pt becomes 6pt.
                    fltFontsize = fltFontsize * 0.6
                End If
            ElseIf Me.SelectionFont IsNot Nothing Then
                'No font size selected: use current font size
                fltFontsize = Me.SelectionFont.SizeInPoints
            Else
                fltFontsize = Me.Font.SizeInPoints
            End If

            If boolBold Then FntStyle = FontStyle.Bold
            ' Adding distinct flag values combines the styles, like Or.
            If boolItalic Then FntStyle = FntStyle + FontStyle.Italic
            If boolUnderline Then FntStyle = FntStyle + FontStyle.Underline
            If boolStrikeout Then FntStyle = FntStyle + FontStyle.Strikeout

            Try
                Me.SelectionFont = New Font(strFontName, fltFontsize, FntStyle, GraphicsUnit.Point)
            Catch ExceptionA As ArgumentException
                'Mono font, bold not supported?
                Try
                    ' First fallback keeps the existing style with the new name and size. If that
                    ' also fails, the user is told and the RTF is returned unchanged.
                    Me.SelectionFont = New Font(strFontName, fltFontsize, If(Me.SelectionFont IsNot Nothing, Me.SelectionFont.Style, Me.Font.Style), GraphicsUnit.Point)
                Catch ExceptionB As ArgumentException
                    MsgBox("This font does not support the style (bold, italic, underline or strikethrough) you requested." & vbLf & vbLf & "Please choose another font from the list.")

                    Return strRtf
                End Try

            End Try

            Return Me.Rtf


        Else
            Return Nothing
        End If

    End Function
    Public Function ChangeFontColor(ByVal strRtf As String, ByVal selColor As Color) As String

        If strRtf <> Nothing Then

            Me.Rtf = strRtf

            Me.SelectAll()

            Me.SelectionColor = selColor

            Return Me.Rtf

        Else
            Return Nothing

        End If
        
    End Function
    Public Function ChangeMarkerColor(ByVal strRtf As String, ByVal selColor As Color) As String


        If strRtf <> Nothing Then

            Me.Rtf = strRtf

            Me.SelectAll()

            Me.SelectionBackColor = selColor

            Return Me.Rtf

        Else
            Return Nothing

        End If

    End Function
    Public Function ChangeAlignment(ByVal strRtf As String, ByVal intAlignment As Integer) As String


        If strRtf <> Nothing Then

            Me.Rtf = strRtf

            Me.SelectAll()

            ' The integer is converted implicitly to HorizontalAlignment: 0 is Left, 1 Right, 2
            ' Center.
            Me.SelectionAlignment = intAlignment

            Return Me.Rtf

        Else
            Return Nothing

        End If

    End Function

End Class
