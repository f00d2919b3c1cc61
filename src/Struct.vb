' Represents the items of a four-level hierarchy (goal, purpose, output, activity), each holding
' rich-text content, a lazily assigned Guid and child collections of indicators, assumptions and
' resources. Its row-count properties and offset functions turn those child counts into grid row
' counts, with My.Settings flags choosing which columns count and whether empty trailing rows are
' kept. Goal, Purpose and Output fix the Section value in their constructors, and their
' collections add index access that returns Nothing when out of range, plus linear searches by
' Guid.
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' Base item whose Section value decides whether RowCount and IsCleanStruct use indicators or
''' resources alongside assumptions.
''' </summary>
Public Class Struct

    'Child mebers
    Public Indicators As New Indicators
    Public Assumptions As New Assumptions
    Public Resources As New Resources

    'Private Properties
    Private intSection As Integer
    Private intParentIndex As Integer
    Private strTextValue As String
    Private strRtfValue As String

    Private objGuid As System.Guid

    'Cell image
    Private bmCellImage As Bitmap

    'Section enum 
    Enum SectionTypes
        goal = 1
        purpose = 2
        output = 3
        activity = 4
    End Enum

    'Constructors
    Sub New()
    End Sub

    Sub New(ByVal RTF As String)
        ' Stores the text as RTF; Text and SetText both convert through this one stored value.
        MyClass.RTF = RTF
    End Sub

    'Public properties
    Public Property Section() As Integer
        Get
            Return intSection
        End Get
        Set(ByVal Value As Integer)
            intSection = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property can change state: an unset value is replaced by a new Guid on first
    ''' read, so an item gets its identity the first time anything asks for it.
    ''' </summary>
    Public Property Guid() As Guid
        Get
            ' Nothing for a structure is its default value, which equals Guid.Empty, so both tests
            ' catch the same unset case.
            If objGuid = Nothing Or objGuid = Guid.Empty Then
                objGuid = Guid.NewGuid
            End If
            Return objGuid
        End Get
        Set(ByVal Value As Guid)
            objGuid = Value
        End Set
    End Property

    Public ReadOnly Property Text() As String
        Get
            ' A fresh painter is loaded with the stored RTF on each read, and its Text is
            ' returned, so each call repeats the conversion.
            Dim objRtp As New RichTextPainter
            objRtp.Rtf = MyClass.RTF
            Return objRtp.Text
        End Get
    End Property

    ''' <summary>
    ''' Replaces the stored RTF with whatever the painter produces for the plain text, so any
    ''' earlier formatting is discarded.
    ''' </summary>
    Public Sub SetText(ByVal strText As String)
        Dim objRtp As New RichTextPainter
        objRtp.Text = strText
        MyClass.RTF = objRtp.Rtf
        objRtp = Nothing
    End Sub


    Public Property RTF() As String
        Get
            Return strRtfValue
        End Get
        Set(ByVal Value As String)
            strRtfValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Excluded from XML serialization, so after a round trip through XmlSerializer the image is
    ''' empty until it is set again.
    ''' </summary>
    <XmlIgnore()> Public Property CellImage() As Bitmap
        Get
            Return bmCellImage
        End Get
        Set(ByVal Value As Bitmap)
            bmCellImage = Value
        End Set
    End Property

    'Number of rows inside the goal needed to contain all indicators and their verification sources
    Public ReadOnly Property RowCountIV() As Integer
        Get
            ' Counts stay zero for any column that is switched off, so a hidden indicator column
            ' makes this property return 1.
            Dim intIndCount As Integer
            Dim intVerCount As Integer
            Dim intRowCountIV As Integer

            If My.Settings.setShowIndColumn Then
                intIndCount = Indicators.Count
            End If
            If My.Settings.setShowVerColumn Then
                intVerCount = CountVerificationSources()
            End If

            If intIndCount > 0 Then
                ' Example: two indicators with 3 and 0 sources, both columns shown, empty cells
                ' kept: 2 + 3 + 1 extra row = 6.
                intRowCountIV = intIndCount + intVerCount
                If Not My.Settings.setHideEmptyCells Then intRowCountIV += 1
            End If

            ' Always at least one row, so an item with no indicators still takes one row.
            If intRowCountIV = 0 Then intRowCountIV = 1
            Return intRowCountIV
        End Get
    End Property

    'For a given indicator (index) in a struct, shows number of resulting rows due to verification sources. This value should be added to the indicator index to get the total offset in MyBase
    'Attention: VerificationSourceIndex has to be 0 if an indicator has no verification sources, otherwise 1
    Public Function CountIndicatorRowsFromStruct(ByVal IndicatorIndex As Integer, ByVal VerificationSourceIndex As Integer, ByVal AssumptionIndex As Integer) As Integer
        Dim X As Integer 'counter
        Dim intOffset As Integer 'offset, ergo return value
        Dim intOffsetVS As Integer 'offset of verification sources

        ' When empty cells are hidden, CountVerificationSources adds only sources beyond the first
        ' for each indicator, and the loops below use the same rule so totals and offsets agree.
        If My.Settings.setHideEmptyCells Then X = 1

        ' RowCountAsm can be 0 while RowCountIV is at least 1, so with no assumptions this branch
        ' is always taken.
        If RowCountIV >= RowCountAsm Then 'case: IV has more rows than Asm
            ' An index of -1 is treated as 0, so it adds nothing to the offset.
            If VerificationSourceIndex = -1 Then VerificationSourceIndex = 0
            ' An index of 0 or one past the end gives no indicator offset; only the source index
            ' below may still be added.
            If IndicatorIndex > 0 And IndicatorIndex <= Indicators.Count Then
                intOffset = IndicatorIndex
                If My.Settings.setShowVerColumn Then
                    ' Example, empty cells kept: preceding indicators with 2 and 1 sources and
                    ' IndicatorIndex 2 give 2 + 3 = 5, then VerificationSourceIndex 1 makes 6.
                    For X = 0 To IndicatorIndex - 1
                        If Not My.Settings.setHideEmptyCells Then
                            intOffsetVS += Indicators(X).VerificationSources.Count
                        ElseIf Indicators(X).VerificationSources().Count > 1 Then
                            intOffsetVS += Indicators(X).VerificationSources().Count - 1
                        End If
                    Next
                End If
                intOffset += intOffsetVS
            End If
            If My.Settings.setShowVerColumn Then intOffset += VerificationSourceIndex
        ElseIf My.Settings.setShowAsmColumn Then
            ' When assumptions need more rows than indicators, the row offset follows the
            ' assumption index instead, and it is 0 if the assumption column is hidden.
            intOffset = AssumptionIndex
        End If

        Return intOffset
    End Function

    'Same function for VerificationSourceIndex = 0
    Public Function CountIndicatorRowsFromStruct(ByVal IndicatorIndex As Integer) As Integer
        Dim X As Integer 'counter
        Dim intOffset As Integer 'offset, ergo return value
        Dim intOffsetVS As Integer 'offset of verification sources

        ' Same offset as the longer overload, but without the source index and without comparing
        ' against assumption rows.
        If IndicatorIndex > 0 And IndicatorIndex <= Indicators.Count Then
            intOffset = IndicatorIndex
            If My.Settings.setShowVerColumn Then
                For X = 0 To IndicatorIndex - 1
                    If Not My.Settings.setHideEmptyCells Then
                        intOffsetVS += Indicators(X).VerificationSources().Count
                    ElseIf Indicators(X).VerificationSources().Count > 1 Then
                        intOffsetVS += Indicators(X).VerificationSources().Count - 1
                    End If
                Next
            End If
            intOffset += intOffsetVS
        End If

        Return intOffset
    End Function


    'Same functions for resources and activities
    Public Function CountResourceRowsFromStruct(ByVal ResourceIndex As Integer, ByVal AssumptionIndex As Integer) As Integer
        Dim intOffset As Integer

        ' Each resource takes one row here; budget items do not change the offset.
        If RowCountRB >= RowCountAsm Then 'case: RB has more rows than Asm
            If ResourceIndex > 0 And ResourceIndex <= Resources.Count Then
                intOffset = ResourceIndex
            End If
        ElseIf My.Settings.setShowAsmColumn Then
            intOffset = AssumptionIndex
        End If

        Return intOffset
    End Function

    Public Function CountResourceRowsFromStruct(ByVal ResourceIndex As Integer) As Integer
        Dim intOffset As Integer

        ' Returns the resource index itself when it is in range, otherwise 0.
        If ResourceIndex > 0 And ResourceIndex <= Resources.Count Then
            intOffset = ResourceIndex
        End If

        Return intOffset
    End Function

    ''' <summary>
    ''' Resource rows for means-budget mode, computed like RowCountIV without sources: 3 resources
    ''' with empty cells kept give 4 rows, and the minimum is 1.
    ''' </summary>
    Public ReadOnly Property RowCountRB() As Integer
        Get
            Dim intResCount As Integer
            Dim intRowCountRB As Integer

            ' Resources are counted only when the indicator column is shown, because in
            ' means-budget mode they occupy that column.
            If My.Settings.setShowIndColumn Then
                intResCount = Resources.Count
            End If

            If intResCount > 0 Then
                intRowCountRB = intResCount
                If Not My.Settings.setHideEmptyCells Then intRowCountRB += 1
            End If
            If intRowCountRB = 0 Then intRowCountRB = 1
            Return intRowCountRB
        End Get
    End Property

    'Number of rows inside the goal needed to contain all assumptions
    Public ReadOnly Property RowCountAsm() As Integer
        Get
            Dim intRowCountAsm As Integer

            ' Unlike the other row counts there is no minimum, so an item without assumptions
            ' gives 0.
            If Assumptions.Count > 0 Then
                intRowCountAsm = Assumptions.Count
                If Not My.Settings.setHideEmptyCells Then intRowCountAsm += 1
            End If
            ' Example: 2 assumptions with empty cells kept give 3 rows.
            Return intRowCountAsm
        End Get
    End Property

    'Returns the total number of rows needed in this cell
    Public ReadOnly Property RowCount() As Integer
        Get
            Dim intRowCountIV As Integer
            Dim intRowCountAsm As Integer
            Dim intRowCount As Integer

            ' The row count is the larger of the assumption rows and the indicator or resource
            ' rows; when both columns are hidden the result is 0.
            If My.Settings.setShowAsmColumn Then
                intRowCountAsm = RowCountAsm()
            End If

            ' Only activity items with the means-budget setting on use resource rows instead of
            ' indicator rows.
            If Not MeansBudget() Then
                If My.Settings.setShowIndColumn Then
                    intRowCountIV = RowCountIV
                End If
            Else 'we are in the activities / means-budget section
                If My.Settings.setShowIndColumn Then
                    intRowCountIV = RowCountRB
                End If
            End If

            If intRowCountIV >= intRowCountAsm Then
                intRowCount = intRowCountIV
            Else
                intRowCount = intRowCountAsm
            End If

            Return intRowCount
        End Get
    End Property

    'Returns the total number of verification sources in this struct
    Public ReadOnly Property CountVerificationSources() As Integer
        Get
            Dim intVerCount As Integer
            Dim intIndCount As Integer = Indicators.Count
            Dim objIndicator As Indicator
            If intIndCount > 0 Then
                For Each objIndicator In Indicators
                    ' Example with empty cells hidden: indicators with 3, 1 and 0 sources add 2 +
                    ' 0 + 0 = 2.
                    If Not My.Settings.setHideEmptyCells Then
                        intVerCount += objIndicator.VerificationSources().Count
                    ElseIf objIndicator.VerificationSources().Count > 1 Then
                        intVerCount += objIndicator.VerificationSources().Count - 1
                    End If
                Next
            End If
            Return intVerCount
        End Get
    End Property

    'Returns the total number of budget items in this struct
    Public ReadOnly Property CountBudgetItems() As Integer
        Get
            Dim intBudgets As Integer
            Dim intResCount As Integer = Resources.Count
            Dim objResource As Resource
            ' Sums budget items over all resources; an item without resources gives 0.
            If intResCount > 0 Then
                For Each objResource In Resources
                    intBudgets += objResource.BudgetItems.Count
                Next
            End If
            Return intBudgets
        End Get
    End Property

    'Means budget has to be shown?
    Public ReadOnly Property MeansBudget() As Boolean
        Get
            ' True only for activity items while the means-budget setting is on.
            If Section = SectionTypes.activity And My.Settings.setShowMeansBudget Then Return True
            Return False
        End Get
    End Property

    'Returns true provided this is a completely empty struct
    Public ReadOnly Property IsCleanStruct() As Boolean
        Get
            ' The rich text is not checked, so an item with text but no indicators, resources or
            ' assumptions still counts as empty.
            If Not MeansBudget() Then
                If Indicators.Count = 0 And Assumptions.Count = 0 Then Return True
            Else
                If Resources.Count = 0 And Assumptions.Count = 0 Then Return True
            End If
            Return False
        End Get
    End Property

