''' <summary>
''' The codes of the undo list: UndoListItem.ActionIndex (the kind of change) and
''' UndoListItem.ObjectType (the kind of object), under the names that the files use. Each action
''' code stands once in eUndoActionList and every other action name points at it; every object
''' name points at LogFrame.ObjectTypes. So a change recorded under one name is undone and redone
''' by the handler of frmLogFrame's PrintAndUndo, UndoResponsesAndPartners or
''' UndoTargetGroupsAndBudget file that tests another.
''' </summary>
Public Enum eUndoActionList As Integer
    StartBuffer = -1    'buffer primed, nothing pending
    EditText = 0        'text (RTF) edit: undo restores OldValue
    EditProperty = 1    'property or value edit
    Insert = 16         'object added: undo removes it, redo puts NewValue back at Index
    Remove = 17         'object deleted (NewValue Nothing): undo puts OldValue back in Parent at Index
    EmptyBuffer = 18    'struct emptied: undo swaps the copy held in OldValue back in
    DragInsert = 19     'object dropped: as Insert
    DragRemove = 20     'object dragged away (NewValue Nothing): as Remove
    DragEmpty = 21      'struct emptied by a drag: as EmptyBuffer
    Transfer = 22       'integer responses transferred (NewValue Nothing): undone by RevertValues
    Budget = 23         'budget of a resource: OldValue/NewValue hold its BudgetItems or its amount
End Enum

''' <summary>
''' Text-format actions of the toolbar (SetUndoAction). They restore the RTF like a text edit and
''' keep clear of the codes above.
''' </summary>
Public Enum FrmLogframeAction As Integer
    cmbFonts = 3
    cmbFontSize = 4
    buttonTextBold = 5
    buttonTextItalic = 6
    buttonTextUnderline = 7
    buttonTextStrikeOut = 8
    buttonTextSuperscript = 9
    buttonTextSubscript = 10
    buttonTextColor = 11
    buttonTextMarker = 12
End Enum

''' <summary>
''' Paragraph alignment actions (SetUndoAction), after the text-format actions.
''' </summary>
Public Enum UserAction As Integer
    AlignLeft = 13
    AlignCenter = 14
    AlignRight = 15
End Enum

''' <summary>
''' DateTimePickerLF: a changed value.
''' </summary>
Public Enum UndoAction As Integer
    Change = eUndoActionList.EditProperty
End Enum

