Imports System.Drawing.Printing

''' <summary>
''' Prints the indicators of the chosen section as a two-column list. Each indicator opens with a
''' grey band holding its number and text, followed by the purpose and output it belongs to, its
''' target group and its responses with their range and target, as the setPrintIndShow* settings
''' that DialogPrintIndicators writes ask. A line that does not fit on the page starts the next one.
''' </summary>
Public Class PrintIndicators
    Inherits PrintDocument

    Friend WithEvents RichTextPainter As New RichTextPainter

    Dim intPaperWidth As Integer
    Dim intPaperHeight As Integer
    Dim intLeftMargin As Integer
    Dim intTopMargin As Integer
    Dim intLastRowY As Integer
    Dim intRowIndex As Integer
    Dim intPageNumber As Integer = 1

    Dim penBlack1 As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
    Dim fntNormal As New Font(My.Settings.setDefaultFont, FontStyle.Regular)
    Dim fntNormalBold As New Font(My.Settings.setDefaultFont, FontStyle.Bold)

    Dim objLogFrame As New LogFrame
    Dim objPrintList As New PrintIndicatorRows
    Dim intSection As Integer
    Dim strTargetGroupName As String = ""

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

    ''' <summary>
    ''' One of DialogPrintIndicators.PrintSections, whose combo index the dialog hands on.
    ''' </summary>
    Public Property PrintSection() As Integer
        Get
            Return intSection
        End Get
        Set(ByVal Value As Integer)
            intSection = Value
        End Set
    End Property

    ''' <summary>
    ''' An empty name prints the indicators of every target group; a name prints only the
    ''' indicators whose TargetGroupName equals it.
    ''' </summary>
    Public Property TargetGroupName() As String
        Get
            Return strTargetGroupName
        End Get
        Set(ByVal Value As String)
            strTargetGroupName = Value
        End Set
    End Property

    Public Property PrintList() As PrintIndicatorRows
        Get
            Return objPrintList
        End Get
        Set(ByVal Value As PrintIndicatorRows)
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
    ''' The label column takes a quarter of the print width, the text column the rest.
    ''' </summary>
    Private ReadOnly Property LeftLabelWidth() As Integer
        Get
            Return CType(Me.PrintWidth / 4, Integer)
        End Get
    End Property

    Private ReadOnly Property TextX() As Integer
        Get
            Return intLeftMargin + Me.LeftLabelWidth
        End Get
    End Property

    Private ReadOnly Property TextWidth() As Integer
        Get
            Return Me.PrintWidth - Me.LeftLabelWidth
        End Get
    End Property

    ''' <summary>
    ''' Builds the lines of every indicator of the chosen section, in the order of the log frame.
    ''' </summary>
    Public Sub CreateList()
        Dim boolAll As Boolean = (Me.PrintSection = DialogPrintIndicators.PrintSections.printall)

        Me.PrintList.Clear()

        If boolAll Or Me.PrintSection = DialogPrintIndicators.PrintSections.printgoals Then
            For Each objGoal As Goal In Me.LogFrame.Goals
                CreateList_Indicators(objGoal, Nothing, Nothing)
            Next
        End If

        For Each objPurpose As Purpose In Me.LogFrame.Purposes
            If boolAll Or Me.PrintSection = DialogPrintIndicators.PrintSections.printpurposes Then
                CreateList_Indicators(objPurpose, objPurpose, Nothing)
            End If
            For Each objOutput As Output In objPurpose.Outputs
                If boolAll Or Me.PrintSection = DialogPrintIndicators.PrintSections.printoutputs Then
                    CreateList_Indicators(objOutput, objPurpose, objOutput)
                End If
                If boolAll Or Me.PrintSection = DialogPrintIndicators.PrintSections.printactivities Then
                    For Each objActivity As Activity In objOutput.Activities
                        CreateList_Indicators(objActivity, objPurpose, objOutput)
                    Next
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Numbering follows the PMF: the third indicator of output "2.1" is "2.1.3". Goals and
    ''' activities always show the structure itself; purposes and outputs only when the settings
    ''' ask for them.
    ''' </summary>
    Private Sub CreateList_Indicators(ByVal selStruct As Struct, ByVal selPurpose As Purpose, ByVal selOutput As Output)
        Dim strSortNumber As String = Me.LogFrame.GetStructSortNumber(selStruct)
        Dim selIndicator As Indicator

        For i As Integer = 0 To selStruct.Indicators.Count - 1
            selIndicator = selStruct.Indicators(i)
            If Me.TargetGroupName <> "" And selIndicator.TargetGroupName <> Me.TargetGroupName Then Continue For

            Me.PrintList.Add(New PrintIndicatorRow("Indicator " & strSortNumber & "." & (i + 1).ToString, selIndicator.RTF, "", True))

            If selPurpose IsNot Nothing And My.Settings.setPrintIndShowPurpose Then
                Me.PrintList.Add(New PrintIndicatorRow(StructLabel(selPurpose), selPurpose.RTF, ""))
            End If
            If selOutput IsNot Nothing And My.Settings.setPrintIndShowOutput Then
                Me.PrintList.Add(New PrintIndicatorRow(StructLabel(selOutput), selOutput.RTF, ""))
            End If
            If TypeOf selStruct Is Goal Or TypeOf selStruct Is Activity Then
                Me.PrintList.Add(New PrintIndicatorRow(StructLabel(selStruct), selStruct.RTF, ""))
            End If
            If selIndicator.TargetGroupName <> "" Then
                Me.PrintList.Add(New PrintIndicatorRow("Target group", "", selIndicator.TargetGroupName))
            End If

            For j As Integer = 0 To selIndicator.Responses.Count - 1
                Dim selResponse As Response = selIndicator.Responses(j)

                If My.Settings.setPrintIndShowResponse Then
                    Me.PrintList.Add(New PrintIndicatorRow("Response " & (j + 1).ToString, selResponse.Label1, ""))
                End If
                If My.Settings.setPrintIndShowRange Then
                    Me.PrintList.Add(New PrintIndicatorRow("Range", "", selResponse.RangeField))
                End If
                If My.Settings.setPrintIndShowTarget Then
                    Me.PrintList.Add(New PrintIndicatorRow("Target", "", selResponse.TargetField))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The singular level name with the structure's number, for example "Output 2.1".
    ''' </summary>
    Private Function StructLabel(ByVal selStruct As Struct) As String
        Return Me.LogFrame.StructName(selStruct.Section - 1) & " " & Me.LogFrame.GetStructSortNumber(selStruct)
    End Function

    Protected Overrides Sub OnQueryPageSettings(ByVal e As QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
        PrintLogFrame.TurnLandscapePreviewPage(Me, e)
    End Sub

    ''' <summary>
    ''' Runs once per print job, so the same document can be previewed and then printed.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        MyBase.OnBeginPrint(e)

        intRowIndex = 0
        intLastRowY = 0
        intPageNumber = 1

        With DefaultPageSettings
            .Color = Me.LogFrame.PrintLogFrameColor
            .Landscape = Me.LogFrame.PrintLogFrameLandScape
            .Margins = Me.LogFrame.PrintLogFrameMargins
            .PaperSize = Me.LogFrame.PrintLogFramePaperSize

            ' In landscape the paper turns: its height becomes the width, and the left and top
            ' margins come from Margins.Top and Margins.Right.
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
        End With

        CreateList()
    End Sub

    ''' <summary>
    ''' Prints whole lines from the top of the page until the next one does not fit. A line taller
    ''' than an empty page is printed anyway and cut at the bottom of the print area.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim g As Graphics = e.Graphics
        Dim selRow As PrintIndicatorRow
        Dim intHeight As Integer

        PrintPageHeader(g)
        intLastRowY = 0

        While intRowIndex < Me.PrintList.Count
            selRow = Me.PrintList(intRowIndex)
            intHeight = GetRowHeight(selRow, g)

            If intLastRowY > 0 And intLastRowY + intHeight > Me.PrintHeight Then Exit While

            PrintRow(selRow, intHeight, g)
            intLastRowY += intHeight
            intRowIndex += 1
        End While

        e.HasMorePages = (intRowIndex < Me.PrintList.Count)

        PrintPageNumber(g)
    End Sub

    Private Function GetRowHeight(ByVal selRow As PrintIndicatorRow, ByVal graphics As Graphics) As Integer
        Dim intHeight As Integer
        Dim intTempHeight As Integer

        intHeight = CType(graphics.MeasureString(selRow.Label, fntNormalBold, Me.LeftLabelWidth - 4).Height + 4, Integer)

        If selRow.Rtf <> "" Then
            intTempHeight = Me.RichTextPainter.GetHeight(New Rectangle(0, 0, Me.TextWidth - 4, 1), selRow.Rtf, False)
        Else
            intTempHeight = CType(graphics.MeasureString(selRow.Text, fntNormal, Me.TextWidth - 4).Height + 4, Integer)
        End If
        If intTempHeight > intHeight Then intHeight = intTempHeight

        Return intHeight
    End Function

    ''' <summary>
    ''' Header lines are filled grey with a bold label. Both cells are boxed and cut at the bottom
    ''' of the print area.
    ''' </summary>
    Private Sub PrintRow(ByVal selRow As PrintIndicatorRow, ByVal intHeight As Integer, ByVal graphics As Graphics)
        Dim intY As Integer = intTopMargin + intLastRowY
        Dim rLabel As Rectangle
        Dim rText As Rectangle
        Dim fntLabel As Font = fntNormal

        If intLastRowY + intHeight > Me.PrintHeight Then intHeight = Me.PrintHeight - intLastRowY
        rLabel = New Rectangle(intLeftMargin, intY, Me.LeftLabelWidth, intHeight)
        rText = New Rectangle(Me.TextX, intY, Me.TextWidth, intHeight)

        If selRow.IsHeader Then
            graphics.FillRectangle(Brushes.LightGray, New Rectangle(intLeftMargin, intY, Me.PrintWidth, intHeight))
            fntLabel = fntNormalBold
        End If
        graphics.DrawRectangle(penBlack1, rLabel)
        graphics.DrawRectangle(penBlack1, rText)

        graphics.DrawString(selRow.Label, fntLabel, Brushes.Black, New Rectangle(rLabel.X + 2, intY + 2, rLabel.Width - 4, intHeight - 2))

        If selRow.Rtf <> "" Then
            Me.RichTextPainter.Rtf = selRow.Rtf
            Me.RichTextPainter.RtfDraw(rText, graphics, intTopMargin + Me.PrintHeight, 0)
        Else
            graphics.DrawString(selRow.Text, fntNormal, Brushes.Black, New Rectangle(rText.X + 2, intY + 2, rText.Width - 4, intHeight - 2))
        End If
    End Sub

    ''' <summary>
    ''' The project title in the band above the print area, as on the identification form.
    ''' </summary>
    Private Sub PrintPageHeader(ByVal graphics As Graphics)
        Dim sfHeader As New StringFormat
        Dim rHeader As New Rectangle(intLeftMargin, 50, Me.PrintWidth, intTopMargin - 50)

        sfHeader.Alignment = StringAlignment.Near
        sfHeader.LineAlignment = StringAlignment.Center
        graphics.DrawString(Me.LogFrame.ProjectTitle & " - indicators", fntNormalBold, Brushes.Black, rHeader, sfHeader)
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
