''' <summary>
''' A modal dialog that collects the options for printing a planning: which output, which planning
''' elements, what period granularity, the date range and whether links are shown. The constructor
''' fills the three combo boxes and the two date boxes, taking the start selections from saved
''' settings. Each control's change or validation handler then copies its value into a public
''' property, and those properties keep the choices after the dialog closes. The show-links choice
''' is the exception: it is written straight to settings instead of being kept in a property.
''' </summary>
Public Class DialogPrintPlanning
    Private objGuid As Guid
    Private intView As Integer
    Private intPlanningElements As Integer

    Public Property OutputGuid() As System.Guid
        Get
            Return objGuid
        End Get
        Set(ByVal value As System.Guid)
            objGuid = value
        End Set
    End Property
    Public Property PlanningElements() As Integer
        Get
            Return intPlanningElements
        End Get
        Set(ByVal value As Integer)
            intPlanningElements = value
        End Set
    End Property
    Public Property PeriodView() As Integer
        Get
            Return intView
        End Get
        Set(ByVal value As Integer)
            ' Maps the combo index to a stored view code. Indices 0 to 2 are kept as they are,
            ' while index 3 (Years) is stored as 5. Any other value, including -1 when nothing is
            ' selected, leaves the previous code unchanged.
            Select Case value
                Case 0
                    intView = 0
                Case 1
                    intView = 1
                Case 2
                    intView = 2
                Case 3
                    intView = 5
            End Select
        End Set
    End Property

    Private datPeriodFrom As Date
    Private datPeriodUntil As Date

    ''' <summary>
    ''' Declared without a type, so this property is Object, and setting it converts the value into
    ''' the Date field.
    ''' </summary>
    Public Property PeriodFrom()
        Get
            Return datPeriodFrom
        End Get
        Set(ByVal value)
            datPeriodFrom = value
        End Set
    End Property

    Public Property PeriodUntil()
        Get
            Return datPeriodUntil
        End Get
        Set(ByVal value)
            datPeriodUntil = value
        End Set
    End Property
    Public Sub New(ByVal PeriodStart As Date, ByVal PeriodEnd As Date)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PeriodFrom = PeriodStart
        PeriodUntil = PeriodEnd

        With cmbSelectOutput
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' Binding selects the first entry and raises SelectedValueChanged, which sets
            ' OutputGuid. The handler casts each item to IdValuePair, so the list must hold that
            ' type.
            .DataSource = frmLogFrame.LogFrame.OutputsList
            .ValueMember = "Id"
            .DisplayMember = "Value"
        End With

        With cmbShowElements
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.Add("Show both key moments and activities")
            .Items.Add("Show activities only")
            .Items.Add("Show key moments only")
            ' Setting the index raises SelectedIndexChanged, which is what first fills
            ' PlanningElements. The saved value must be 0 to 2 to match the three items.
            .SelectedIndex = My.Settings.setPlanningElements
        End With

        With cmbSelectView
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.Add("Days")
            .Items.Add("Weeks")
            .Items.Add("Months")
            .Items.Add("Years")
            ' This also goes through the change handler into PeriodView, so a saved 3 becomes view
            ' code 5.
            .SelectedIndex = My.Settings.setPlanningActivitiesPeriod
        End With
        ' "d" is the current culture's short date pattern, which Date.TryParse reads back in the
        ' Validated handlers.
        dtbPeriodFrom.Text = PeriodStart.ToString("d")
        dtbPeriodUntil.Text = PeriodEnd.ToString("d")

        chkShowLinks.Checked = My.Settings.setPrintPlanningShowLinks

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub cmbSelectOutput_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectOutput.SelectedValueChanged
        OutputGuid = DirectCast(cmbSelectOutput.SelectedItem, IdValuePair).Id
    End Sub

    Private Sub cmbSelectView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectView.SelectedIndexChanged
        PeriodView = cmbSelectView.SelectedIndex
    End Sub

    Private Sub dtbPeriodFrom_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtbPeriodFrom.Validated
        Dim datTempValue As Date
        ' Text that cannot be parsed keeps the earlier PeriodFrom, and no message is shown.
        If Date.TryParse(dtbPeriodFrom.Text, datTempValue) Then
            PeriodFrom = datTempValue
        End If
    End Sub

    Private Sub dtbPeriodUntil_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtbPeriodUntil.Validated
        Dim datTempValue As Date
        If Date.TryParse(dtbPeriodUntil.Text, datTempValue) Then
            PeriodUntil = datTempValue
        End If
    End Sub

    Private Sub chkShowLinks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowLinks.CheckedChanged
        ' The setting changes at once, so a later Cancel does not undo it.
        My.Settings.setPrintPlanningShowLinks = chkShowLinks.Checked
    End Sub

    Private Sub cmbShowElements_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbShowElements.SelectedIndexChanged
        PlanningElements = cmbShowElements.SelectedIndex
    End Sub
End Class
