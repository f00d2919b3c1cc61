Imports System.Xml.Serialization

''' <summary>
''' Fourth-level struct with its planning. The start is StartDate, or, when GuidReferenceMoment
''' names a key moment or another activity, Period units before or after that reference. Units are
''' indexes into KeyMoment.DurationUnitsList (0 = none, 1 days, 2 weeks, 3 months, 4 years) and
''' the direction an index into KeyMoment.DirectionValuesList (0 before, 1 after). The Exact* dates
''' are computed from these on every read.
''' </summary>
Public Class Activity
    Inherits Struct

    ''' <summary>
    ''' Read only by ExactStartDate, and only while GuidReferenceMoment is Guid.Empty; otherwise the
    ''' start comes from the reference.
    ''' </summary>
    Private datStartDate As Date
    ''' <summary>
    ''' Resolved through frmLogFrame.LogFrame.GetReferenceDateByGuid each time ExactStartDate is
    ''' read, so a moved reference moves this activity too.
    ''' </summary>
    Private objGuidReferenceMoment As Guid
    ''' <summary>
    ''' Period, PeriodUnit and PeriodDirection together give the offset from the reference date;
    ''' they are ignored while the reference is Guid.Empty.
    ''' </summary>
    Private intPeriod As Integer
    Private intPeriodUnit As Integer
    Private intPeriodDirection As Integer
    ''' <summary>
    ''' Each amount below is paired with a unit field holding an index into
    ''' KeyMoment.DurationUnitsList, and the two are passed together to KeyMoment.AddPeriod.
    ''' </summary>
    Private intDuration As Integer
    Private intDurationUnit As Integer
    Private intPreparation As Integer
    Private intPreparationUnit As Integer
    Private boolPreparationRepeat As Boolean
    Private intFollowUp As Integer
    Private intFollowUpUnit As Integer
    Private boolFollowUpRepeat As Boolean
    ''' <summary>
    ''' Repeat and RepeatUnit give the step between repetitions and RepeatTimes their number;
    ''' RepeatStartDates and RepeatEndDates read all three.
    ''' </summary>
    Private intRepeat As Integer
    Private intRepeatUnit As Integer
    Private intRepeatTimes As Integer
    Private intType As Integer
    Private strOrganisation As String
    Private strLocation As String

    'Constructors
    Sub New()
        ' Set in both constructors, so an activity made by either one carries the activity
        ' section.
        Section = Struct.SectionTypes.activity
    End Sub

    Sub New(ByVal RTF As String)
        Section = Struct.SectionTypes.activity
        ' MyClass is needed because the parameter has the same name: a plain RTF here would name
        ' the parameter, as Visual Basic names ignore case.
        MyClass.RTF = RTF
    End Sub

#Region "Planning"
    Public Property StartDate() As Date
        Get
            Return datStartDate
        End Get
        Set(ByVal value As Date)
            datStartDate = value
        End Set
    End Property

    ''' <summary>
    ''' Guid.Empty (the "- not selected -" entry of LogFrame.ReferenceMomentsList) means that
    ''' StartDate is used.
    ''' </summary>
    Public Property GuidReferenceMoment() As Guid
        Get
            Return objGuidReferenceMoment
        End Get
        Set(ByVal value As Guid)
            objGuidReferenceMoment = value
        End Set
    End Property

    Public Property Period() As Integer
        Get
            Return intPeriod
        End Get
        Set(ByVal value As Integer)
            intPeriod = value
        End Set
    End Property

    Public Property PeriodUnit() As Integer
        Get
            Return intPeriodUnit
        End Get
        Set(ByVal value As Integer)
            intPeriodUnit = value
        End Set
    End Property

    Public Property PeriodDirection() As Integer
        Get
            Return intPeriodDirection
        End Get
        Set(ByVal value As Integer)
            intPeriodDirection = value
        End Set
    End Property

    Public Property Duration() As Integer
        Get
            Return intDuration
        End Get
        Set(ByVal value As Integer)
            intDuration = value
        End Set
    End Property

    Public Property DurationUnit() As Integer
        Get
            Return intDurationUnit
        End Get
        Set(ByVal value As Integer)
            intDurationUnit = value
        End Set
    End Property

    Public Property Preparation() As Integer
        Get
            Return intPreparation
        End Get
        Set(ByVal value As Integer)
            intPreparation = value
        End Set
    End Property

    Public Property PreparationUnit() As Integer
        Get
            Return intPreparationUnit
        End Get
        Set(ByVal value As Integer)
            intPreparationUnit = value
        End Set
    End Property

    Public Property PreparationRepeat() As Boolean
        Get
            Return boolPreparationRepeat
        End Get
        Set(ByVal value As Boolean)
            boolPreparationRepeat = value
        End Set
    End Property

    Public Property FollowUp() As Integer
        Get
            Return intFollowUp
        End Get
        Set(ByVal value As Integer)
            intFollowUp = value
        End Set
    End Property

    Public Property FollowUpUnit() As Integer
        Get
            Return intFollowUpUnit
        End Get
        Set(ByVal value As Integer)
            intFollowUpUnit = value
        End Set
    End Property

    Public Property FollowUpRepeat() As Boolean
        Get
            Return boolFollowUpRepeat
        End Get
        Set(ByVal value As Boolean)
            boolFollowUpRepeat = value
        End Set
    End Property

    ''' <summary>
    ''' The activity comes back every Repeat RepeatUnits, RepeatTimes times after the first time.
    ''' </summary>
    Public Property Repeat() As Integer
        Get
            Return intRepeat
        End Get
        Set(ByVal value As Integer)
            intRepeat = value
        End Set
    End Property

    Public Property RepeatUnit() As Integer
        Get
            Return intRepeatUnit
        End Get
        Set(ByVal value As Integer)
            intRepeatUnit = value
        End Set
    End Property

    Public Property RepeatTimes() As Integer
        Get
            Return intRepeatTimes
        End Get
        Set(ByVal value As Integer)
            intRepeatTimes = value
        End Set
    End Property

    Public Property Type() As Integer
        Get
            Return intType
        End Get
        Set(ByVal value As Integer)
            intType = value
        End Set
    End Property

    ''' <summary>
    ''' Name of the organisation in charge (one of LogFrame.PartnerNames).
    ''' </summary>
    Public Property Organisation() As String
        Get
            Return strOrganisation
        End Get
        Set(ByVal value As String)
            strOrganisation = value
        End Set
    End Property

    Public Property Location() As String
        Get
            Return strLocation
        End Get
        Set(ByVal value As String)
            strLocation = value
        End Set
    End Property
#End Region

#Region "Exact dates"
    ''' <summary>
    ''' A reference that is an activity counts from its start when the period runs before it, and
    ''' from its end when it runs after it (LogFrame.GetReferenceDateByGuid).
    ''' </summary>
    Public ReadOnly Property ExactStartDate() As Date
        Get
            ' Without a reference, StartDate is returned as stored, so an unset start stays
            ' Date.MinValue.
            If GuidReferenceMoment = Guid.Empty Then Return StartDate

            ' Only direction 0 counts as before; 1 and any other index are treated as after.
            Dim boolBefore As Boolean = (PeriodDirection = 0)
            Dim datReference As Date = frmLogFrame.LogFrame.GetReferenceDateByGuid(GuidReferenceMoment, boolBefore)
            ' An unresolved reference comes back as Date.MinValue, which is passed on unshifted
            ' instead of having the period applied to it.
            If datReference = Date.MinValue Then Return Date.MinValue
            If boolBefore Then
                ' Example: reference 10 May, Period 3, PeriodUnit 2 (weeks), PeriodDirection 0
                ' gives 19 April; with PeriodDirection 1 the Else branch gives 31 May.
                Return KeyMoment.AddPeriod(datReference, -Period, PeriodUnit)
            Else
                Return KeyMoment.AddPeriod(datReference, Period, PeriodUnit)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads ExactStartDate again, so with a reference the log frame is queried on every read.
    ''' Example: start 1 March, Duration 10, DurationUnit 1 (days) gives 11 March.
    ''' </summary>
    Public ReadOnly Property ExactEndDate() As Date
        Get
            Return KeyMoment.AddPeriod(ExactStartDate, Duration, DurationUnit)
        End Get
    End Property

    ''' <summary>
    ''' Preparation is counted back from the start. Example: start 1 March, Preparation 2,
    ''' PreparationUnit 2 (weeks) gives 15 February.
    ''' </summary>
    Public ReadOnly Property ExactPreparationStartDate() As Date
        Get
            Return KeyMoment.AddPeriod(ExactStartDate, -Preparation, PreparationUnit)
        End Get
    End Property

    ''' <summary>
    ''' Follow-up is counted on from the end, not from the start, so it comes after the whole
    ''' duration.
    ''' </summary>
    Public ReadOnly Property ExactFollowUpEndDate() As Date
        Get
            Return KeyMoment.AddPeriod(ExactEndDate, FollowUp, FollowUpUnit)
        End Get
    End Property

    ''' <summary>
    ''' Start dates of the repetitions, the first one not included. For example, start 1 March,
    ''' Repeat 2 weeks, RepeatTimes 2 gives 15 March and 29 March.
    ''' </summary>
    <XmlIgnore()> Public ReadOnly Property RepeatStartDates() As List(Of Date)
        Get
            Dim lstDates As New List(Of Date)
            ' With RepeatTimes 0 or below the loop does not run and the list is empty.
            For i As Integer = 1 To RepeatTimes
                ' Each date is the first start plus i times the step, not the previous date plus
                ' one step, and ExactStartDate is re-read on every pass.
                lstDates.Add(KeyMoment.AddPeriod(ExactStartDate, i * Repeat, RepeatUnit))
            Next
            Return lstDates
        End Get
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this derived list, like RepeatStartDates, out of XML serialization; it is
    ''' rebuilt from the planning fields on each read.
    ''' </summary>
    <XmlIgnore()> Public ReadOnly Property RepeatEndDates() As List(Of Date)
        Get
            Dim lstDates As New List(Of Date)
            For i As Integer = 1 To RepeatTimes
                ' The same offsets as RepeatStartDates applied to the end, so the i-th item here
                ' ends the repetition that the i-th item there starts.
                lstDates.Add(KeyMoment.AddPeriod(ExactEndDate, i * Repeat, RepeatUnit))
            Next
            Return lstDates
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Typed access to the activities of a Structs list, plus lookups that search down into their
''' resources and budget items.
''' </summary>
Public Class Activities
    Inherits Structs

    Default Public ReadOnly Property Item(ByVal index As Integer) As Activity
        Get
            ' Out-of-range indexes return Nothing instead of throwing, so callers must check the
            ' result.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return List.Item(index)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Linear scan returning the first activity with this Guid, or Nothing.
    ''' </summary>
    Public Function GetActivityByGuid(ByVal objGuid As Guid) As Activity
        For Each objActivity As Activity In List
            If objActivity.Guid = objGuid Then Return objActivity
        Next
        Return Nothing
    End Function

    Public Function GetResourceByGuid(ByVal objGuid As Guid) As Resource
        Dim objResource As Resource
        ' Activities are searched in list order and the first resource found is returned; Nothing
        ' if no activity has it.
        For Each objActivity As Activity In List
            objResource = objActivity.Resources.GetResourceByGuid(objGuid)
            If Not objResource Is Nothing Then Return objResource
        Next
        Return Nothing
    End Function

    Public Function GetBudgetItemByGuid(ByVal objGuid As Guid) As BudgetItem
        Dim objBudgetItem As BudgetItem
        For Each objActivity As Activity In List
            ' Two levels deep: every resource of every activity is asked for the budget item until
            ' one returns it.
            For Each objResource As Resource In objActivity.Resources
                objBudgetItem = objResource.BudgetItems.GetBudgetItemByGuid(objGuid)
                If Not objBudgetItem Is Nothing Then Return objBudgetItem
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The locations of these activities, each once, empty ones left out.
    ''' </summary>
    Public ReadOnly Property LocationsList() As List(Of String)
        Get
            Dim lstLocations As New List(Of String)
            For Each objActivity As Activity In List
                ' A Nothing location compares equal to the empty string in Visual Basic, so it is
                ' skipped too; duplicates are matched case-sensitively, so spellings differing
                ' only in case are both kept, in order of first appearance.
                If objActivity.Location <> "" AndAlso Not lstLocations.Contains(objActivity.Location) Then
                    lstLocations.Add(objActivity.Location)
                End If
            Next
            Return lstLocations
        End Get
    End Property

End Class