End Class

''' <summary>
''' A goal item; the constructors only set Section, and the Guid is still assigned on first read.
''' </summary>
Public Class Goal
    Inherits Struct

    'Constructors
    Sub New()
        Section = Struct.SectionTypes.goal
    End Sub

    Sub New(ByVal RTF As String)
        Section = Struct.SectionTypes.goal
        MyClass.RTF = RTF
    End Sub
End Class

''' <summary>
''' Typed access over the list held by the Structs base class.
''' </summary>
Public Class Goals
    Inherits Structs

    Default Public ReadOnly Property Item(ByVal index As Integer) As Goal
        Get
            ' An out-of-range index returns Nothing rather than throwing, so callers must check
            ' the result.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return List.Item(index)
            End If
        End Get
    End Property


    Public Function GetGoalByGuid(ByVal objGuid As Guid) As Goal
        Dim objGoal As Goal

        'From the structure, purpose or output in question go through its children
        For Each objGoal In List
            ' Linear scan that returns the first match; reading Guid gives any unset item a new
            ' value, so a search for Guid.Empty never matches.
            If objGoal.Guid = objGuid Then Return objGoal
        Next

        Return Nothing
    End Function


End Class

''' <summary>
''' A purpose item that also owns its outputs and target groups, so searches below the purpose level
''' go through these collections.
''' </summary>
Public Class Purpose
    Inherits Struct

    'Extra properties
    Public Outputs As New Outputs
    Public TargetGroups As New TargetGroups


    'Constructors
    Sub New()
        Section = Struct.SectionTypes.purpose
    End Sub

    Sub New(ByVal RTF As String)
        Section = Struct.SectionTypes.purpose
        MyClass.RTF = RTF
    End Sub

