''' <summary>
''' Edits one target group property in place, as DialogKeyMoment does with a key moment. The values
''' of a list are typed one per line and stored when OK is clicked.
''' </summary>
Public Class DialogTargetGroupProperty

    Dim TargetGroupPropertyBindingSource As BindingSource = New BindingSource

    Dim objTargetGroupProperty As TargetGroupProperty

    ''' <summary>
    ''' The property edited; with Nothing handed to New it is a new one.
    ''' </summary>
    Public Property TargetGroupProperty() As TargetGroupProperty
        Get
            Return objTargetGroupProperty
        End Get
        Set(ByVal value As TargetGroupProperty)
            objTargetGroupProperty = value
        End Set
    End Property

    Public Sub New(ByVal selTargetGroupProperty As TargetGroupProperty)

        ' This call is required by the designer.
        InitializeComponent()

        If selTargetGroupProperty Is Nothing Then selTargetGroupProperty = New TargetGroupProperty
        Me.TargetGroupProperty = selTargetGroupProperty

        LoadItems()

    End Sub

    Public Sub LoadItems()

        TargetGroupPropertyBindingSource.DataSource = TargetGroupProperty

        tbPropertyName.DataBindings.Add("Text", TargetGroupPropertyBindingSource, "PropertyName")

        ' The names of the types come from the property itself, in the order of PropertyTypes.
        Dim lstTypeNames As New List(Of String)
        Dim objType As New TargetGroupProperty
        For Each intType As Integer In [Enum].GetValues(GetType(TargetGroupProperty.PropertyTypes))
            objType.PropertyType = intType
            lstTypeNames.Add(objType.PropertyTypeName)
        Next

        With cmbPropertyType
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            .DataSource = lstTypeNames
            .DataBindings.Add("SelectedIndex", TargetGroupPropertyBindingSource, "PropertyType")
        End With

        ntbNrDecimals.DataBindings.Add("Text", TargetGroupPropertyBindingSource, "NrDecimals")
        tbUnit.DataBindings.Add("Text", TargetGroupPropertyBindingSource, "Unit")

        If TargetGroupProperty.PropertyValues IsNot Nothing Then
            tbPropertyValues.Lines = TargetGroupProperty.PropertyValues.ToArray
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim lstValues As New List(Of String)
        For Each strValue As String In tbPropertyValues.Lines
            If Trim(strValue) <> "" Then lstValues.Add(Trim(strValue))
        Next
        TargetGroupProperty.PropertyValues = lstValues

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
