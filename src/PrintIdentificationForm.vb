' Prints a blank identification form for each target group on a PrintDocument, with a shaded name
' band followed by one labelled fill-in field per group property, shaped by the property's type.
' OnBeginPrint resets the paging cursor and copies the log frame's print settings into the default
' page settings. OnPrintPage then draws rows until the page is full or the current group ends.
' Three fields carry state between pages: the group index, the property index and the vertical
' offset. Each new group starts on a fresh page, and every page gets a header line and a centred
' page number.
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Public Class PrintIdentificationForm
    Inherits PrintDocument

    ''' <summary>
    ''' Paper size and margins after OnBeginPrint has applied orientation, in the printing system's
    ''' hundredths of an inch.
    ''' </summary>
    Private intPaperWidth As Integer
    Private intPaperHeight As Integer
    Private intLeftMargin As Integer
    Private intTopMargin As Integer
    Private intRightMargin As Integer
    Private intBottomMargin As Integer
    Private boolOffPage As Boolean
    ''' <summary>
    ''' Vertical offset of the next row, measured down from the top margin; reset to 0 at the start
    ''' of each page.
    ''' </summary>
    Private intLastRowY As Integer
    Private intX As Integer
    Private intY As Integer
    ''' <summary>
    ''' Position of the next property to print within the current target group. A value of 0 means
    ''' the group's name band has not yet been drawn.
    ''' </summary>
    Private intPropertyIndex As Integer
    ''' <summary>
    ''' Index of the target group being printed; it reaches TargetGroups.Count once every group is
    ''' done.
    ''' </summary>
    Private intTargetGroupIndex As Integer

    Private objTargetGroups As New TargetGroups
    Private penBlack1 As New Pen(Color.Black, 1)
    Private penBlack2 As New Pen(Color.Black, 2)
    Private rText As Rectangle
    Private rSpace As Rectangle
    Private fntNormal As New Font(My.Settings.setDefaultFont, FontStyle.Regular)
    Private fntNormalBold As New Font(My.Settings.setDefaultFont, FontStyle.Bold)

    Private intPageNumber As Integer = 1

    ''' <summary>
    ''' Width of the label column; every field starts at intLeftMargin plus this width, so with a
    ''' 100 margin the fields begin at x = 300.
    ''' </summary>
    Private intLeftLabelWidth As Integer = 200

