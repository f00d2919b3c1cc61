''' <summary>
''' One row of the log-frame grid (DataGridViewLF.Grid). It points at a Struct and at the indexes of
''' the indicator, verification source, resource and assumption shown in its cells; -1 means none.
''' An index equal to the count of its list marks the empty row where a new item is typed. A Struct
''' spans several consecutive rows, an indicator one row per verification source: only the first
''' row of such a merged cell gives its RTF and its sort number, the other rows give Nothing and "".
''' </summary>
Public Class GridRow

    ''' <summary>
    ''' rowRepeatIndicator is the repeated purpose row (shown with setRepeatPurposes) and
    ''' rowRepeatBudget the repeated output row (shown with setRepeatOutputs).
    ''' </summary>
    Public Enum enuRowType As Integer
        rowNormal = 0
        rowSection = 1
        rowRepeatIndicator = 2
        rowRepeatBudget = 3
    End Enum

    Private objStruct As Struct
    Private intSection As Integer
    Private intRowType As Integer
    Private intIndicatorIndex As Integer = -1
    Private intVerificationSourceIndex As Integer = -1
    Private intResourceIndex As Integer = -1
    Private intAssumptionIndex As Integer = -1
    ''' <summary>
    ''' The list that holds this row, set by GridRows when the row is added. A row that is not in a
    ''' list (the grid's edit copy) measures and numbers through the main form's grid.
    ''' </summary>
    Private objGridRows As GridRows

#Region "Constructors"
    Public Sub New()
    End Sub

    Public Sub New(ByVal Section As Integer)
        intSection = Section
    End Sub

    Public Sub New(ByVal Section As Integer, ByVal Struct As Struct)
        intSection = Section
        objStruct = Struct
    End Sub

    Public Sub New(ByVal Section As Integer, ByVal ResourceIndex As Integer, ByVal AssumptionIndex As Integer, ByVal Struct As Struct)
        intSection = Section
        intResourceIndex = ResourceIndex
        intAssumptionIndex = AssumptionIndex
        objStruct = Struct
    End Sub

    Public Sub New(ByVal Section As Integer, ByVal IndicatorIndex As Integer, ByVal VerificationSourceIndex As Integer, ByVal AssumptionIndex As Integer, ByVal Struct As Struct)
        intSection = Section
        intIndicatorIndex = IndicatorIndex
        intVerificationSourceIndex = VerificationSourceIndex
        intAssumptionIndex = AssumptionIndex
        objStruct = Struct
    End Sub

    Public Sub New(ByVal Section As Integer, ByVal IndicatorIndex As Integer, ByVal VerificationSourceIndex As Integer, ByVal ResourceIndex As Integer, ByVal AssumptionIndex As Integer, ByVal Struct As Struct)
        intSection = Section
        intIndicatorIndex = IndicatorIndex
        intVerificationSourceIndex = VerificationSourceIndex
        intResourceIndex = ResourceIndex
        intAssumptionIndex = AssumptionIndex
        objStruct = Struct
    End Sub
#End Region

#Region "Row and indexes"
    Public Property Struct() As Struct
        Get
            Return objStruct
        End Get
        Set(ByVal value As Struct)
            objStruct = value
        End Set
    End Property

    ''' <summary>
    ''' 1 to 4: goals, purposes, outputs, activities. Title and repeated rows carry the section they
    ''' stand in.
    ''' </summary>
    Public ReadOnly Property Section() As Integer
        Get
            Return intSection
        End Get
    End Property

    Public Property RowType() As Integer
        Get
            Return intRowType
        End Get
        Friend Set(ByVal value As Integer)
            intRowType = value
        End Set
    End Property

    ''' <summary>
    ''' Rows of the activities section show resources and budgets instead of indicators and
    ''' verification sources while setShowMeansBudget is on (as Struct.MeansBudget).
    ''' </summary>
    Public ReadOnly Property MeansBudget() As Boolean
        Get
            ' Section 4 is the activities section.
            Return intSection = 4 And My.Settings.setShowMeansBudget
        End Get
    End Property

    Public Property IndicatorIndex() As Integer
        Get
            Return intIndicatorIndex
        End Get
        Set(ByVal value As Integer)
            intIndicatorIndex = value
        End Set
    End Property

    Public Property VerificationSourceIndex() As Integer
        Get
            Return intVerificationSourceIndex
        End Get
        Set(ByVal value As Integer)
            intVerificationSourceIndex = value
        End Set
    End Property

    Public Property ResourceIndex() As Integer
        Get
            Return intResourceIndex
        End Get
        Set(ByVal value As Integer)
            intResourceIndex = value
        End Set
    End Property

    Public Property AssumptionIndex() As Integer
        Get
            Return intAssumptionIndex
        End Get
        Set(ByVal value As Integer)
            intAssumptionIndex = value
        End Set
    End Property

    Friend Property GridRows() As GridRows
        Get
            Return objGridRows
        End Get
        Set(ByVal value As GridRows)
            objGridRows = value
        End Set
    End Property

    ''' <summary>
    ''' The first row of a struct has no index above 0; every later row of it has one.
    ''' </summary>
    Private ReadOnly Property IsFirstRow() As Boolean
        Get
            Return intIndicatorIndex <= 0 And intVerificationSourceIndex <= 0 And intResourceIndex <= 0 And intAssumptionIndex <= 0
        End Get
    End Property

    Private ReadOnly Property Datagridview() As DataGridViewLF
        Get
            If objGridRows IsNot Nothing Then Return objGridRows.Datagridview
            Return frmLogFrame.dgLogFrame
        End Get
    End Property

    Private ReadOnly Property LogFrame() As LogFrame
        Get
            Return Datagridview.LogFrame
        End Get
    End Property
#End Region

#Region "Objects"
    ''' <summary>
    ''' The objects come from the indexes; the lists give Nothing for -1 or an index past the end.
    ''' </summary>
    Public ReadOnly Property Indicator() As Indicator
        Get
            If objStruct Is Nothing Then Return Nothing
            Return objStruct.Indicators(intIndicatorIndex)
        End Get
    End Property

    Public ReadOnly Property VerificationSource() As VerificationSource
        Get
            If Indicator Is Nothing Then Return Nothing
            Return Indicator.VerificationSources(intVerificationSourceIndex)
        End Get
    End Property

    Public ReadOnly Property Resource() As Resource
        Get
            If objStruct Is Nothing Then Return Nothing
            Return objStruct.Resources(intResourceIndex)
        End Get
    End Property

    Public ReadOnly Property Assumption() As Assumption
        Get
            If objStruct Is Nothing Then Return Nothing
            Return objStruct.Assumptions(intAssumptionIndex)
        End Get
    End Property

    ''' <summary>
    ''' Text typed into an empty cell creates the objects it needs: the struct (at the end of its
    ''' section, as LogFrame.AddNewStruct does) and the indicator, source, resource or assumption.
    ''' </summary>
    Private Sub AddStructIfNone()
        If objStruct Is Nothing Then objStruct = LogFrame.AddNewStruct(intSection)
    End Sub

    Private Sub AddIndicatorIfNone()
        If Indicator Is Nothing Then
            AddStructIfNone()
            objStruct.Indicators.Add(New Indicator)
            intIndicatorIndex = objStruct.Indicators.Count - 1
        End If
    End Sub

    Private Sub AddResourceIfNone()
        If Resource Is Nothing Then
            AddStructIfNone()
            objStruct.Resources.Add(New Resource)
            intResourceIndex = objStruct.Resources.Count - 1
        End If
    End Sub
#End Region

#Region "RTF"
    Public Property StructRTF() As String
        Get
            If objStruct Is Nothing Then Return Nothing
            If intRowType = enuRowType.rowNormal And Not IsFirstRow Then Return Nothing
            Return objStruct.RTF
        End Get
        Set(ByVal value As String)
            AddStructIfNone()
            objStruct.RTF = value
        End Set
    End Property

    ''' <summary>
    ''' An indicator spans its verification source rows; its text is on the first of them.
    ''' </summary>
    Public Property IndRTF() As String
        Get
            If Indicator Is Nothing Or intVerificationSourceIndex > 0 Then Return Nothing
            Return Indicator.RTF
        End Get
        Set(ByVal value As String)
            AddIndicatorIfNone()
            Indicator.RTF = value
        End Set
    End Property

    Public Property VerRTF() As String
        Get
            If VerificationSource Is Nothing Then Return Nothing
            Return VerificationSource.RTF
        End Get
        Set(ByVal value As String)
            AddIndicatorIfNone()
            If VerificationSource Is Nothing Then
                Indicator.VerificationSources.Add(New VerificationSource)
                intVerificationSourceIndex = Indicator.VerificationSources.Count - 1
            End If
            VerificationSource.RTF = value
        End Set
    End Property

    Public Property RscRTF() As String
        Get
            If Resource Is Nothing Then Return Nothing
            Return Resource.RTF
        End Get
        Set(ByVal value As String)
            AddResourceIfNone()
            Resource.RTF = value
        End Set
    End Property

    ''' <summary>
    ''' The budget RTF of the resource (the amount only: the grid's painter adds the currency of
    ''' setDefaultCurrency, and the cell editor must read the amount back as a number).
    ''' </summary>
    Public Property RscBudget() As String
        Get
            If Resource Is Nothing Then Return Nothing
            Return Resource.Budget
        End Get
        Set(ByVal value As String)
            AddResourceIfNone()
            Resource.Budget = value
        End Set
    End Property

    Public Property AsmRTF() As String
        Get
            If Assumption Is Nothing Then Return Nothing
            Return Assumption.RTF
        End Get
        Set(ByVal value As String)
            If Assumption Is Nothing Then
                AddStructIfNone()
                objStruct.Assumptions.Add(New Assumption)
                intAssumptionIndex = objStruct.Assumptions.Count - 1
            End If
            Assumption.RTF = value
        End Set
    End Property
#End Region

#Region "Sort numbers"
    ''' <summary>
    ''' The struct's number by its position in the log frame (LogFrame.GetStructSortNumber), for
    ''' example "2.1" for the first output of the second purpose.
    ''' </summary>
    Private ReadOnly Property StructNumber() As String
        Get
            If objStruct Is Nothing Then Return ""
            Return LogFrame.GetStructSortNumber(objStruct)
        End Get
    End Property

    ''' <summary>
    ''' Given on the first row of a struct and on repeated rows; title rows have no numbers.
    ''' </summary>
    Public ReadOnly Property StructSort() As String
        Get
            If intRowType = enuRowType.rowSection Then Return ""
            If intRowType = enuRowType.rowNormal And Not IsFirstRow Then Return ""
            Return StructNumber
        End Get
    End Property

    ''' <summary>
    ''' Example: "1.2" for the second indicator of goal 1, on the indicator's first row.
    ''' </summary>
    Public ReadOnly Property IndSort() As String
        Get
            If intRowType <> enuRowType.rowNormal Or Indicator Is Nothing Or intVerificationSourceIndex > 0 Then Return ""
            Return StructNumber & "." & (intIndicatorIndex + 1).ToString
        End Get
    End Property

    ''' <summary>
    ''' Example: "1.2.3" for the third verification source of indicator 1.2.
    ''' </summary>
    Public ReadOnly Property VerSort() As String
        Get
            If intRowType <> enuRowType.rowNormal Or VerificationSource Is Nothing Then Return ""
            Return StructNumber & "." & (intIndicatorIndex + 1).ToString & "." & (intVerificationSourceIndex + 1).ToString
        End Get
    End Property

    Public ReadOnly Property RscSort() As String
        Get
            If intRowType <> enuRowType.rowNormal Or Resource Is Nothing Then Return ""
            Return StructNumber & "." & (intResourceIndex + 1).ToString
        End Get
    End Property

    Public ReadOnly Property AsmSort() As String
        Get
            If intRowType <> enuRowType.rowNormal Or Assumption Is Nothing Then Return ""
            Return StructNumber & "." & (intAssumptionIndex + 1).ToString
        End Get
    End Property
#End Region

#Region "Heights"
    ''' <summary>
    ''' Height of a text at the width of its column, measured like the grid measures cells. An
    ''' empty text has height 0.
    ''' </summary>
    Private Function TextHeight(ByVal strColumnName As String, ByVal strRtf As String) As Integer
        If strRtf = "" Then Return 0
        With Datagridview
            Return .RichTextPainter.GetHeight(New Rectangle(0, 0, .Columns(strColumnName).Width, NewCellHeight()), strRtf)
        End With
    End Function

    ''' <summary>
    ''' Height of the grid rows, other than this one, that show the same struct, indicator or
    ''' resource as this row (the rest of its merged cell): only the rows above this row when
    ''' boolAbove is set.
    ''' </summary>
    Private Function MergedHeight(ByVal objShown As Object, ByVal boolAbove As Boolean) As Integer
        Dim intHeight As Integer
        If objGridRows Is Nothing Or objShown Is Nothing Then Return 0
        Dim intRow As Integer = objGridRows.IndexOf(Me)
        Dim i As Integer

        i = intRow - 1
        Do While i >= 0 AndAlso objGridRows(i).Shows(objShown)
            intHeight += Datagridview.Rows(i).Height
            i -= 1
        Loop
        If Not boolAbove Then
            i = intRow + 1
            Do While i < objGridRows.Count AndAlso objGridRows(i).Shows(objShown)
                intHeight += Datagridview.Rows(i).Height
                i += 1
            Loop
        End If
        Return intHeight
    End Function

    Private Function Shows(ByVal objShown As Object) As Boolean
        Return objStruct Is objShown Or Indicator Is objShown Or Resource Is objShown
    End Function

    ''' <summary>
    ''' The height of the struct's merged cell that the other rows of the struct give (the default
    ''' property, selGridRow(True) / selGridRow(False)); boolAbove counts only the rows above.
    ''' </summary>
    Default Public ReadOnly Property StructMergedHeight(ByVal boolAbove As Boolean) As Integer
        Get
            Return MergedHeight(objStruct, boolAbove)
        End Get
    End Property

    Public ReadOnly Property IndMergedHeight(Optional ByVal boolAbove As Boolean = False, Optional ByVal selIndicator As Indicator = Nothing) As Integer
        Get
            If selIndicator Is Nothing Then selIndicator = Indicator
            Return MergedHeight(selIndicator, boolAbove)
        End Get
    End Property

    Public ReadOnly Property RscMergedHeight() As Integer
        Get
            Return MergedHeight(Resource, False)
        End Get
    End Property

    Public ReadOnly Property StructHeight() As Integer
        Get
            If objStruct Is Nothing Then Return 0
            Return TextHeight("StructRTF", objStruct.RTF)
        End Get
    End Property

    ''' <summary>
    ''' Height of the indicator's text (of selIndicator, or of this row's indicator). On a row
    ''' without an indicator it is the height that the struct's rows above already give, so the last
    ''' row of a merged struct takes only what its text still needs.
    ''' </summary>
    Public ReadOnly Property IndHeight(Optional ByVal selIndicator As Indicator = Nothing) As Integer
        Get
            If selIndicator Is Nothing Then selIndicator = Indicator
            If selIndicator Is Nothing Then Return StructMergedHeight(True)
            Return TextHeight("IndRTF", selIndicator.RTF)
        End Get
    End Property

    Public ReadOnly Property VerHeight() As Integer
        Get
            If VerificationSource Is Nothing Then Return 0
            Return TextHeight("VerRTF", VerificationSource.RTF)
        End Get
    End Property

    ''' <summary>
    ''' As IndHeight, for the resource that the indicator column shows in means-and-budget rows.
    ''' </summary>
    Public ReadOnly Property RscHeight() As Integer
        Get
            If Resource Is Nothing Then Return StructMergedHeight(True)
            Return TextHeight("IndRTF", Resource.RTF)
        End Get
    End Property

    Public ReadOnly Property RscBudgetHeight() As Integer
        Get
            If Resource Is Nothing Then Return 0
            Return TextHeight("VerRTF", Resource.Budget)
        End Get
    End Property

    Public ReadOnly Property AsmHeight() As Integer
        Get
            If Assumption Is Nothing Then Return 0
            Return TextHeight("AsmRTF", Assumption.RTF)
        End Get
    End Property
#End Region

End Class