End Class
Public Class Purposes
    Inherits Structs

    Default Public ReadOnly Property Item(ByVal index As Integer) As Purpose
        Get
            ' Same bounds rule as Goals: Nothing for any index outside 0 to Count - 1.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return List.Item(index)
            End If
        End Get
    End Property

    'Search for purpose with given GUID
    Public Function GetPurposeByGuid(ByVal objGuid As Guid) As Purpose
        Dim objPurpose As Purpose

        'From the structure, purpose or output in question go through its children
        For Each objPurpose In List
            ' Returns the first purpose whose Guid matches, or Nothing once the list is exhausted.
            If objPurpose.Guid = objGuid Then Return objPurpose
        Next

        Return Nothing
    End Function

    'Search for target group with given GUID
    Public Function GetTargetGroupByGuid(ByVal objGuid As Guid) As TargetGroup
        Dim objPurpose As Purpose
        Dim objTargetGroup As TargetGroup

        'From the struct, purpose or output in question go through its children
        For Each objPurpose In List
            ' Hands the search to each purpose's own target groups in list order, stopping at the
            ' first purpose that returns a match.
            objTargetGroup = objPurpose.TargetGroups.GetTargetGroupByGuid(objGuid)
            If Not objTargetGroup Is Nothing Then Return objTargetGroup
        Next

        Return Nothing
    End Function