#Region "Constructors"

    '''<summary>
    '''<para>Contructor for a new instance of the <c>PrintIdentificationForm</c> class.</para>
    '''</summary>
    Public Sub New()
        MyBase.new()
    End Sub

    '''<summary>
    '''<para>Contructor for a new instance of the <c>PrintIdentificationForm</c> class.</para>
    '''</summary>
    Public Sub New(ByVal targetgroup As TargetGroup)
        MyBase.new()
        ' Replaces the default empty collection so that only this one group is printed.
        Me.TargetGroups.Clear()
        Me.TargetGroups.Add(targetgroup)
    End Sub

    '''<summary>
    '''<para>Contructor for a new instance of the <c>PrintIdentificationForm</c> class.</para>
    '''</summary>
    Public Sub New(ByVal targetgroups As TargetGroups)
        MyBase.new()
        Me.TargetGroups = targetgroups
    End Sub

#End Region

#Region "Properties"

    '''<summary>
    '''<para>Returns/sets the targetgroups object which is to be printed.</para>
    '''</summary>
    Public Property TargetGroups() As TargetGroups
        Get
            Return objTargetGroups
        End Get
        Set(ByVal value As TargetGroups)
            objTargetGroups = value
        End Set
    End Property

    '''<summary>
    '''<para>Provides the printable area width.</para>
    '''</summary>
    Private ReadOnly Property PrintWidth() As Integer
        Get
            Dim Settings As PageSettings = DefaultPageSettings
            ' Uses the orientation-adjusted paper width but the left and right margins as stored
            ' in DefaultPageSettings. For example, 850 wide with margins of 100 gives 650.
            Return (intPaperWidth - Settings.Margins.Left - Settings.Margins.Right)
        End Get
    End Property

    '''<summary>
    '''<para>Provides the printable area height.</para>
    '''</summary>
    Private ReadOnly Property PrintHeight() As Integer
        Get
            Dim Settings As PageSettings = DefaultPageSettings
            Return (intPaperHeight - Settings.Margins.Top - Settings.Margins.Bottom)
        End Get
    End Property

    Private Property PageNumber() As Integer
        Get
            Return intPageNumber
        End Get
        Set(ByVal value As Integer)
            intPageNumber = value
        End Set
    End Property

    Private Property LeftLabelWidth() As Integer
        Get
            Return intLeftLabelWidth
        End Get
        Set(ByVal value As Integer)
            intLeftLabelWidth = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Must run before the first page, because OnPrintPage relies on the cursor fields being at
    ''' zero and on the paper fields it sets here.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        ' Settings refers to the document's DefaultPageSettings, so the assignments below change
        ' the document's own page settings.
        Dim Settings As PageSettings = DefaultPageSettings
        intPropertyIndex = 0
        intLastRowY = 0
        intTargetGroupIndex = 0
        intPageNumber = 1

        Settings.Color = frmLogFrame.LogFrame.PrintLogFrameColor
        Settings.Landscape = frmLogFrame.LogFrame.PrintLogFrameLandScape
        Settings.Margins = frmLogFrame.LogFrame.PrintLogFrameMargins
        Settings.PaperSize = frmLogFrame.LogFrame.PrintLogFramePaperSize

        If Not Settings.Landscape Then
            intPaperWidth = Settings.PaperSize.Width
            intPaperHeight = Settings.PaperSize.Height
            intLeftMargin = Settings.Margins.Left
            intTopMargin = Settings.Margins.Top
            intRightMargin = Settings.Margins.Right
            intBottomMargin = Settings.Margins.Bottom
        Else
            intPaperWidth = Settings.PaperSize.Height
            intPaperHeight = Settings.PaperSize.Width
            intLeftMargin = Settings.Margins.Top
            intTopMargin = Settings.Margins.Right
            intRightMargin = Settings.Margins.Bottom
            intBottomMargin = Settings.Margins.Left
        End If
        Settings = Nothing
    End Sub

    Protected Overrides Sub OnQueryPageSettings(ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
        ' Hands each page's settings to the log frame printing code so that previewed pages follow
        ' its landscape handling.
        PrintLogFrame.TurnLandscapePreviewPage(Me, e)
    End Sub

    Protected Overrides Sub OnEndPrint(ByVal e As PrintEventArgs)
        MyBase.OnEndPrint(e)

    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim w2 As Integer
        Dim h2 As Integer
        Dim x2 As Integer
        Dim oldX As Integer
        Dim y2 As Integer
        ' Dotted dark-grey pen used for the blank lines a reader writes on.
        Dim penBlack05 As New Pen(Color.DarkGray, 1)
        penBlack05.DashStyle = Drawing.Drawing2D.DashStyle.Dot

        Dim rText As Rectangle
        Dim pvalue As TargetGroupProperty

        ' With no target group to print, the page stays empty.
        If TargetGroups.Count = 0 Then Exit Sub
        Dim tg As TargetGroup = TargetGroups.Item(intTargetGroupIndex)

        ' The header goes on every page, including pages that continue a group part-way through.
        PrintPageHeader(e)

        ' Keeps adding rows while the next row still starts inside the printable height. The loop
        ' also ends early, through Exit Do, when the current group runs out of properties.
        Do Until intLastRowY >= PrintHeight
            ' The group name is drawn only when the group starts, so a group continued on a later
            ' page has no name band there.
            If intPropertyIndex = 0 Then
                intX = intLeftMargin
                intY = intTopMargin + intLastRowY
                ' Measuring with PrintWidth as the wrap width makes a long name give a taller band
                ' instead of being cut off.
                h2 = CInt(e.Graphics.MeasureString(tg.Name, Me.fntNormalBold, Me.PrintWidth).Height)
                rText = New Rectangle(intX, intY, Me.PrintWidth, h2)
                e.Graphics.FillRectangle(System.Drawing.Brushes.LightGray, rText)
                e.Graphics.DrawRectangle(Me.penBlack1, rText)
                e.Graphics.DrawString(tg.Name, Me.fntNormalBold, System.Drawing.Brushes.Black, rText)

                ' The 20 adds a gap between the name band and the first property.
                intLastRowY += h2 + 20
            End If

            If tg.TargetGroupProperties.Count > 0 Then
                pvalue = tg.TargetGroupProperties.Item(intPropertyIndex)

                intX = intLeftMargin
                intY = intTopMargin + intLastRowY

                Dim propertyname As String = pvalue.PropertyName & ":"
                ' The label wraps within the label column. Its measured height h2 then serves as
                ' the row height for the field drawn beside it.
                h2 = CInt(e.Graphics.MeasureString(propertyname, Me.fntNormalBold, Me.LeftLabelWidth).Height)
                rText = New Rectangle(intX, intY, Me.LeftLabelWidth, h2)
                e.Graphics.DrawString(propertyname, Me.fntNormalBold, System.Drawing.Brushes.Black, rText)

                Select Case pvalue.PropertyType

                    ' The date field is three dotted segments separated by slashes, 20, 20 and 40
                    ' units long. With a label edge at x2 = 300 and a slash width of 5, the
                    ' segments run 300–320 and 325–345, and the last one starts at 350.
                    Case Target.PropertyValueEnum.DateType
                        x2 = intLeftMargin + Me.LeftLabelWidth
                        oldX = x2 + 20
                        ' The lines sit at the bottom of the label row, so they look like
                        ' underlines.
                        y2 = intTopMargin + intLastRowY + h2
                        w2 = CInt(e.Graphics.MeasureString("/", Me.fntNormal).Width)
                        e.Graphics.DrawLine(penBlack05, x2, y2, oldX, y2)

                        intX = oldX
                        rText = New Rectangle(intX, intY, w2, h2)
                        e.Graphics.DrawString("/", Me.fntNormal, System.Drawing.Brushes.Black, rText)

                        x2 = intX + w2
                        oldX = x2 + 20
                        e.Graphics.DrawLine(penBlack05, x2, y2, oldX, y2)

                        intX = oldX
                        rText = New Rectangle(intX, intY, w2, h2)
                        e.Graphics.DrawString("/", Me.fntNormal, System.Drawing.Brushes.Black, rText)

                        x2 = intX + w2
                        oldX = x2 + 40
                        e.Graphics.DrawLine(penBlack05, x2, y2, oldX, y2)

                    ' Each list value gets its own row, with an empty square tick box as tall as
                    ' the row and the value text 6 units to its right.
                    Case Target.PropertyValueEnum.List
                        Dim value As String
                        For Each value In pvalue.PropertyValues
                            x2 = intLeftMargin + Me.LeftLabelWidth
                            y2 = intTopMargin + intLastRowY
                            w2 = h2
                            e.Graphics.DrawRectangle(Me.penBlack1, New Rectangle(x2, y2, w2, h2))

                            intX = x2 + w2 + 6
                            intY = intTopMargin + intLastRowY
                            w2 = Me.PrintWidth - intX
                            rText = New Rectangle(intX, intY, w2, h2)
                            e.Graphics.DrawString(value, Me.fntNormal, Brushes.Black, rText)

                            ' Moves down one row per value; the shared step below then adds one
                            ' more row plus spacing after the list.
                            intLastRowY += h2
                        Next

                    ' A number gets a 100-unit dotted line, followed by its unit text when a unit
                    ' is set.
                    Case Target.PropertyValueEnum.Number
                        x2 = intLeftMargin + Me.LeftLabelWidth
                        oldX = x2 + 100
                        y2 = intTopMargin + intLastRowY + h2
                        e.Graphics.DrawLine(penBlack05, x2, y2, oldX, y2)

                        If pvalue.Unit <> "" Then
                            intX = oldX
                            w2 = Me.PrintWidth - oldX
                            rText = New Rectangle(intX, intY, w2, h2)
                            e.Graphics.DrawString(pvalue.Unit, Me.fntNormal, System.Drawing.Brushes.Black, rText)
                        End If

                    Case Target.PropertyValueEnum.Text
                        x2 = intLeftMargin + Me.LeftLabelWidth
                        ' The text line runs from the end of the label column to the right edge of
                        ' the printable area.
                        oldX = intLeftMargin + Me.PrintWidth
                        y2 = intTopMargin + intLastRowY + h2
                        e.Graphics.DrawLine(penBlack05, x2, y2, oldX, y2)

                    ' Yes and No each get a tick box on their own row, in the same layout as list
                    ' values.
                    Case Target.PropertyValueEnum.YesNo
                        x2 = intLeftMargin + Me.LeftLabelWidth
                        y2 = intTopMargin + intLastRowY
                        w2 = h2
                        e.Graphics.DrawRectangle(Me.penBlack1, New Rectangle(x2, y2, w2, h2))

                        intX = x2 + w2 + 6
                        intY = intTopMargin + intLastRowY
                        w2 = Me.PrintWidth - intX
                        rText = New Rectangle(intX, intY, w2, h2)
                        e.Graphics.DrawString("Yes", Me.fntNormal, Brushes.Black, rText)
                        intLastRowY += h2

                        x2 = intLeftMargin + Me.LeftLabelWidth
                        y2 = intTopMargin + intLastRowY
                        w2 = h2
                        e.Graphics.DrawRectangle(Me.penBlack1, New Rectangle(x2, y2, w2, h2))

                        intX = x2 + w2 + 6
                        intY = intTopMargin + intLastRowY
                        w2 = Me.PrintWidth - intX
                        rText = New Rectangle(intX, intY, w2, h2)
                        e.Graphics.DrawString("No", Me.fntNormal, Brushes.Black, rText)
                        intLastRowY += h2

                End Select

                ' Every property type gets this label-height step plus 6 of spacing, after any
                ' rows its own case has already added.
                intLastRowY += h2 + 6

                intPropertyIndex += 1
                ' Finishing a group moves on to the next group and ends the page, so the next
                ' group begins on a new page.
                If intPropertyIndex >= tg.TargetGroupProperties.Count Then
                    intTargetGroupIndex += 1
                    intPropertyIndex = 0
                    Exit Do
                End If
            Else
                ' A group with no properties prints only its name band, and the form then moves to
                ' the next group.
                intTargetGroupIndex += 1
                intPropertyIndex = 0
                Exit Do
            End If

        Loop

        ' Groups still remain after the current index, whether the page filled or a group just
        ' ended, so another page is needed.
        If intTargetGroupIndex < Me.TargetGroups.Count - 1 Then
            'print next targetgroup
            intLastRowY = 0
            e.HasMorePages = True
        ElseIf intTargetGroupIndex = Me.TargetGroups.Count - 1 Then
            'check if all properties of last targetgroup are printed; at index 0 it is yet to start
            If intPropertyIndex = 0 Or intPropertyIndex < Me.TargetGroups.Item(intTargetGroupIndex).TargetGroupProperties.Count Then
                intLastRowY = 0
                e.HasMorePages = True
            End If
        Else
            'end of printout
            e.HasMorePages = False
        End If
        PrintPageNumber(e)

    End Sub

    Private Sub PrintPageHeader(ByVal e As PrintPageEventArgs)
        Dim headerStyle As New DataGridViewCellStyle()
        Dim headerTextFormat As New StringFormat()
        Dim caption As Brush = New SolidBrush(Color.Black)
        Dim print_text As String = frmLogFrame.LogFrame.ProjectTitle & " - identification form"
        ' The header box covers the band from 50 units below the paper top down to the top margin,
        ' and the text is vertically centred within it.
        Dim rectHeader As New Rectangle(intLeftMargin, 50, PrintWidth, intTopMargin - 50)

        'Print the headers 
        headerTextFormat.Alignment = StringAlignment.Near
        headerTextFormat.LineAlignment = StringAlignment.Center

        headerStyle.Font = Me.fntNormalBold

        e.Graphics.DrawString(print_text, Me.fntNormalBold, caption, rectHeader, headerTextFormat)

    End Sub

    Private Sub PrintPageNumber(ByVal e As PrintPageEventArgs)
        Dim headerStyle As New DataGridViewCellStyle()
        Dim headerFont As New Drawing.Font(My.Settings.setDefaultFont, FontStyle.Regular)
        Dim headerTextFormat As New StringFormat()
        Dim caption As Brush = New SolidBrush(Color.Black)
        Dim print_text As String = "- " & Me.PageNumber.ToString & " -"
        ' The box runs from the bottom of the printable area down to 50 units above the paper's
        ' bottom edge.
        Dim rectPageNumber As New Rectangle(intLeftMargin, intTopMargin + PrintHeight, PrintWidth, intPaperHeight - (intTopMargin + PrintHeight) - 50)

        ' The counter is advanced only after the text is built, so the first page shows "- 1 -".
        Me.PageNumber = Me.PageNumber + 1

        'Print the headers 
        headerTextFormat.Alignment = StringAlignment.Center
        headerTextFormat.LineAlignment = StringAlignment.Center

        headerStyle.Font = headerFont

        e.Graphics.DrawString(print_text, headerStyle.Font, caption, rectPageNumber, headerTextFormat)

    End Sub
#End Region

End Class
