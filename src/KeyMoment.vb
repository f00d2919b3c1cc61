Imports System.Xml.Serialization

''' <summary>
''' A moment of the project (its beginning, its end, or a moment of an output). It is either
''' absolute (Date), or Relative: Period units (PeriodUnit, an index into DurationUnitsList)
''' before or after (PeriodDirection, an index into DirectionValuesList) the reference moment, a
''' key moment or an activity that the log frame finds by ReferenceMoment.
''' </summary>
Public Class KeyMoment

    Private datDate As Date
    Private strDescription As String
    Private intType As Integer
    Private boolRelative As Boolean
    Private intPeriod As Integer
    Private intPeriodUnit As Integer
    Private intPeriodDirection As Integer
    Private objReferenceMoment As Guid
    Private objGuid As Guid

    Public Enum KeyMomentType
        Other = 0
        ProjectBeginning = 1
        ProjectEnd = 2
    End Enum

    Public Sub New()
    End Sub

    Public Sub New(ByVal datDate As Date, ByVal strDescription As String, ByVal type As KeyMomentType)
        Me.Date = datDate
        Me.Description = strDescription
        Me.Type = type
    End Sub

#Region "Properties"
    Public Property [Date]() As Date
        Get
            Return datDate
        End Get
        Set(ByVal value As Date)
            datDate = value
        End Set
    End Property

    ''' <summary>
    ''' The exact date as DialogKeyMoment edits it: the same value as Date.
    ''' </summary>
    <XmlIgnore()> Public Property StartDate() As Date
        Get
            Return Me.Date
        End Get
        Set(ByVal value As Date)
            Me.Date = value
        End Set
    End Property

    ''' <summary>
    ''' The name under which DialogKeyMoment records a change of the date for undo.
    ''' </summary>
    <XmlIgnore()> Public Property KeyMoment() As Date
        Get
            Return Me.Date
        End Get
        Set(ByVal value As Date)
            Me.Date = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return strDescription
        End Get
        Set(ByVal value As String)
            strDescription = value
        End Set
    End Property

    ''' <summary>
    ''' A KeyMomentType value.
    ''' </summary>
    Public Property Type() As Integer
        Get
            Return intType
        End Get
        Set(ByVal value As Integer)
            intType = value
        End Set
    End Property

    Public Property Relative() As Boolean
        Get
            Return boolRelative
        End Get
        Set(ByVal value As Boolean)
            boolRelative = value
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

    ''' <summary>
    ''' An Id of LogFrame.ReferenceMomentsList; Guid.Empty is "- not selected -".
    ''' </summary>
    Public Property ReferenceMoment() As Guid
        Get
            Return objReferenceMoment
        End Get
        Set(ByVal value As Guid)
            objReferenceMoment = value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            If objGuid = Nothing Or objGuid = Guid.Empty Then objGuid = Guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

    ''' <summary>
    ''' Date of an absolute key moment. A relative one counts from the date that the current log
    ''' frame gives for its reference (for an activity: its start when the period runs before it,
    ''' its end when it runs after it). Without a reference that can be found the result is
    ''' Date.MinValue, which KeyMomentComparer sorts as "no date". For example, 2 weeks before a
    ''' reference on 15 March gives 1 March.
    ''' </summary>
    Public ReadOnly Property ExactDateKeyMoment() As Date
        Get
            If Not Relative Then Return Me.Date

            Dim boolBefore As Boolean = (PeriodDirection = 0)
            Dim datReference As Date = frmLogFrame.LogFrame.GetReferenceDateByGuid(ReferenceMoment, boolBefore)
            If datReference = Date.MinValue Then Return Date.MinValue
            If boolBefore Then
                Return AddPeriod(datReference, -Period, PeriodUnit)
            Else
                Return AddPeriod(datReference, Period, PeriodUnit)
            End If
        End Get
    End Property
#End Region

#Region "Lists"
    ''' <summary>
    ''' The blank entry at index 0 means no unit. The others sit one above the matching
    ''' LogFrame.DurationUnits values, as in LogFrame.DurationUnitsList.
    ''' </summary>
    Public Shared ReadOnly Property DurationUnitsList() As List(Of String)
        Get
            Return New List(Of String)(New String() {"", "days", "weeks", "months", "years"})
        End Get
    End Property

    Public Shared ReadOnly Property DirectionValuesList() As List(Of String)
        Get
            Return New List(Of String)(New String() {"before", "after"})
        End Get
    End Property

    ''' <summary>
    ''' Adds intPeriod units of intUnit (an index into DurationUnitsList) to datDate. Index 0 or
    ''' an unknown index leaves the date as it is.
    ''' </summary>
    Public Shared Function AddPeriod(ByVal datDate As Date, ByVal intPeriod As Integer, ByVal intUnit As Integer) As Date
        Select Case intUnit - 1
            Case LogFrame.DurationUnits.Days
                Return datDate.AddDays(intPeriod)
            Case LogFrame.DurationUnits.Weeks
                Return datDate.AddDays(intPeriod * 7)
            Case LogFrame.DurationUnits.Months
                Return datDate.AddMonths(intPeriod)
            Case LogFrame.DurationUnits.Years
                Return datDate.AddYears(intPeriod)
        End Select
        Return datDate
    End Function
#End Region

End Class
