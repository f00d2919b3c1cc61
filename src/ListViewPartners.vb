' Shows partner organisations as a details list with name, role and address columns, and lets the
' user add, edit and remove them through a modal dialog. Assigning the Organisations property
' stores the collection and rebuilds the rows with LoadItems. Each row's Name holds the
' organisation's Guid string, and SelectedOrganisation resolves the selection by passing
' SelectedGuid to GetOrganisationByGuid. Additions and removals are recorded in frmLogFrame's undo
' list, then the rows are reloaded.
Imports BrareDex.LogFramer.Utilities

Public Class ListViewPartners
    Inherits ListViewSortable

    Private objPartners As Organisations

    Public Property Organisations() As Organisations
        Get
            Return objPartners
        End Get
        Set(ByVal value As Organisations)
            objPartners = value
            ' Setting the collection repopulates the rows at once, so assigning Nothing leaves the
            ' list empty.
            LoadItems()
        End Set
    End Property


    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .Columns.Add("Name", 250, HorizontalAlignment.Left)
            .Columns.Add("Role", 150, HorizontalAlignment.Left)
            .Columns.Add("Address", 250, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedOrganisation() As Organisation
        Get
            If Me.SelectedItems.Count > 0 Then
                Dim objOrganisation As Organisation
                ' Looking up by Guid rather than by row position keeps the result right however
                ' the sortable list has ordered its rows.
                objOrganisation = Me.Organisations.GetOrganisationByGuid(SelectedGuid)
                Return objOrganisation
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Dim objItem As ListViewItem
        Dim objOrganisation As Organisation

        Me.Items.Clear()
        If objPartners IsNot Nothing Then
            ' Reload items
            For Each objOrganisation In Me.Organisations

                objItem = New ListViewItem(objOrganisation.FullName)
                ' The Guid key is what ties each row back to its organisation for selection
                ' lookups.
                objItem.Name = objOrganisation.Guid.ToString()
                objItem.SubItems.Add(objOrganisation.RoleName)
                objItem.SubItems.Add(objOrganisation.MainAddress())

                Me.Items.Add(objItem)

            Next

        End If

        ' Columns are auto-sized only when rows exist; with no rows, the header widths set in the
        ' constructor remain.
        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If

    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        ' A double-click opens the selected row for editing, and EditOrganisation does nothing
        ' when no row is selected.
        EditOrganisation()

    End Sub

    Public Sub NewOrganisation()
        PopUpOrganisation(Nothing)
    End Sub

    Public Sub EditOrganisation()
        If SelectedOrganisation IsNot Nothing Then
            PopUpOrganisation(SelectedOrganisation)
        End If
    End Sub

    Public Sub RemoveOrganisation()
        If SelectedOrganisation IsNot Nothing Then
            If (MsgBox("Remove the selected partner organisation?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok) Then
                ' The undo entry is written before the removal, so IndexOf still finds the
                ' organisation's current position in the collection.
                frmLogFrame.SetUndoBuffer(SelectedOrganisation.Guid, LogFrameHelper.OBJ_TYPE.ORGANISATION, SelectedOrganisation.FullName, LogFrameHelper.OP_TYPE.OBJ_DELETE, Nothing, CType(SelectedOrganisation, Organisation), Me.Organisations, Me.Organisations.IndexOf(SelectedOrganisation), "")
                frmLogFrame.AddToUndoList()

                Me.Organisations.Remove(SelectedOrganisation)
                LoadItems()
            End If
        End If
    End Sub


    Private Sub PopUpOrganisation(ByVal selOrganisation As Organisation)
        Dim blnNew As Boolean
        ' A fresh Organisation is kept for the create case; when editing, it is replaced by the
        ' selected object before the dialog opens.
        Dim objOrganisation As New Organisation

        If selOrganisation Is Nothing Then
            blnNew = True
        Else
            objOrganisation = selOrganisation
        End If

        Dim frmPartner As New DialogOrganisation(objOrganisation)
        frmPartner.ShowDialog()

        If frmPartner.DialogResult = DialogResult.OK Then
            If blnNew Then
                Dim objOrganisationNew As New Organisation
                objOrganisationNew = frmPartner.Organisation
                ' The organisation is added first, so IndexOf in the following undo entry returns
                ' its new position.
                Me.Organisations.Add(objOrganisationNew)
                ' Set undo buffer
                frmLogFrame.SetUndoBuffer(objOrganisationNew.Guid, LogFrameHelper.OBJ_TYPE.ORGANISATION, "Organisation " & objOrganisationNew.Name, LogFrameHelper.OP_TYPE.OBJ_ADD, objOrganisationNew, Nothing, Me.Organisations, Me.Organisations.IndexOf(objOrganisationNew), "")
                frmLogFrame.AddToUndoList()
            Else
                selOrganisation = frmPartner.Organisation
            End If
            ' Rows are rebuilt only after OK; a cancelled dialog leaves the list unchanged.
            LoadItems()
        End If
    End Sub


End Class