End Class

''' <summary>
''' An output item that owns its activities and key moments.
''' </summary>
Public Class Output
    Inherits Struct

    'Extra child properties
    Public Activities As New Activities
    Public KeyMoments As New KeyMoments

    'Constructors
    Sub New()
        Section = Struct.SectionTypes.output
    End Sub

    Sub New(ByVal RTF As String)
        Section = Struct.SectionTypes.output
        MyClass.RTF = RTF
    End Sub
End Class

Public Class Outputs
    Inherits Structs

    Default Public ReadOnly Property Item(ByVal index As Integer) As Output
        Get
            ' Out-of-range indexes return Nothing, as in the other typed collections.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return List.Item(index)
            End If
        End Get
    End Property

    Public Function GetOutputByGuid(ByVal objGuid As Guid) As Output
        Dim objOutput As Output

        'From the structure, purpose or output in question go through its children
        For Each objOutput In List
            ' Returns the first output whose Guid matches, reading each output's Guid along the
            ' way.
            If objOutput.Guid = objGuid Then Return objOutput
        Next

        Return Nothing
    End Function

    Public Function GetKeyMomentByGuid(ByVal objGuid As Guid) As KeyMoment
        Dim objOutput As Output
        Dim objKeyMoment As KeyMoment

        'From the structure, purpose or output in question go through its children
        For Each objOutput In List
            ' Searches key moments output by output, in list order, and returns the first one
            ' found.
            objKeyMoment = objOutput.KeyMoments.GetKeyMomentByGuid(objGuid)
            If Not objKeyMoment Is Nothing Then Return objKeyMoment
        Next

        Return Nothing
    End Function

End Class
