' Provides a combo-box column whose cells store strings and edit through
' StructuredComboBoxEditingControl. When a commit parses text that matches no non-header item, the
' cell adds it as a new entry to MeasureUnitsUser. It then reloads the full list through
' LoadMeasureUnits and refills the cell, the active editing control and the owning column, so all
' three show the new entry. Both InitializeEditingControl and ParseFormattedValue expect
' DataGridView.EditingControl to be that editor, and the column to be a StructuredComboBoxColumn.
Imports System.ComponentModel

Public Class StructuredComboBoxCell
    Inherits DataGridViewComboBoxCell

    Public Sub New()
        MyBase.New()
        ' An empty string rather than Nothing, so a new cell already holds a value of its String
        ' ValueType.
        Value = ""
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' The grid builds its editor from EditType, so this cast matches. Any exception from the
        ' property sets below is caught, and editing still goes on to SelectMonoUnitItem.
        Dim dataGridViewComboBox As StructuredComboBoxEditingControl = CType(DataGridView.EditingControl, StructuredComboBoxEditingControl)
        Try
            dataGridViewComboBox.DropDownHeight = 200
            dataGridViewComboBox.DropDownStyle = ComboBoxStyle.DropDown
            ' Items bind by property name: Description is the text shown, and Unit is what
            ' SelectedValue returns.
            dataGridViewComboBox.DisplayMember = "Description"
            dataGridViewComboBox.ValueMember = "Unit"
        Catch ex As Exception
        End Try
        SelectMonoUnitItem(Me, initialFormattedValue)

    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(StructuredComboBoxEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Function GetFormattedValue(ByVal value As Object, _
        ByVal rowIndex As Integer, _
        ByRef cellStyle As DataGridViewCellStyle, _
        ByVal valueTypeConverter As System.ComponentModel.TypeConverter, _
        ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, _
        ByVal context As DataGridViewDataErrorContexts) As Object

        Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)

    End Function ' GetFormattedValue

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object

        Dim UserEntered As Boolean
        ' The list comes fresh from LoadMeasureUnits on every parse, not from the cell's Items.
        Dim ListArray As List(Of StructuredComboBoxItem) = LoadMeasureUnits()

        Dim ParsedValue As Object
        Dim CurRec As StructuredComboBoxItem
        Dim CellData As String
        CellData = formattedValue.ToString
        ParsedValue = Nothing

        ' Only non-header items count, so text equal to a header's description is treated as new.
        ' Typing a description already in the list sets UserEntered, and nothing is added.
        For Each CurRec In ListArray
            If Not CurRec.IsHeader Then
                If CurRec.Description = CellData Then UserEntered = True
                ' Mono's cell parses the chosen description as the value; .NET's gives its unit.
                If CurRec.Description = CellData And RunsOnMono Then Return CurRec.Unit
            End If
        Next CurRec

        If Not UserEntered Then
            ' The new item is built from the typed string alone. It is stored in MeasureUnitsUser
            ' before LoadMeasureUnits is called again, and that reloaded list then replaces the
            ' items of the cell, the editor and the column.
            Dim NewRec As New StructuredComboBoxItem(CellData, False, False, 0, CellData)
            MeasureUnitsUser.Add(NewRec)

            ListArray = LoadMeasureUnits()
            Items.Clear()
            Items.AddRange(ListArray.ToArray)

            Dim dataGridViewComboBox As StructuredComboBoxEditingControl = CType(DataGridView.EditingControl, StructuredComboBoxEditingControl)
            dataGridViewComboBox.Items.Clear()
            dataGridViewComboBox.Items.AddRange(ListArray.ToArray)

            Dim caller As DataGridView = DataGridView
            Dim THISCOLUMN As StructuredComboBoxColumn
            With caller
                .SuspendLayout()
                ' Assumes the owning column is a StructuredComboBoxColumn. The refill sits between
                ' SuspendLayout and ResumeLayout on the grid.
                THISCOLUMN = CType(.Columns.Item(ColumnIndex), StructuredComboBoxColumn)
                With THISCOLUMN
                    .Items.Clear()
                    .Items.AddRange(ListArray.ToArray)
                End With
                .ResumeLayout()
            End With

        End If

        ' The base parse runs only after any new item is already in Items. Only the Mono match
        ' path returns before reaching it.
        ParsedValue = MyBase.ParseFormattedValue(formattedValue, _
            cellStyle, _
            formattedValueTypeConverter, _
            valueTypeConverter)

        Return ParsedValue

    End Function
End Class

Public Class StructuredComboBoxColumn
    Inherits DataGridViewComboBoxColumn

    Public Sub New()
        CellTemplate = New StructuredComboBoxCell
    End Sub

    Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGridViewCell)
            ' Nothing is accepted. Otherwise the template's type must be StructuredComboBoxCell or
            ' a type that StructuredComboBoxCell derives from, or an InvalidCastException is
            ' thrown.
            If (Not (Value) Is Nothing) AndAlso Not Value.GetType().IsAssignableFrom(GetType(StructuredComboBoxCell)) Then
                Throw New InvalidCastException("Must be a ComboBox cell")
            End If
            MyBase.CellTemplate = Value
        End Set
    End Property

End Class
