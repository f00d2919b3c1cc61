Imports System.Drawing.Printing

''' <summary>
''' Prints one partner or all partners in the layout of the identification form: each partner
''' starts a new page with its full name in a grey band, followed by label and value lines for its
''' role, bank details, addresses, telephone numbers, e-mails, websites and contacts.
''' </summary>
Public Class PrintPartners
    Inherits PrintDocument

    ''' <summary>
    ''' Paper size and margins for the current job, set in OnBeginPrint; in landscape the paper's
    ''' height is stored as the width and the width as the height.
    ''' </summary>
    Private intPaperWidth As Integer
    Private intPaperHeight As Integer
    Private intLeftMargin As Integer
    Private intTopMargin As Integer
    ''' <summary>
    ''' Distance below the top margin where the next line goes on the current page; zero means
    ''' nothing has been drawn yet below the header.
    ''' </summary>
    Private intLastRowY As Integer
    ''' <summary>
    ''' Index of the next entry of lstLines to print; it carries over from one page to the next.
    ''' </summary>
    Private intLineIndex As Integer
    Private intPageNumber As Integer = 1
    ''' <summary>
    ''' Width of the label column; each value is drawn in the rest of the print width, PrintWidth
    ''' minus 200.
    ''' </summary>
    Private intLeftLabelWidth As Integer = 200

    ''' <summary>
    ''' Starts as an empty collection, so the parameterless constructor prints no partners unless
    ''' Partners is set or filled.
    ''' </summary>
    Private objPartners As New Organisations
    ''' <summary>
    ''' One entry per printed line: {label, value}. A label of Nothing marks the band that opens a
    ''' partner, with the partner's full name as its value.
    ''' </summary>
    Private lstLines As New List(Of String())
    Private penBlack1 As New Pen(Color.Black, 1)
    Private fntNormal As New Font(My.Settings.setDefaultFont, FontStyle.Regular)
    Private fntNormalBold As New Font(My.Settings.setDefaultFont, FontStyle.Bold)

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal partner As Organisation)
        MyBase.New()
        Me.Partners.Add(partner)
    End Sub

    Public Sub New(ByVal partners As Organisations)
        MyBase.New()
        ' Replaces the default empty collection with the one passed in.
        Me.Partners = partners
    End Sub

#End Region

#Region "Properties"

    Public Property Partners() As Organisations
        Get
            Return objPartners
        End Get
        Set(ByVal value As Organisations)
            objPartners = value
        End Set
    End Property

    Private ReadOnly Property PrintWidth() As Integer
        Get
            With DefaultPageSettings
                ' Depends on intPaperWidth, so it is only valid after OnBeginPrint. For example, a
                ' width of 827 with left and right margins of 50 gives 727.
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

#End Region