''' <summary>
''' StructuredComboBoxEditingControl: a unit picked or typed (unit edits are text edits).
''' </summary>
Public Enum AddToUndoBuffer As Integer
    TextChanged = eUndoActionList.EditText
End Enum

''' <summary>
''' frmLogFrame.UndoTargetGroupsAndBudget.vb: Removed is the undo of an addition (the item is taken
''' out), Deleted the undo of a deletion (OldValue goes back in).
''' </summary>
Public Enum UndoActionKey As Integer
    Removed = eUndoActionList.Insert
    Deleted = eUndoActionList.Remove
End Enum

''' <summary>
''' frmLogFrame.UndoResponsesAndPartners.vb: Add*/New* are additions, Remove*/Delete* deletions (by a
''' command or by a drag of the grid).
''' </summary>
Public Enum UndoActions As Integer
    AddVerificationSource = eUndoActionList.Insert
    NewVerificationSource = eUndoActionList.DragInsert
    RemoveVerificationSource = eUndoActionList.Remove
    DeleteVerificationSource = eUndoActionList.DragRemove
    AddResource = eUndoActionList.Insert
    NewResource = eUndoActionList.DragInsert
    RemoveResource = eUndoActionList.Remove
    DeleteResource = eUndoActionList.DragRemove
    Budget = eUndoActionList.Budget
    AddAssumption = eUndoActionList.Insert
    NewAssumption = eUndoActionList.DragInsert
    RemoveAssumption = eUndoActionList.Remove
    DeleteAssumption = eUndoActionList.DragRemove
    AddResponse = eUndoActionList.Insert
    NewResponse = eUndoActionList.DragInsert
    DeleteResponse = eUndoActionList.Remove
    AddBooleanResponse = eUndoActionList.Insert
    RemoveBooleanResponse = eUndoActionList.Remove
    AddIntegerResponse = eUndoActionList.Insert
    RemoveIntegerResponse = eUndoActionList.Remove
    TransferIntegerResponse = eUndoActionList.Transfer
    AddResponseClass = eUndoActionList.Insert
    RemoveResponseClass = eUndoActionList.Remove
    AddOrganisaion = eUndoActionList.Insert
    NewOrganisation = eUndoActionList.DragInsert
    RemoveOrganisaion = eUndoActionList.Remove
    DeleteOrganisation = eUndoActionList.DragRemove
    AddContact = eUndoActionList.Insert
    NewContact = eUndoActionList.DragInsert
    RemoveContact = eUndoActionList.Remove
    DeleteContact = eUndoActionList.DragRemove
    AddAddress = eUndoActionList.Insert
    NewAddress = eUndoActionList.DragInsert
    RemoveAddress = eUndoActionList.Remove
    DeleteAddress = eUndoActionList.DragRemove
    AddTelephoneNumber = eUndoActionList.Insert
    NewTelephoneNumber = eUndoActionList.DragInsert
    RemoveTelephoneNumber = eUndoActionList.Remove
    DeleteTelephoneNumber = eUndoActionList.DragRemove
End Enum

''' <summary>
''' DataGridViewResponsesBoolean: the row and header actions of its grid.
''' </summary>
Public Enum UndoActionIndexes As Integer
    EditText = eUndoActionList.EditText
    EditProperty = eUndoActionList.EditProperty
    AddRow = eUndoActionList.Insert
    RemoveRow = eUndoActionList.Remove
End Enum

''' <summary>
''' DataGridViewResponsesBoolean: the objects it records. A row of this grid is a Response of the
''' indicator (its Parent is the Indicator or its Responses, as Undo_Response reads them), and
''' a tick is a BooleanResponse of that row (Undo_BooleanResponse).
''' </summary>
Public Enum UndoObjects As Integer
    Indicator = LogFrame.ObjectTypes.Response
    Response = LogFrame.ObjectTypes.BooleanResponse
    ResponseClass = LogFrame.ObjectTypes.ResponseClass
    ValueRange = LogFrame.ObjectTypes.ValueRange
End Enum

''' <summary>
''' DataGridViewResponses: its object and action codes.
''' </summary>
Public Class LFEnums
    Public Enum ActionTypes As Integer
        Add = eUndoActionList.Insert
        Remove = eUndoActionList.Remove
    End Enum

    Public Enum ObjectTypes As Integer
        Responses = LogFrame.ObjectTypes.Response
        ValueRange = LogFrame.ObjectTypes.ValueRange
    End Enum
End Class

''' <summary>
''' ListViewPartners: its object and action codes.
''' </summary>
Public Class LogFrameHelper
    Public Enum OBJ_TYPE As Integer
        ORGANISATION = LogFrame.ObjectTypes.Organisation
    End Enum

    Public Enum OP_TYPE As Integer
        OBJ_ADD = eUndoActionList.Insert
        OBJ_DELETE = eUndoActionList.Remove
    End Enum
End Class

''' <summary>
''' DataGridViewBudgetItems: its action codes.
''' </summary>
Public Enum Fields As Integer
    BudgetItemAdd = eUndoActionList.Insert
    BudgetItemRemove = eUndoActionList.Remove
End Enum

''' <summary>
''' DataGridViewBudgetItems: its object code.
''' </summary>
Public Enum FieldTypes As Integer
    BudgetItem = LogFrame.ObjectTypes.BudgetItem
End Enum

''' <summary>
''' ListViewTargetGroupProperties: its object code.
''' </summary>
Public Enum ObjectType As Integer
    TargetGroupProperty = LogFrame.ObjectTypes.TargetGroupProperty
End Enum
