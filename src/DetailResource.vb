Public Class DetailResource
    Private objCurrentResource As Resource
    Private boolTextSelected As Boolean

    Public Sub New(ByVal resource As Resource)
        InitializeComponent()
        CurrentResource = resource
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    Public Property CurrentResource() As Resource
        Get
            Return objCurrentResource
        End Get
        Set(ByVal value As Resource)
            objCurrentResource = value
        End Set
    End Property

    ''' <summary>
    ''' The budget grid reads the selection from the main form when it paints, so a repaint is
    ''' enough to show the new state.
    ''' </summary>
    Public Property TextSelected() As Boolean
        Get
            Return boolTextSelected
        End Get
        Set(ByVal value As Boolean)
            boolTextSelected = value
            Me.Refresh()
        End Set
    End Property

    Public Sub LoadItems()

        If CurrentResource IsNot Nothing Then
            tbResource.Text = CurrentResource.Text

            ' The grid edits the resource's own budget items. They must be assigned before
            ' LoadColumns, which loads the rows. Mono cannot add a column that sizes to its cells
            ' while the entry row for a new item is shown, so that row is switched on, and the
            ' rows loaded again, once the columns are there.
            dgvBudgetItems.BudgetItems = CurrentResource.BudgetItems
            dgvBudgetItems.AllowUserToAddRows = False
            dgvBudgetItems.LoadColumns()
            dgvBudgetItems.AllowUserToAddRows = True
            dgvBudgetItems.LoadItems()
        End If

    End Sub

    ''' <summary>
    ''' A committed budget item gives the resource the items' total as its budget, as undo and redo
    ''' of the budget items do, and the log frame grid shows it. A resource without items keeps the
    ''' budget typed in the grid.
    ''' </summary>
    Private Sub dgvBudgetItems_RowValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvBudgetItems.RowValidated
        If CurrentResource.BudgetItems.Count = 0 Then Exit Sub
        CurrentResource.BudgetValue = CurrentResource.BudgetItems.TotalBudget.Amount
        CurrentResource.CellImageBudget = Nothing
        frmLogFrame.dgLogFrame.Invalidate()
    End Sub
End Class
