''' <summary>
''' A dialog that lets the user pick which logframe level to export (goals, purposes, outputs,
''' activities or all) and which indicator details to include, then starts a Word export for that
''' level. The checkbox states are loaded from My.Settings in the constructor and written back when
''' OK is clicked. The combo box index is stored as the section number, which OK passes to
''' WordIO.ExportIndicatorsToNewDocument.
''' </summary>
Public Class DialogExportToWordIndicators

    ''' <summary>
    ''' The values run from 0 in the same order as the combo box items, so index 3 equals
    ''' SelectActivities and -1 matches a combo box with no selection.
    ''' </summary>
    Public Enum SectionNames As Integer
        NotSelected = -1
        SelectGoals
        SelectPurposes
        SelectOutputs
        SelectActivities
        SelectAll
    End Enum

#Region "Local variables"

    ''' <summary>
    ''' Holds the combo box's current index; cmbPrintLevel_SelectedIndexChanged keeps it up to date.
    ''' </summary>
    Private intSection As Integer

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        cmbPrintLevel.Items.Add("goals")
        cmbPrintLevel.Items.Add("purposes")
        cmbPrintLevel.Items.Add("outputs")
        cmbPrintLevel.Items.Add("activities")
        cmbPrintLevel.Items.Add("- all -")
        ' Setting index 2 raises SelectedIndexChanged, so Section starts at 2 (SelectOutputs)
        ' before the user does anything.
        cmbPrintLevel.SelectedIndex = 2

        'restore selected checkboxes
        Me.chkPrintPurpose.Checked = My.Settings.setPrintIndShowPurpose
        Me.chkPrintOutput.Checked = My.Settings.setPrintIndShowOutput
        Me.chkPrintResponse.Checked = My.Settings.setPrintIndShowResponse
        Me.chkPrintRange.Checked = My.Settings.setPrintIndShowRange
        Me.chkPrintTarget.Checked = My.Settings.setPrintIndShowTarget

    End Sub

#Region "Public properties"

    ''' <summary>
    ''' A caller can set this value, but any later change of the combo box selection overwrites it.
    ''' </summary>
    Public Property Section() As Integer
        Get
            Return intSection
        End Get
        Set(ByVal value As Integer)
            intSection = value
        End Set
    End Property

#End Region

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'set checkboxes as default for next time
        My.Settings.setPrintIndShowPurpose = Me.chkPrintPurpose.Checked
        My.Settings.setPrintIndShowOutput = Me.chkPrintOutput.Checked
        My.Settings.setPrintIndShowResponse = Me.chkPrintResponse.Checked
        My.Settings.setPrintIndShowRange = Me.chkPrintRange.Checked
        My.Settings.setPrintIndShowTarget = Me.chkPrintTarget.Checked

        'close dialog
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

        'do actual writing
        Dim objWordIO As New WordIO
        ' The export runs after DialogResult is set and Close is called, and it is passed the
        ' section index chosen in the combo box.
        objWordIO.ExportIndicatorsToNewDocument(Me.Section)

        objWordIO = Nothing
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbPrintLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPrintLevel.SelectedIndexChanged
        Me.intSection = cmbPrintLevel.SelectedIndex
    End Sub
End Class
