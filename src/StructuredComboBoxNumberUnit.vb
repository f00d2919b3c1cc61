' Provides a number-unit combo-box column whose string cells edit through
' StructuredComboBoxEditingControlNumberUnit, set up as in the structured combo cell. Parsing
' checks the typed text against the cell's own Items. Unmatched text is appended as one new item
' to the cell, the active editor and the owning column, with no shared list reloaded. Both
' InitializeEditingControl and ParseFormattedValue expect DataGridView.EditingControl to be that
' editor.
Imports System.ComponentModel

Public Class StructuredComboBoxCellNumberUnit
    Inherits DataGridViewComboBoxCell

    Public Sub New()
        MyBase.New()
        ' Mono's grid shows a cell's own value, where there is one, instead of asking the virtual
        ' grid for it (CellValueNeeded), so there the unit cells keep none.
        If Not RunsOnMono Then value = ""
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid builds its editor from EditType, so this cast matches. Exceptions from the
        ' property sets are caught, and editing still goes on to SelectMonoUnitItem.
        Dim dataGridViewComboBox As StructuredComboBoxEditingControlNumberUnit = CType(DataGridView.EditingControl, StructuredComboBoxEditingControlNumberUnit)
        Try
            dataGridViewComboBox.DropDownHeight = 200
            dataGridViewComboBox.DropDownStyle = ComboBoxStyle.DropDown
            ' Description is shown, and Unit becomes the editor's SelectedValue.
            dataGridViewComboBox.DisplayMember = "Description"
            dataGridViewComboBox.ValueMember = "Unit"
        Catch ex As Exception
        End Try
        SelectMonoUnitItem(Me, initialFormattedValue)
    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(StructuredComboBoxEditingControlNumberUnit)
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
    End Function

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object

        Dim CellData As String
        Dim UserEntered As Boolean
        Dim ParsedValue As Object

        CellData = formattedValue.ToString
        ParsedValue = Nothing
        Dim CurrentItem As StructuredComboBoxItem
        ' The typed loop variable converts each entry, so every item must be a
        ' StructuredComboBoxItem. Headers are skipped, so text equal to a header's description
        ' counts as new.
        For Each CurrentItem In Items
            If Not CurrentItem.IsHeader Then
                If CurrentItem.Description = CellData Then UserEntered = True
                ' Mono's cell parses the chosen description as the value; .NET's gives its unit.
                If CurrentItem.Description = CellData And RunsOnMono Then Return CurrentItem.Unit
            End If
        Next

        If Not UserEntered Then
            ' The same item object goes into the cell, the editor and the column. If the same text
            ' is typed again later, it matches this item, so it is not added twice.
            Dim NewRec As New StructuredComboBoxItem(CellData, False, False, 0, CellData)
            Items.Add(NewRec)
            Dim dataGridViewComboBox As StructuredComboBoxEditingControlNumberUnit = CType(DataGridView.EditingControl, StructuredComboBoxEditingControlNumberUnit)
            dataGridViewComboBox.Items.Add(NewRec)
            Dim caller As DataGridView = DataGridView
            Dim CStUnit As StructuredComboBoxColumnNumberUnit
            With caller
                .SuspendLayout()
                ' Assumes the owning column is a StructuredComboBoxColumnNumberUnit, wrapped in
                ' SuspendLayout and ResumeLayout.
                CStUnit = CType(.Columns.Item(ColumnIndex), StructuredComboBoxColumnNumberUnit)
                CStUnit.Items.Add(NewRec)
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

Public Class StructuredComboBoxColumnNumberUnit
    Inherits DataGridViewComboBoxColumn

    Public Sub New()
        CellTemplate = New StructuredComboBoxCellNumberUnit
    End Sub

    Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal Value As System.Windows.Forms.DataGridViewCell)
            ' Nothing is accepted. Otherwise the template's type must be
            ' StructuredComboBoxCellNumberUnit or a type it derives from, or an
            ' InvalidCastException is thrown.
            If (Not (Value) Is Nothing) AndAlso Not Value.GetType().IsAssignableFrom(GetType(StructuredComboBoxCellNumberUnit)) Then
                Throw New InvalidCastException("Must be a Number Unit ComboBox cell")
            End If
            MyBase.CellTemplate = Value
        End Set
    End Property

End Class
