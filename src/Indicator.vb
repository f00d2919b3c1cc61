''' <summary>
''' Models one indicator: rich-text wording, a response type code, and owned lists of verification
''' sources, responses and response classes, plus a CollectionBase list of indicators. The response
''' type sets the default unit pushed into the Responses list and picks which score totals apply.
''' ResetSumativeValues renumbers Likert scale points. Text and Targets turn stored RTF into plain
''' text through a RichTextPainter, and Targets joins the target fields of the responses. The
''' indicators list keeps a section number and answers bad indices with message boxes instead of
''' exceptions.
''' </summary>
Public Class Indicator

    Private classVerificationSources As New VerificationSources
    Private classResponses As New Responses
    Private classResponseClasses As New ResponseClasses
    Private strTextValue As String
    Private strRtfValue As String
    Private strParameterValue As String
    Private strTargetGroupName As String
    ''' <summary>
    ''' Starts as open ended (10), but both constructors overwrite it through ResponseType from the
    ''' default-type setting, so the unit side effect in the setter runs.
    ''' </summary>
    Private intReponseType As Integer = 10
    Private objGuid As Guid
    Private bmCellImage As Bitmap

    Public Sub New()
        ResponseType = My.Settings.setDefaultIndType
    End Sub
    Public Sub New(ByVal RTF As String)
        Me.RTF = RTF
        ResponseType = My.Settings.setDefaultIndType
    End Sub

#Region "Properties"
    Public Property VerificationSources() As VerificationSources
        Get
            Return classVerificationSources
        End Get
        Set(ByVal Value As VerificationSources)
            classVerificationSources = Value
        End Set
    End Property
    Public Property Responses() As Responses
        Get
            Return classResponses
        End Get
        Set(ByVal Value As Responses)
            classResponses = Value
        End Set
    End Property
    Public Property ResponseClasses() As ResponseClasses
        Get
            Return classResponseClasses
        End Get
        Set(ByVal Value As ResponseClasses)
            classResponseClasses = Value
        End Set
    End Property
    Public ReadOnly Property Text() As String
        Get
            ' Plain text is derived on every read by loading the RTF into a new RichTextPainter.
            ' Nothing is cached, so the result follows the current RTF.
            Dim selText As New RichTextPainter
            selText.Rtf = RTF
            Return selText.Text
        End Get
    End Property
    ''' <summary>
    ''' Works the reverse of Text: plain text is loaded into a new painter, and the RTF it produces
    ''' replaces the stored RTF, so earlier formatting is not kept.
    ''' </summary>
    Public Sub SetText(ByVal strText As String)
        Dim selText As New RichTextPainter
        selText.Text = strText
        RTF = selText.Rtf
        selText = Nothing
    End Sub
    Public Property RTF() As String
        Get
            Return strRtfValue
        End Get
        Set(ByVal Value As String)
            strRtfValue = Value
        End Set
    End Property
    Public Property Parameter() As String
        Get
            Return strParameterValue
        End Get
        Set(ByVal Value As String)
            strParameterValue = Value
        End Set
    End Property
    Public Property TargetGroupName() As String
        Get
            Return strTargetGroupName
        End Get
        Set(ByVal Value As String)
            strTargetGroupName = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds a display string of target fields. One response gives its field alone. Several are
    ''' joined with a semicolon and line break, each prefixed by the plain text of its Label1 when
    ''' set. A field of "..." means no bound was entered and is skipped. Example: a response
    ''' labelled Men with target "x &gt;10" and one labelled Women with "..." give "Men: x &gt;10".
    ''' </summary>
    Public ReadOnly Property Targets() As String
        Get
            Dim field As String = ""
            If Responses.Count = 1 Then
                field = Responses.Item(0).TargetField
                If field = "..." Then field = ""
            ElseIf Responses.Count > 1 Then
                ' One painter is reused to turn each Label1 RTF into plain text.
                Dim selRtf As New RichTextPainter
                For Each selResponse As Response In Responses
                    If selResponse.TargetField <> "..." Then
                        If field <> "" Then field &= ";" & vbCrLf
                        If selResponse.Label1 <> "" Then
                            selRtf.Rtf = selResponse.Label1
                            field &= selRtf.Text & ": "
                        End If
                        field &= selResponse.TargetField
                    End If
                Next
            End If
            Return field
        End Get
    End Property
    Public Property Guid() As Guid
        Get
            If objGuid = Nothing Or objGuid = Guid.Empty Then objGuid = guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property
    ''' <summary>
    ''' Left out of XML serialization, so the cached bitmap is not saved and stays Nothing on a
    ''' deserialized indicator until it is set again.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CellImage() As Bitmap
        Get
            Return bmCellImage
        End Get
        Set(ByVal Value As Bitmap)
            bmCellImage = Value
        End Set
    End Property
    ''' <summary>
    ''' One row per verification source, plus one spare row unless empty cells are hidden. An
    ''' indicator without sources still takes one row. Example: 3 sources give 4 rows, or 3 when
    ''' setHideEmptyCells is on, and 0 sources give 1.
    ''' </summary>
    ReadOnly Property RowCount() As Integer
        Get
            Dim S As Integer
            If Me.VerificationSources.Count > 0 Then
                S = Me.VerificationSources.Count
                If Not My.Settings.setHideEmptyCells Then S += 1
            End If
            If S = 0 Then S = 1
            Return S
        End Get
    End Property

    Public Function CountRowsFromIndicator(ByVal ParentStruct As Struct, ByVal VerificationSourceIndex As Integer, ByVal AssumptionIndex As Integer) As Integer
        'count nr of rows used by indicator
        If ParentStruct.RowCountIV > ParentStruct.RowCountAsm Then
            'iv range is used
        End If

    End Function
   
    Public Property ResponseType() As Integer
        Get
            Return intReponseType
        End Get
        Set(ByVal Value As Integer)
            intReponseType = Value
            ' The percentage type makes "%" the default unit of the Responses list, and any other
            ' type clears it. Only responses inserted afterwards get it, through
            ' Responses.OnInsertComplete, and only when their own Unit is empty.
            If Value = ResponseTypes.PercentageValue Then
                Me.Responses.DefaultUnit = "%"
            Else
                Me.Responses.DefaultUnit = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Numeric codes stored in ResponseType. MinimumScore, MaximumScore, ResetSumativeValues and
    ''' ListResponseTypes test the raw numbers, so these values must stay as they are.
    ''' </summary>
    Protected Friend Enum ResponseTypes As Integer
        OpenEnded = 10            'open ended question(s)
        YesNo = 20            'yes/no question(s)
        MultipleOptions = 21  'multiple options
        MultipleResponse = 22    'multiple response
        Ranking = 30    'ranking
        MaxDiff = 31      'best/worst scaling (Max Diff)
        SemanticDif = 32
        Scale = 33              'scale (Thurstone)
        SummativeScale = 34     'sumative scale (Likert)
        CumulativeScale = 35    'Cumulative scale (Guttman)
        Categories = 40         'meer keuzecategorieen
        AbsoluteValue = 50      'absolute value(s)
        PercentageValue = 51    'percentage(s)
    End Enum

    Public ReadOnly Property MinimumScore() As Integer
        Get
            Dim S As Integer
            ' Only semantic differential (32) and Likert (34) have a total: the sum of each
            ' response's lowest scale value. Other types return Nothing, which is 0 for an
            ' Integer. Example: two Likert items scored 1 to 5 give 2.
            Select Case ResponseType
                Case 32, 34
                    For Each response As Response In Responses
                        S += response.IntegerResponses.MinimumValue
                    Next
                    Return S
                Case Else : Return Nothing
            End Select
        End Get
    End Property

    Public ReadOnly Property MaximumScore() As Integer
        Get
            Dim S As Integer
            Select Case ResponseType
                ' The cumulative scale (35) also has a maximum, though not a minimum. Two Likert
                ' items scored 1 to 5 give 10, and an item with no scale points adds 0.
                Case 32, 34, 35
                    For Each response As Response In Responses
                        S += response.IntegerResponses.MaximumValue
                    Next
                    Return S
                Case Else : Return Nothing
            End Select
        End Get
    End Property
    Public ReadOnly Property ListResponseTypes() As List(Of IdValuePair)
        Get
            ' A new list is built on every read, so a caller can change it without affecting
            ' others.
            Dim L As New List(Of IdValuePair)
            L.Add(New IdValuePair(10, "Open ended question(s)"))
            L.Add(New IdValuePair(20, "Yes/no question(s)"))
            L.Add(New IdValuePair(21, "Multiple options"))
            L.Add(New IdValuePair(22, "Multiple choice"))
            L.Add(New IdValuePair(30, "Ranking"))
            L.Add(New IdValuePair(31, "Best/worst scaling (Max Diff)"))
            L.Add(New IdValuePair(32, "Semantic differential"))
            L.Add(New IdValuePair(33, "Scale (Thurstone)"))
            L.Add(New IdValuePair(34, "Sumative scale (Likert)"))
            L.Add(New IdValuePair(35, "Cumulative scale (Guttman)"))
            L.Add(New IdValuePair(50, "Value(s)"))
            L.Add(New IdValuePair(51, "Percentage(s)"))
            Return L
        End Get
    End Property
    Public Sub ResetSumativeValues()
        ' Renumbers each Likert item's scale points to consecutive values and keeps their
        ' direction: if the first point is not 1, the numbering runs down. Example: four points
        ' starting at 4 become 4,3,2,1, and points 1,3,5 become 1,2,3. Each response needs at
        ' least one point, since Item(0) returns Nothing on an empty list.
        If ResponseType = 34 Then
            For Each selResponse As Response In Responses
                Dim blnCountDown As Boolean = False
                If selResponse.IntegerResponses.Item(0).Target <> 1 Then blnCountDown = True
                For i As Integer = 0 To selResponse.IntegerResponses.Count - 1
                    If blnCountDown = False Then
                        selResponse.IntegerResponses.Item(i).Target = i + 1
                    Else
                        selResponse.IntegerResponses.Item(i).Target = selResponse.IntegerResponses.Count - i
                    End If
                Next
            Next
        End If
    End Sub
    Public ReadOnly Property IsCleanIndicator() As Boolean
        Get
            If Me.VerificationSources.Count = 0 Then
                Return True
            End If
        End Get
    End Property
#End Region

End Class

    ''' <summary>
    ''' A list of indicators tagged with a section number. Unlike the other lists here, its Insert
    ''' also checks the index.
    ''' </summary>
    Public Class Indicators
        Inherits CollectionBase

#Region "+---- properties and variables ----+"
        Private intSection As Integer
        Public Property Section() As Integer
            Get
                Return intSection
            End Get
            Set(ByVal Value As Integer)
                intSection = Value
            End Set
        End Property

#End Region

#Region "+---- New() ----+"
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal Section As Integer)
            Me.Section = Section
        End Sub
#End Region

#Region "+---- Add() ----+"
        Public Sub Add(ByVal indicator As Indicator)
            List.Add(indicator)
        End Sub
#End Region

#Region "+---- Insert() ----+"
        Public Sub Insert(ByVal index As Integer, ByVal indicator As Indicator)
            ' An index equal to Count appends. An index above Count or below zero shows a message
            ' and inserts nothing. With 2 items, index 2 appends and index 3 is refused.
            If index > Count Or index < 0 Then
                MessageBox.Show("Index of indicator is not valid, cannot be inserted!")
            ElseIf index = Count Then
                List.Add(indicator)
            Else
                List.Insert(index, indicator)
            End If
        End Sub
#End Region

#Region "+---- Remove() ----+"
        Public Sub Remove(ByVal index As Integer)
            If index > Count - 1 Or index < 0 Then
                MessageBox.Show("Index of indicator is not valid, cannot be removed!")
            Else
                List.RemoveAt(index)
            End If
        End Sub
        Public Sub Remove(ByVal indicator As Indicator)
            ' An indicator that is not in the list shows a message, and the list stays unchanged.
            If Not List.Contains(indicator) Then
                MessageBox.Show("Index of indicator is not valid, cannot be removed!")
            Else
                List.Remove(indicator)
            End If
        End Sub
#End Region

#Region "+---- Item() ----+"
        Default Public ReadOnly Property Item(ByVal index As Integer) As Indicator
            Get
                If index > Count - 1 Or index < 0 Then
                    Return Nothing
                Else
                    Return DirectCast(List.Item(index), Indicator)
                End If
            End Get
        End Property
#End Region

#Region "+---- IndexOf() ----+"
        Public Function IndexOf(ByVal indicator As Indicator) As Integer
            Return List.IndexOf(indicator)
        End Function
#End Region

#Region "+---- Contains() ----+"
        Public Function Contains(ByVal indicator As Indicator) As Boolean
            Return List.Contains(indicator)
        End Function
#End Region

#Region "+---- RemoveRange() ----+"
        Public Sub RemoveRange(ByVal index As Integer, ByVal count As Integer)
            ' Removes at the same index count times, because each removal shifts the later items
            ' down. Once index passes the end, the remaining passes do nothing. Example: with 5
            ' items, RemoveRange(3, 4) removes the items at 3 and 4 and then stops.
            For i As Integer = index To index + count - 1
                If index <= List.Count - 1 Then List.RemoveAt(index)
            Next
        End Sub
#End Region

#Region "+---- Get Indicator by Guid ----+"
        Public Function GetIndicatorByGuid(ByVal objGuid As Guid) As Indicator
            Dim selResponse As Indicator = Nothing
            ' Linear scan that returns the first indicator with this Guid, or Nothing.
            For Each _Response As Indicator In List
                If _Response.Guid = objGuid Then
                    selResponse = _Response
                    Exit For
                End If
            Next
            Return selResponse
        End Function
#End Region

    End Class
