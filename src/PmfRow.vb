''' <summary>
''' Holds one row of text values: paired sort-number and RTF strings for the Struct, Ind and Ver
''' groups, plus plain strings for targets, collection method, frequency and responsibility, with no
''' validation or derived values. PmfRows keeps these rows in order on top of CollectionBase. Its
''' Insert, Remove and Item check the index first. When the index is out of range they show a
''' message box or return Nothing instead of throwing, so callers get no exception back.
''' </summary>
Public Class PmfRow
    Private strStructSortNumber As String
    Public Property StructSortNumber() As String
        Get
            Return strStructSortNumber
        End Get
        Set(ByVal Value As String)
            strStructSortNumber = Value
        End Set
    End Property
    Private strStructRtf As String
    Public Property StructRtf() As String
        Get
            Return strStructRtf
        End Get
        Set(ByVal Value As String)
            strStructRtf = Value
        End Set
    End Property

    Private strIndSortNumber As String
    Public Property IndSortNumber() As String
        Get
            Return strIndSortNumber
        End Get
        Set(ByVal Value As String)
            strIndSortNumber = Value
        End Set
    End Property
    Private strIndRtf As String
    Public Property IndRtf() As String
        Get
            Return strIndRtf
        End Get
        Set(ByVal Value As String)
            strIndRtf = Value
        End Set
    End Property

    Private strTargets As String
    Public Property Targets() As String
        Get
            Return strTargets
        End Get
        Set(ByVal Value As String)
            strTargets = Value
        End Set
    End Property

    Private strVerSortNumber As String
    Public Property VerSortNumber() As String
        Get
            Return strVerSortNumber
        End Get
        Set(ByVal Value As String)
            strVerSortNumber = Value
        End Set
    End Property
    Private strVerRtf As String
    Public Property VerRtf() As String
        Get
            Return strVerRtf
        End Get
        Set(ByVal Value As String)
            strVerRtf = Value
        End Set
    End Property

    Private strCollectionMethod As String
    Public Property CollectionMethod() As String
        Get
            Return strCollectionMethod
        End Get
        Set(ByVal Value As String)
            strCollectionMethod = Value
        End Set
    End Property

    Private strFrequency As String
    Public Property Frequency() As String
        Get
            Return strFrequency
        End Get
        Set(ByVal Value As String)
            strFrequency = Value
        End Set
    End Property

    Private strResponsibility As String
    Public Property Responsibility() As String
        Get
            Return strResponsibility
        End Get
        Set(ByVal Value As String)
            strResponsibility = Value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets only the Struct pair; every other property stays Nothing until it is assigned.
    ''' </summary>
    Public Sub New(ByVal newStructSortNumber As String, ByVal newStructRtf As String)
        StructSortNumber = newStructSortNumber
        StructRtf = newStructRtf

    End Sub

End Class

Public Class PmfRows
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal row As PmfRow)
        List.Add(row)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal row As PmfRow)
        ' Valid positions run from 0 to Count inclusive, and Count itself appends: with 3 rows,
        ' index 3 adds at the end, while 4 or -1 only shows the message and leaves the list
        ' unchanged.
        If index > Count Or index < 0 Then
            MessageBox.Show("Index not valid!")
        ElseIf index = Count Then
            List.Add(row)
        Else
            List.Insert(index, row)
        End If
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Unlike Insert, Count is out of range here: with 3 rows only indices 0 to 2 are removed.
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ' Overload remove to accept a PmfRow parameter
    Public Sub Remove(ByVal row As PmfRow)
        ' Check first to see if row exists in list
        If Not List.Contains(row) Then
            ' Contains matches by Equals, which PmfRow does not override, so only the same
            ' instance is found, not a different row with equal field values.
            MessageBox.Show("PmfRow not in list!")
            Exit Sub
        End If

        List.Remove(row)
    End Sub

    Public Sub RemoveRange(ByVal index As Integer, ByVal count As Integer)
        ' Each pass removes at the same index because later rows shift down into it; once that
        ' index passes the end, the remaining passes do nothing. With 5 rows, index 3 and count 4,
        ' rows 3 and 4 go and two passes are skipped; a count of 0 or less removes nothing.
        For i As Integer = index To index + count - 1
            If index <= List.Count - 1 Then
                List.RemoveAt(index)
            End If
        Next
    End Sub
    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As PmfRow
        Get
            ' Out-of-range reads return Nothing rather than throwing, so callers must check the
            ' result.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            End If
            Return DirectCast(List.Item(index), PmfRow)
        End Get
    End Property
    Public Function IndexOf(ByVal row As PmfRow) As Integer
        Return List.IndexOf(row)
    End Function
    Public Function Contains(ByVal row As PmfRow) As Boolean
        Return List.Contains(row)
    End Function

End Class