#Region "Methods"

    Private Sub CreateList()
        lstLines.Clear()

        For Each objPartner As Organisation In Me.Partners
            ' The band entry comes first for each partner, so OnPrintPage can start each partner
            ' on a new page.
            lstLines.Add(New String() {Nothing, objPartner.FullName})
            lstLines.Add(New String() {"Role", objPartner.RoleName})
            ' The bank account and Swift lines are left out when empty, but the role line is
            ' always added, even when it is empty.
            If objPartner.BankAccount <> "" Then lstLines.Add(New String() {"Bank account", objPartner.BankAccount})
            If objPartner.Swift <> "" Then lstLines.Add(New String() {"Swift", objPartner.Swift})
            CreateList_Means("", objPartner.Addresses, objPartner.TelephoneNumbers, objPartner.Emails, objPartner.WebSites)

            For Each objContact As Contact In objPartner.Contacts
                ' When the job title is empty, Trim removes the two trailing spaces, so the line
                ' shows the full name alone.
                lstLines.Add(New String() {"Contact", Trim(objContact.FullName & "  " & objContact.JobTitle)})
                ' The three-space indent is prefixed to each label, which sets the contact's own
                ' details apart from the partner's details.
                CreateList_Means("   ", objContact.Addresses, objContact.TelephoneNumbers, objContact.Emails, objContact.Websites)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The addresses, numbers, e-mails and websites of a partner or, indented, of a contact.
    ''' </summary>
    Private Sub CreateList_Means(ByVal strIndent As String, ByVal selAddresses As Addresses, ByVal selTelephoneNumbers As TelephoneNumbers, ByVal selEmails As Emails, ByVal selWebsites As Websites)
        For Each objAddress As Address In selAddresses
            lstLines.Add(New String() {strIndent & "Address", objAddress.FullAddress})
        Next
        For Each objNumber As TelephoneNumber In selTelephoneNumbers
            Dim strType As String = "Telephone"
            ' Type 0 and any value outside the TypesList bounds keep the label "Telephone"; for
            ' example, type 2 with four list entries uses TypesList(2).
            If objNumber.Type > 0 And objNumber.Type < TelephoneNumber.TypesList.Count Then strType = TelephoneNumber.TypesList(objNumber.Type)
            lstLines.Add(New String() {strIndent & strType, objNumber.Number})
        Next
        For Each objEmail As Email In selEmails
            lstLines.Add(New String() {strIndent & "E-mail", objEmail.EmailAddress})
        Next
        For Each objWebsite As Website In selWebsites
            lstLines.Add(New String() {strIndent & "Website", objWebsite.Url})
        Next
    End Sub

    Protected Overrides Sub OnQueryPageSettings(ByVal e As QueryPageSettingsEventArgs)
        MyBase.OnQueryPageSettings(e)
        PrintLogFrame.TurnLandscapePreviewPage(Me, e)
    End Sub

    ''' <summary>
    ''' Runs once per print job, so the same document can be previewed and then printed.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        MyBase.OnBeginPrint(e)

        ' Resetting these values lets a second run, such as printing after a preview, start again
        ' at the first line and at page 1.
        intLineIndex = 0
        intLastRowY = 0
        intPageNumber = 1

        With DefaultPageSettings
            ' The colour, orientation, margins and paper size are copied from the logframe's print
            ' settings at the start of every run.
            .Color = frmLogFrame.LogFrame.PrintLogFrameColor
            .Landscape = frmLogFrame.LogFrame.PrintLogFrameLandScape
            .Margins = frmLogFrame.LogFrame.PrintLogFrameMargins
            .PaperSize = frmLogFrame.LogFrame.PrintLogFramePaperSize

            If Not .Landscape Then
                intPaperWidth = .PaperSize.Width
                intPaperHeight = .PaperSize.Height
                intLeftMargin = .Margins.Left
                intTopMargin = .Margins.Top
            Else
                intPaperWidth = .PaperSize.Height
                intPaperHeight = .PaperSize.Width
                ' In landscape, the top margin is used as the left offset and the right margin as
                ' the top offset.
                intLeftMargin = .Margins.Top
                intTopMargin = .Margins.Right
            End If
        End With

        ' The list is rebuilt on every run, so any changes to the partners since the last run are
        ' printed.
        CreateList()
    End Sub

    ''' <summary>
    ''' Prints lines until the page is full or the next partner begins; that partner starts the
    ''' next page.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim strLine() As String
        Dim h2 As Integer
        Dim rText As Rectangle

        PrintPageHeader(e)
        ' Each page starts placing lines directly below the top margin again.
        intLastRowY = 0

        While intLineIndex < lstLines.Count
            strLine = lstLines(intLineIndex)

            If strLine(0) Is Nothing Then
                ' A band is only drawn on a page where nothing has been printed yet; otherwise the
                ' loop stops and the partner moves to the next page.
                If intLastRowY > 0 Then Exit While

                ' The name is wrapped to the print width, so a long name gives a taller band.
                h2 = CInt(e.Graphics.MeasureString(strLine(1), fntNormalBold, Me.PrintWidth).Height)
                rText = New Rectangle(intLeftMargin, intTopMargin, Me.PrintWidth, h2)
                e.Graphics.FillRectangle(Brushes.LightGray, rText)
                e.Graphics.DrawRectangle(penBlack1, rText)
                e.Graphics.DrawString(strLine(1), fntNormalBold, Brushes.Black, rText)

                ' Leaves 20 units of space between the band and the first line.
                intLastRowY += h2 + 20
            Else
                ' The line is as high as the taller of the wrapped label, which gets a colon
                ' added, and the wrapped value.
                h2 = CInt(Math.Max(e.Graphics.MeasureString(strLine(0) & ":", fntNormalBold, intLeftLabelWidth).Height, _
                                   e.Graphics.MeasureString(strLine(1), fntNormal, Me.PrintWidth - intLeftLabelWidth).Height))
                ' When the page is still empty, the line is printed even if it is taller than the
                ' print area. Otherwise, a line that high could never be placed on any page.
                If intLastRowY > 0 And intLastRowY + h2 > Me.PrintHeight Then Exit While

                rText = New Rectangle(intLeftMargin, intTopMargin + intLastRowY, intLeftLabelWidth, h2)
                e.Graphics.DrawString(strLine(0) & ":", fntNormalBold, Brushes.Black, rText)
                rText = New Rectangle(intLeftMargin + intLeftLabelWidth, intTopMargin + intLastRowY, Me.PrintWidth - intLeftLabelWidth, h2)
                e.Graphics.DrawString(strLine(1), fntNormal, Brushes.Black, rText)

                ' Six units of space separate consecutive lines.
                intLastRowY += h2 + 6
            End If

            intLineIndex += 1
        End While

        ' Any entries left over are printed on the next page, which continues from intLineIndex.
        e.HasMorePages = (intLineIndex < lstLines.Count)

        PrintPageNumber(e)
    End Sub

    Private Sub PrintPageHeader(ByVal e As PrintPageEventArgs)
        Dim sfHeader As New StringFormat
        ' The header band runs from 50 units below the paper top down to the top margin.
        Dim rHeader As New Rectangle(intLeftMargin, 50, Me.PrintWidth, intTopMargin - 50)

        ' The project title is placed at the left and centred vertically in the band above the
        ' print area.
        sfHeader.Alignment = StringAlignment.Near
        sfHeader.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString(frmLogFrame.LogFrame.ProjectTitle & " - partners", fntNormalBold, Brushes.Black, rHeader, sfHeader)
    End Sub

    Private Sub PrintPageNumber(ByVal e As PrintPageEventArgs)
        Dim sfPageNumber As New StringFormat
        ' The number sits between the bottom of the print area and 50 units above the bottom edge
        ' of the paper. For example, with a paper height of 1100 and margins of 100, intY is 1000
        ' and the box is 50 high.
        Dim intY As Integer = intTopMargin + Me.PrintHeight
        Dim rPageNumber As New Rectangle(intLeftMargin, intY, Me.PrintWidth, intPaperHeight - intY - 50)

        sfPageNumber.Alignment = StringAlignment.Center
        sfPageNumber.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString("- " & intPageNumber.ToString & " -", fntNormal, Brushes.Black, rPageNumber, sfPageNumber)

        ' Because the counter advances after drawing, the next page gets the next number.
        intPageNumber += 1
    End Sub

#End Region

End Class
