''' <summary>
''' The rows of the log-frame grid (DataGridViewLF.Grid), one GridRow per grid row index.
''' LoadSections builds them from the grid's LogFrame, with the layout that Struct.RowCount,
''' RowCountIV, RowCountRB and RowCountAsm count.
''' </summary>
Public Class GridRows
    Inherits System.Collections.CollectionBase

    Private dgvDatagridview As DataGridViewLF

    Public Sub New(ByVal dgv As DataGridViewLF)
        dgvDatagridview = dgv
    End Sub

    Public Property Datagridview() As DataGridViewLF
        Get
            Return dgvDatagridview
        End Get
        Set(ByVal value As DataGridViewLF)
            dgvDatagridview = value
        End Set
    End Property

    ''' <summary>
    ''' An index out of range gives Nothing instead of throwing. The grid sets a row here when the
    ''' user's edit of it is committed: when text was typed in it (RowModifyIndex), the items it
    ''' made can need rows that are not there yet (the next empty row, the new numbering), so the
    ''' grid is reloaded once the commit is over.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As GridRow
        Get
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return DirectCast(List.Item(index), GridRow)
            End If
        End Get
        Set(ByVal value As GridRow)
            value.GridRows = Me
            List.Item(index) = value
            If Datagridview.RowModifyIndex > -1 And Datagridview.IsHandleCreated Then Datagridview.BeginInvoke(New Action(Of Integer)(AddressOf Datagridview.ReloadAfterCommit), index)
        End Set
    End Property

    Public Sub Add(ByVal row As GridRow)
        row.GridRows = Me
        List.Add(row)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal row As GridRow)
        row.GridRows = Me
        List.Insert(index, row)
    End Sub

    Public Function IndexOf(ByVal row As GridRow) As Integer
        Return List.IndexOf(row)
    End Function

    Public Sub Remove(ByVal row As GridRow)
        List.Remove(row)
    End Sub

    Public Sub Remove(ByVal index As Integer)
        List.RemoveAt(index)
    End Sub

