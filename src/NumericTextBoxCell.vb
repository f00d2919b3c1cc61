Imports System.ComponentModel
Imports System.Security.Permissions

Public Class NumericTextBoxCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Editing this cell hosts a NumericTextBoxEditingControl; the grid creates the editor from
    ''' this type.
    ''' </summary>
    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(NumericTextBoxEditingControl)
        End Get
    End Property
End Class

' -----------------------------------------------------------------------------
' NumericTextBoxColumn class to be used in place of the default DataGridViewTextBoxColumn
' for numeric entry in the DataGridView
' -----------------------------------------------------------------------------
Public Class NumericTextBoxColumn
    Inherits DataGridViewTextBoxColumn

    Public Sub New()
        ' New cells in the column are copied from this template, so they all use the numeric
        ' editor.
        Me.CellTemplate = New NumericTextBoxCell()
    End Sub
End Class
