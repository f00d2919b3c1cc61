''' <summary>
''' The planning of an activity. Each control is named after the Activity property it edits, so
''' that the LF controls record their edits for undo under that name.
''' </summary>
Public Class DetailActivity
    Public ActivityBindingSource As New BindingSource
    Private objCurrentActivity As Activity

    Public Sub New(ByVal activity As Activity)
        InitializeComponent()
        CurrentActivity = activity
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    Public Property CurrentActivity() As Activity
        Get
            Return objCurrentActivity
        End Get
        Set(ByVal value As Activity)
            objCurrentActivity = value
        End Set
    End Property

    ''' <summary>
    ''' Call once per activity: a second binding to the same control property throws.
    ''' </summary>
    Public Sub LoadItems()

        If CurrentActivity IsNot Nothing Then
            ActivityBindingSource.DataSource = CurrentActivity

            tbActivity.DataBindings.Add("Text", ActivityBindingSource, "Text")

            ' An unset start date (Date.MinValue) lies below the range of the picker, so today is
            ' shown instead.
            Dim bndStartDate As Binding = ntbStartDate.DataBindings.Add("Value", ActivityBindingSource, "StartDate", True)
            AddHandler bndStartDate.Format, AddressOf StartDate_Format

            ' A start relative to a key moment or another activity. The activity itself is left
            ' out of the list, because it cannot be its own reference.
            ntbPeriod.DataBindings.Add("Text", ActivityBindingSource, "Period", True)
            SetUnitList(cmbPeriodUnit, "PeriodUnit")
            With cmbPeriodDirection
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = KeyMoment.DirectionValuesList
                .DataBindings.Add("SelectedIndex", ActivityBindingSource, "PeriodDirection")
            End With
            Dim lstReferenceMoments As List(Of IdValuePair) = frmLogFrame.LogFrame.ReferenceMomentsList
            lstReferenceMoments.RemoveAll(Function(p) p.Id.Equals(CurrentActivity.Guid))
            With cmbGuidReferenceMoment
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = lstReferenceMoments
                .ValueMember = "Id"
                .DisplayMember = "Value"
                .DataBindings.Add("SelectedValue", ActivityBindingSource, "GuidReferenceMoment")
            End With

            ntbDuration.DataBindings.Add("Text", ActivityBindingSource, "Duration", True)
            SetUnitList(cmbDurationUnit, "DurationUnit")

            ntbPreparation.DataBindings.Add("Text", ActivityBindingSource, "Preparation", True)
            SetUnitList(cmbPreparationUnit, "PreparationUnit")
            chkPreparationRepeat.DataBindings.Add("Checked", ActivityBindingSource, "PreparationRepeat")

            ntbFollowUp.DataBindings.Add("Text", ActivityBindingSource, "FollowUp", True)
            SetUnitList(cmbFollowUpUnit, "FollowUpUnit")
            chkFollowUpRepeat.DataBindings.Add("Checked", ActivityBindingSource, "FollowUpRepeat")

            ntbRepeat.DataBindings.Add("Text", ActivityBindingSource, "Repeat", True)
            SetUnitList(cmbRepeatUnit, "RepeatUnit")
            ntbRepeatTimes.DataBindings.Add("Text", ActivityBindingSource, "RepeatTimes", True)

            ' As the risk owner of an assumption, the organisation may be a partner or any name.
            With cmbOrganisation
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDown
                .DataSource = frmLogFrame.LogFrame.PartnerNames
                .DataBindings.Add("Text", ActivityBindingSource, "Organisation")
            End With

            With cmbLocation
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDown
                .DataSource = frmLogFrame.LogFrame.ActivitiesLocationsList
                .DataBindings.Add("Text", ActivityBindingSource, "Location")
            End With

            ntbType.DataBindings.Add("Text", ActivityBindingSource, "Type", True)
        End If

    End Sub

    ''' <summary>
    ''' The units are indexes into KeyMoment.DurationUnitsList. The list is set before the binding
    ''' so that the bound SelectedIndex refers to its items.
    ''' </summary>
    Private Sub SetUnitList(ByVal cmbUnit As ComboBox, ByVal strPropertyName As String)
        With cmbUnit
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = KeyMoment.DurationUnitsList
            .DataBindings.Add("SelectedIndex", ActivityBindingSource, strPropertyName)
        End With
    End Sub

    Private Sub StartDate_Format(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If e.Value = Date.MinValue Then e.Value = Today
    End Sub
End Class
