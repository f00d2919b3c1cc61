Public Class DetailGoal
    ''' <summary>
    ''' Bound to the main form's LogFrame. The controls' names give the LogFrame properties they
    ''' write, so that their undo entries name those properties.
    ''' </summary>
    Public ProjectBindingSource As New BindingSource

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    ''' <summary>
    ''' Call once per control: a second binding to the same control property throws.
    ''' </summary>
    Public Sub LoadItems()
        ProjectBindingSource.DataSource = frmLogFrame.LogFrame

        tbProjectTitle.DataBindings.Add("Text", ProjectBindingSource, "ProjectTitle")

        ' The handler is attached before the binding is added, which shows the value at once.
        Dim bndStartDate As New Binding("Value", ProjectBindingSource, "StartDate")
        AddHandler bndStartDate.Format, AddressOf StartDate_Format
        ntbStartDate.DataBindings.Add(bndStartDate)

        ntbDuration.DataBindings.Add("Text", ProjectBindingSource, "Duration")

        With cmbDurationUnit
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' DurationUnit holds a DurationUnits value, so the list is the enum's names in their order.
            .DataSource = [Enum].GetNames(GetType(LogFrame.DurationUnits))
            .DataBindings.Add("SelectedIndex", ProjectBindingSource, "DurationUnit")
        End With

        ShowEndDate()

        lvPartners.Organisations = frmLogFrame.LogFrame.Partners
    End Sub

    ''' <summary>
    ''' A log frame without a start date returns Date.MinValue, which a DateTimePicker cannot show;
    ''' it shows today until a date is chosen.
    ''' </summary>
    Private Sub StartDate_Format(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If CDate(e.Value) = Date.MinValue Then e.Value = Today
    End Sub

    ''' <summary>
    ''' The end date is the start date plus the duration in its unit. Nothing is set while there is
    ''' no start date or no duration.
    ''' </summary>
    Public Sub ModifyEndDate()
        With frmLogFrame.LogFrame
            If .StartDate > Date.MinValue And .Duration > 0 Then
                Select Case .DurationUnit
                    Case LogFrame.DurationUnits.Days
                        .EndDate = .StartDate.AddDays(.Duration)
                    Case LogFrame.DurationUnits.Weeks
                        .EndDate = .StartDate.AddDays(.Duration * 7)
                    Case LogFrame.DurationUnits.Months
                        .EndDate = .StartDate.AddMonths(CInt(.Duration))
                    Case LogFrame.DurationUnits.Years
                        .EndDate = .StartDate.AddYears(CInt(.Duration))
                End Select
            End If
        End With
        ShowEndDate()
    End Sub

    Private Sub ShowEndDate()
        If frmLogFrame.LogFrame.EndDate > Date.MinValue Then
            tbEndDate.Text = frmLogFrame.LogFrame.EndDate.ToShortDateString
        Else
            tbEndDate.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The bindings have written the new value to the log frame before Validated is raised.
    ''' </summary>
    Private Sub ProjectPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntbStartDate.Validated, ntbDuration.Validated, cmbDurationUnit.Validated
        ModifyEndDate()
    End Sub

    Private Sub ToolStripButtonNewPartner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewPartner.Click
        lvPartners.NewOrganisation()
    End Sub

    Private Sub ToolStripButtonEditPartner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditPartner.Click
        lvPartners.EditOrganisation()
    End Sub

    Private Sub ToolStripButtonRemovePartner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemovePartner.Click
        lvPartners.RemoveOrganisation()
    End Sub
End Class
