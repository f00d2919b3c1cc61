Imports System.Windows.Forms

''' <summary>
''' Listview showing the properties of a target group
''' </summary>
Partial Public Class ListViewTargetGroupProperties
    Inherits ListViewSortable

    ''' <summary>
    ''' Must be assigned before LoadItems runs, because LoadItems enumerates this collection without
    ''' a null check.
    ''' </summary>
    Private objTargetGroupProperties As TargetGroupProperties

    ''' <summary>
    ''' Assign TargetGroupProperties to Listview Items
    ''' </summary>
    Public Property TargetGroupProperties() As TargetGroupProperties
        Get
            Return objTargetGroupProperties
        End Get
        Set(ByVal value As TargetGroupProperties)
            objTargetGroupProperties = value
            ' Assigning a collection rebuilds the list at once, so the items always mirror the
            ' collection last assigned.
            LoadItems()
        End Set
    End Property

    Public ReadOnly Property SelectedTargetGroupProperty() As TargetGroupProperty
        Get
            If SelectedItems.Count > 0 Then
                Dim objSelectedTargetGroupProperty As TargetGroupProperty
                ' The lookup works because LoadItems stores each property's Guid as the item Name;
                ' the object returned is the one held in the collection.
                objSelectedTargetGroupProperty = Me.TargetGroupProperties.GetTargetGroupPropertyByGuid(SelectedGuid)
                Return objSelectedTargetGroupProperty
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()

        With Me
            .View = View.Details
            .FullRowSelect = True
            .Columns.Add("Name", 250, HorizontalAlignment.Left)
            .Columns.Add("Type of value", 150, HorizontalAlignment.Left)
            .Columns.Add("Value(s)", 250, HorizontalAlignment.Left)
        End With
    End Sub
    

    ''' <summary>
    ''' Load TargetGroup Properties
    ''' </summary>
    Public Sub LoadItems()

        ' Reset again for each property that has values; a property without values gets an empty
        ' third subitem, so every item has three columns.
        Dim strValues As String = ""
        Me.Items.Clear()
        For Each objTargetGroupProperty As TargetGroupProperty In Me.TargetGroupProperties
            Dim objItem As New ListViewItem(objTargetGroupProperty.PropertyName)
            objItem.Name = objTargetGroupProperty.Guid.ToString

            objItem.SubItems.Add(objTargetGroupProperty.PropertyTypeName)
            If Not objTargetGroupProperty.PropertyValues Is Nothing AndAlso objTargetGroupProperty.PropertyValues.Count > 0 Then

                strValues = ""
                ' Values are joined with ", ", e.g. {"A", "B", "C"} shows as "A, B, C".
                For Each Item As String In objTargetGroupProperty.PropertyValues
                    If strValues <> "" Then strValues = strValues & ", "
                    strValues = strValues & Item
                Next

                objItem.SubItems.Add(strValues)
            Else
                objItem.SubItems.Add("")
            End If

            Me.Items.Add(objItem)
        Next

        ' Only resized when items exist, so an empty list keeps the widths set in the constructor.
        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If

    End Sub

    ''' <summary>
    ''' User double clicked on item, so open form to edit item
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        EditTargetGroupPropertyDetails()

    End Sub


    ''' <summary>
    ''' Popup form to add a new Target Group Property
    ''' </summary>
    Public Sub NewTargetGroupPropertyDetails()

        PopUpTargetGroupPropertyDetails()
    End Sub

    ''' <summary>
    ''' Popup form to edit an existing Target Group Property
    ''' </summary>
    Public Sub EditTargetGroupPropertyDetails()

        ' Nothing happens when no item is selected.
        If Not SelectedTargetGroupProperty Is Nothing Then
            PopUpTargetGroupPropertyDetails(SelectedTargetGroupProperty)
        End If

    End Sub

    ''' <summary>
    ''' Remove Target Group Property from Target Group Properties
    ''' </summary>
    Public Sub RemoveTargetGroupPropertyDetails()
        If SelectedTargetGroupProperty Is Nothing Then Exit Sub

        If MsgBox("Remove this property?", MsgBoxStyle.OkCancel, "Remove") = vbOK Then

            'BUFFER VALUE FOR UNDO
            With frmLogFrame
                ' The undo entry is buffered before removing, because IndexOf must run while the
                ' property is still in the collection.
                .SetUndoBuffer(SelectedTargetGroupProperty.Guid, ObjectType.TargetGroupProperty, SelectedTargetGroupProperty.PropertyName, 17, Nothing, SelectedTargetGroupProperty, TargetGroupProperties, TargetGroupProperties.IndexOf(SelectedTargetGroupProperty), "")
                .AddToUndoList()
            End With

            ' SelectedTargetGroupProperty is looked up again by Guid on each access, so it still
            ' finds the item here; LoadItems then drops the removed row.
            Me.TargetGroupProperties.Remove(SelectedTargetGroupProperty)
            LoadItems()
        End If

    End Sub

    ''' <summary>
    ''' Popup form to update an exitsing Target Group Property
    ''' </summary>
    ''' <param name="selTargetGroupProperty">Target Group Property to update</param>
    Private Sub PopUpTargetGroupPropertyDetails(Optional ByVal selTargetGroupProperty As TargetGroupProperty = Nothing)

        Dim boolNew As Boolean
        ' When adding, the dialog gets a fresh empty property, so it never receives Nothing.
        Dim selectedTimeGroupPropertyToPass As New TargetGroupProperty

        If selTargetGroupProperty Is Nothing Then
            boolNew = True
        Else
            selectedTimeGroupPropertyToPass = selTargetGroupProperty
        End If


        Dim objDialogTargetGroupProperty As New DialogTargetGroupProperty(selectedTimeGroupPropertyToPass)
        objDialogTargetGroupProperty.ShowDialog()
        If objDialogTargetGroupProperty.DialogResult = Windows.Forms.DialogResult.OK Then

            If boolNew = True Then
                Dim objNewTargetGroupProperty As New TargetGroupProperty
                ' The object added is the dialog's result, which replaces the instance created on
                ' the line above.
                objNewTargetGroupProperty = objDialogTargetGroupProperty.TargetGroupProperty
                Me.TargetGroupProperties.Add(objNewTargetGroupProperty)

                'BUFFER VALUE FOR UNDO
                With frmLogFrame
                    ' For an addition the undo entry is buffered after Add, so IndexOf gives the
                    ' position that a redo puts it back at.
                    .SetUndoBuffer(objNewTargetGroupProperty.Guid, ObjectType.TargetGroupProperty, objNewTargetGroupProperty.PropertyName, 16, objNewTargetGroupProperty, Nothing, TargetGroupProperties, TargetGroupProperties.IndexOf(objNewTargetGroupProperty), "")
                    .AddToUndoList()
                End With

            Else
                selTargetGroupProperty = objDialogTargetGroupProperty.TargetGroupProperty
            End If

            ' Rebuilt for both additions and edits so changed names, types and values show.
            Me.LoadItems()
        End If
    End Sub

End Class
