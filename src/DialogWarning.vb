''' <summary>
''' Asks the user to confirm an action that takes other items with it: the warning, then what
''' follows from it. Yes and No close the dialog with that DialogResult.
''' </summary>
Public Class DialogWarning

    Private intType As Integer

    ''' <summary>
    ''' The kind of warning; 0 is the warning before linked items are deleted.
    ''' </summary>
    Public Property Type() As Integer
        Get
            Return intType
        End Get
        Set(ByVal value As Integer)
            intType = value
        End Set
    End Property

    Public Sub New(ByVal warning As String, ByVal consequence As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblWarning.Text = warning
        lblConsequence.Text = consequence
    End Sub

    Private Sub Yes_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yes_Button.Click
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub No_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles No_Button.Click
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub
End Class
