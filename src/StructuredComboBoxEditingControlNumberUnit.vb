''' <summary>
''' Editor of the number-unit cells (StructuredComboBoxCellNumberUnit): the structured unit list
''' with its undo, as StructuredComboBoxEditingControl, under the type that the cell names.
''' </summary>
Public Class StructuredComboBoxEditingControlNumberUnit
    Inherits StructuredComboBoxEditingControl

End Class