#Region "Load"
    ''' <summary>
    ''' Rebuilds every row from Datagridview.LogFrame. Each section starts with its title row and
    ''' ends with an empty row for a new item (left out when setHideEmptyCells hides empty cells).
    ''' The outputs and activities sections repeat the purpose above its outputs and activities
    ''' (setRepeatPurposes), and the activities section the output above its activities
    ''' (setRepeatOutputs).
    ''' </summary>
    Public Sub LoadSections()
        Dim objLogFrame As LogFrame = Datagridview.LogFrame
        Dim intSection As Integer
        Dim rowTitle As GridRow

        List.Clear()

        For Each selTitle As SectionTitle In objLogFrame.SectionTitles
            intSection += 1

            ' A title row shows the first indicator, source, resource and assumption of its title.
            rowTitle = New GridRow(intSection, 0, 0, 0, 0, selTitle)
            rowTitle.RowType = GridRow.enuRowType.rowSection
            Add(rowTitle)

            Select Case intSection
                Case 1
                    For Each selGoal As Goal In objLogFrame.Goals
                        LoadStruct(intSection, selGoal)
                    Next
                Case 2
                    For Each selPurpose As Purpose In objLogFrame.Purposes
                        LoadStruct(intSection, selPurpose)
                    Next
                Case 3
                    For Each selPurpose As Purpose In objLogFrame.Purposes
                        If My.Settings.setRepeatPurposes Then LoadRepeatedRow(intSection, selPurpose, GridRow.enuRowType.rowRepeatIndicator)
                        For Each selOutput As Output In selPurpose.Outputs
                            LoadStruct(intSection, selOutput)
                        Next
                    Next
                Case 4
                    For Each selPurpose As Purpose In objLogFrame.Purposes
                        If My.Settings.setRepeatPurposes Then LoadRepeatedRow(intSection, selPurpose, GridRow.enuRowType.rowRepeatIndicator)
                        For Each selOutput As Output In selPurpose.Outputs
                            If My.Settings.setRepeatOutputs Then LoadRepeatedRow(intSection, selOutput, GridRow.enuRowType.rowRepeatBudget)
                            For Each selActivity As Activity In selOutput.Activities
                                LoadStruct(intSection, selActivity)
                            Next
                        Next
                    Next
            End Select

            If Not My.Settings.setHideEmptyCells Then Add(New GridRow(intSection))
        Next
    End Sub

    Private Sub LoadRepeatedRow(ByVal intSection As Integer, ByVal selStruct As Struct, ByVal intRowType As Integer)
        Dim rowRepeated As New GridRow(intSection, selStruct)
        rowRepeated.RowType = intRowType
        Add(rowRepeated)
    End Sub

    ''' <summary>
    ''' Adds the Struct.RowCount rows of a struct (at least one). Down the indicator column go its
    ''' indicators, each on one row per verification source; with empty cells shown each indicator
    ''' ends with an empty source row (index Count) and the struct with an empty indicator row.
    ''' Means-and-budget rows take one row per resource instead. Down the assumption column go the
    ''' assumptions, with an empty row after them when empty cells are shown. Rows past the end of a
    ''' column have index -1 there.
    ''' </summary>
    Private Sub LoadStruct(ByVal intSection As Integer, ByVal selStruct As Struct)
        Dim boolHide As Boolean = My.Settings.setHideEmptyCells
        Dim lstFirstIndex As New List(Of Integer)
        Dim lstSecondIndex As New List(Of Integer)
        Dim intRows As Integer = selStruct.RowCount
        Dim intFirst, intSecond, intAsm As Integer
        Dim i, k, intVerRows As Integer

        If intRows = 0 Then intRows = 1

        If My.Settings.setShowIndColumn Then
            If Not selStruct.MeansBudget Then
                For i = 0 To selStruct.Indicators.Count - 1
                    If My.Settings.setShowVerColumn Then
                        intVerRows = selStruct.Indicators(i).VerificationSources.Count
                        If Not boolHide Then
                            intVerRows += 1
                        ElseIf intVerRows = 0 Then
                            intVerRows = 1
                        End If
                        For k = 0 To intVerRows - 1
                            lstFirstIndex.Add(i)
                            lstSecondIndex.Add(k)
                        Next
                    Else
                        lstFirstIndex.Add(i)
                        lstSecondIndex.Add(-1)
                    End If
                Next
                If Not boolHide Then
                    lstFirstIndex.Add(selStruct.Indicators.Count)
                    lstSecondIndex.Add(-1)
                End If
            Else
                For i = 0 To selStruct.Resources.Count - 1
                    lstFirstIndex.Add(i)
                Next
                If Not boolHide Then lstFirstIndex.Add(selStruct.Resources.Count)
            End If
        End If

        For i = 0 To intRows - 1
            intAsm = -1
            If i < selStruct.Assumptions.Count Or (i = selStruct.Assumptions.Count And i > 0 And Not boolHide) Then intAsm = i

            intFirst = -1
            intSecond = -1
            If i < lstFirstIndex.Count Then intFirst = lstFirstIndex(i)

            If Not selStruct.MeansBudget Then
                If i < lstSecondIndex.Count Then intSecond = lstSecondIndex(i)
                Add(New GridRow(intSection, intFirst, intSecond, intAsm, selStruct))
            Else
                Add(New GridRow(intSection, intFirst, intAsm, selStruct))
            End If
        Next
    End Sub
#End Region

#Region "Structs"
    ''' <summary>
    ''' Removes the struct from the log frame, and its rows (and those of the outputs and
    ''' activities that go with a purpose or an output) from the grid.
    ''' </summary>
    Public Sub RemoveStruct(ByVal selStruct As Struct)
        Dim lstRemoved As New List(Of Struct)

        Datagridview.LogFrame.RemoveStruct(selStruct)

        lstRemoved.Add(selStruct)
        If TypeOf selStruct Is Purpose Then
            For Each selOutput As Output In DirectCast(selStruct, Purpose).Outputs
                lstRemoved.Add(selOutput)
                For Each selActivity As Activity In selOutput.Activities
                    lstRemoved.Add(selActivity)
                Next
            Next
        ElseIf TypeOf selStruct Is Output Then
            For Each selActivity As Activity In DirectCast(selStruct, Output).Activities
                lstRemoved.Add(selActivity)
            Next
        End If

        For i As Integer = Count - 1 To 0 Step -1
            If lstRemoved.Contains(Item(i).Struct) Then List.RemoveAt(i)
        Next
    End Sub

    ''' <summary>
    ''' Index of the first row of the struct (in the given section, when one is given), or -1.
    ''' </summary>
    Public Function GetIndexOfFirstStruct(ByVal selStruct As Struct, Optional ByVal intSection As Integer = 0) As Integer
        For i As Integer = 0 To Count - 1
            If Item(i).Struct Is selStruct And (intSection = 0 Or Item(i).Section = intSection) Then Return i
        Next
        Return -1
    End Function
#End Region

End Class
