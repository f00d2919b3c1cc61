''' <summary>
''' A details panel that shows one Assumption and edits it through Windows Forms data binding. The
''' assumption constructor stores the object and calls LoadItems, which points
''' AssumptionBindingSource at it and binds the text boxes and combo boxes to its properties. The
''' parameterless constructor binds nothing until CurrentAssumption is set and LoadItems is called.
''' </summary>
Public Class DetailAssumption
    Public AssumptionBindingSource As New BindingSource
    Private ResponsesBindingSource As New BindingSource
    Private objCurrentAssumption As Assumption
    Private boolTypeChanged As Boolean
    Private boolTextSelected As Boolean

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Dock = DockStyle.Fill
    End Sub

    Public Sub New(ByVal assumption As Assumption)
        InitializeComponent()
        ' CurrentAssumption must be set before LoadItems, which does nothing while it is Nothing.
        CurrentAssumption = assumption
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    Public Property CurrentAssumption() As Assumption
        Get
            Return objCurrentAssumption
        End Get
        Set(ByVal value As Assumption)
            objCurrentAssumption = value
        End Set
    End Property

    Public Property TextSelected() As Boolean
        Get
            Return boolTextSelected
        End Get
        Set(ByVal value As Boolean)

            boolTextSelected = value
            ' Refresh repaints the control so a change in selection state shows at once.
            Me.Refresh()

        End Set
    End Property

    Public Sub LoadItems()

        ' Bindings are added, never cleared, so LoadItems should run once per instance, because a
        ' second binding to the same control property makes DataBindings.Add throw.
        If Not CurrentAssumption Is Nothing Then
            AssumptionBindingSource.DataSource = CurrentAssumption

            tbAssumption.DataBindings.Add("Text", _
                AssumptionBindingSource, "Text")

            With cmbRiskCategory
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = CurrentAssumption.RiskCategoriesList
                ' SelectedIndex is bound, so RiskCategory holds a position in RiskCategoriesList,
                ' not the item text; the other list combo boxes work the same way.
                .DataBindings.Add("SelectedIndex", AssumptionBindingSource, "RiskCategory")
            End With

            With cmbLikelihood
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = CurrentAssumption.LikelihoodsList
                .DataBindings.Add("SelectedIndex", AssumptionBindingSource, "Likelihood")
            End With

            With cmbRiskImpact
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = CurrentAssumption.RiskImpactslist
                .DataBindings.Add("SelectedIndex", AssumptionBindingSource, "RiskImpact")
            End With

            ' Formatting is enabled so that FormatString applies, and "P0" shows a whole
            ' percentage, for example 0.25 as 25 with the culture's percent sign.
            tbRiskLevel.DataBindings.Add("Text", AssumptionBindingSource, "RiskLevel", True)
            tbRiskLevel.DataBindings(0).FormatString = "P0"

            With cmbRiskResponse
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = CurrentAssumption.RiskResponsesList
                .DataBindings.Add("SelectedIndex", AssumptionBindingSource, "RiskResponse")
            End With

            tbResponseStrategy.DataBindings.Add("Text", AssumptionBindingSource, "ResponseStrategy")

            With cmbRiskOwner
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                ' DropDown style with a Text binding lets a typed owner name that is not among the
                ' partner names still be stored.
                .DropDownStyle = ComboBoxStyle.DropDown
                .DataSource = My.Forms.frmLogFrame.LogFrame.PartnerNames
                .DataBindings.Add("Text", AssumptionBindingSource, "RiskOwner")
            End With

        End If

    End Sub
End Class
