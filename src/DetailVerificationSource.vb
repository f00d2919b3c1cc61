''' <summary>
''' Shows one verification source in a panel that fills its parent. Four text boxes are bound
''' through VerificationSourceBindingSource to its Text, CollectionMethod, Frequency and
''' Responsibility properties, so the boxes read and write those properties directly.
''' </summary>
Public Class DetailVerificationSource
    Public VerificationSourceBindingSource As New BindingSource
    Private objCurrentVerificationSource As VerificationSource

    Public Sub New(ByVal verificationsource As VerificationSource)
        InitializeComponent()
        CurrentVerificationSource = verificationsource
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    Public Property CurrentVerificationSource() As VerificationSource
        Get
            Return objCurrentVerificationSource
        End Get
        Set(ByVal value As VerificationSource)
            objCurrentVerificationSource = value
        End Set
    End Property

    ''' <summary>
    ''' Call once per verification source: a second binding to the same control property throws.
    ''' </summary>
    Public Sub LoadItems()

        ' With no verification source, the data source is never set and the boxes stay unbound.
        If CurrentVerificationSource IsNot Nothing Then
            VerificationSourceBindingSource.DataSource = CurrentVerificationSource

            ' Each box binds to the property named in the third argument, and Add throws if the
            ' object has no property of that name.
            tbVerificationSource.DataBindings.Add("Text", VerificationSourceBindingSource, "Text")
            tbCollectionMethod.DataBindings.Add("Text", VerificationSourceBindingSource, "CollectionMethod")
            tbFrequency.DataBindings.Add("Text", VerificationSourceBindingSource, "Frequency")
            tbResponsibility.DataBindings.Add("Text", VerificationSourceBindingSource, "Responsibility")
        End If

    End Sub
End Class
