''' <summary>
''' Dialog that lets the user choose which level of the log frame to print and exposes the choice as
''' an integer matching PrintSections. The combo box items are added in the enum's order, so the
''' combo box's selected index is stored directly as the section value.
''' </summary>
Public Class DialogPrintPMF
    'members
    Private intPrintSection As Integer
    'enumerators
    Enum PrintSections
        ''' <summary>
        ''' Matches the value a ComboBox reports for SelectedIndex when nothing is selected.
        ''' </summary>
        notselected = -1
        printgoals = 0
        printpurposes = 1
        printoutputs = 2
        printall = 3
    End Enum
   
    'constructor
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With cmbPrintLevel
            .Items.Add("goals")
            .Items.Add("purposes")
            .Items.Add("outputs")
            .Items.Add("- all -")
            ' Setting the default to outputs raises SelectedIndexChanged, so intPrintSection
            ' starts at 2.
            .SelectedIndex = 2
        End With


    End Sub
    'properties
    Public Property PrintSection() As Integer
        Get
            Return Me.intPrintSection
        End Get
        Set(ByVal Value As Integer)
            Me.intPrintSection = Value
        End Set
    End Property


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbPrintLevel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPrintLevel.SelectedIndexChanged
        ' This works only while the item order matches the enum; for example, index 3 ("- all -")
        ' equals printall.
        Me.intPrintSection = cmbPrintLevel.SelectedIndex
    End Sub
End Class
