Public Class DialogPrintIndicators
    Dim intPrintSection As Integer

    ''' <summary>
    ''' Values match the item indexes of cmbPrintLevel, since the selected index is stored as the
    ''' section number.
    ''' </summary>
    Enum PrintSections
        notselected = -1
        printgoals = 0
        printpurposes = 1
        printoutputs = 2
        printactivities = 3
        printall = 4
    End Enum

    ' Constructor
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With cmbPrintLevel
            ' Keep this item order in step with PrintSections; "outputs" at index 2 means
            ' printoutputs.
            .Items.Add("goals")
            .Items.Add("purposes")
            .Items.Add("outputs")
            .Items.Add("activities")
            .Items.Add("- all -")
            ' The SelectedIndexChanged handler is already wired, so this sets intPrintSection to 2
            ' (outputs) as the default.
            .SelectedIndex = 2
        End With

        With cmbTargetGroupName
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' Bind combo box to TargetGroups data grid to capture
            ' all target groups ever used, and if not, to empty string.
            .DataSource = frmLogFrame.LogFrame.TargetGroupNames
        End With

        ' Populate options from My.Settings. Remember it for subsequent runs.
        chkPrintPurpose.Checked = My.Settings.setPrintIndShowPurpose
        chkPrintOutput.Checked = My.Settings.setPrintIndShowOutput
        chkPrintResponse.Checked = My.Settings.setPrintIndShowResponse
        chkPrintRange.Checked = My.Settings.setPrintIndShowRange
        chkPrintTarget.Checked = My.Settings.setPrintIndShowTarget
    End Sub
    Public Property PrintSection() As Integer
        Get
            Return intPrintSection
        End Get
        Set(ByVal Value As Integer)
            intPrintSection = Value
        End Set
    End Property
    Public ReadOnly Property TargetGroupName() As String
        Get
            Return cmbTargetGroupName.SelectedValue.ToString
        End Get
    End Property
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Save selected options in My.Settings for use in subsequent runs.
        My.Settings.setPrintIndShowPurpose = chkPrintPurpose.Checked
        My.Settings.setPrintIndShowOutput = chkPrintOutput.Checked
        My.Settings.setPrintIndShowResponse = chkPrintResponse.Checked
        My.Settings.setPrintIndShowRange = chkPrintRange.Checked
        My.Settings.setPrintIndShowTarget = chkPrintTarget.Checked

        ' Handle dialog closure
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel writes nothing to My.Settings, so checkbox changes made in this session are dropped.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Handle dialog closure
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbPrintLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPrintLevel.SelectedIndexChanged
        ' An index of -1, with no item selected, equals PrintSections.notselected.
        intPrintSection = cmbPrintLevel.SelectedIndex
    End Sub

End Class
