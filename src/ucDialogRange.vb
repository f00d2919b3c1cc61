''' <summary>
''' Dialog for entering a value range: a minimum and a maximum value, each with a comparison
''' operator picked from a combo box. The bounds and operators it checks against are held in the
''' four Range properties. When either value box is validated, CheckWithinRange compares its value
''' with those bounds; on failure it shows a message and cancels validation. OK closes the dialog
''' with an OK result unless both operator boxes have text and the entered minimum exceeds the
''' entered maximum. Choosing "=" as the minimum operator hides all maximum controls.
''' </summary>
Public Class ucDialogRange
#Region " Declarations "
    Private sngRangeMinValue As Single
    Private strRangeOpMin As String
    Private sngRangeMaxValue As Single
    Private strRangeOpMax As String
#End Region

#Region " Properties "
    Public Property RangeMinValue() As Single
        Get
            Return sngRangeMinValue
        End Get
        Set(ByVal value As Single)
            sngRangeMinValue = value
        End Set
    End Property

    ''' <summary>
    ''' Only "&gt;" and "&gt;=" are acted on by CheckWithinRange; an empty string or any other text
    ''' skips the lower-bound check.
    ''' </summary>
    Public Property RangeOpMin() As String
        Get
            Return strRangeOpMin
        End Get
        Set(ByVal value As String)
            strRangeOpMin = value
        End Set
    End Property
    Public Property RangeMaxValue() As Single
        Get
            Return sngRangeMaxValue
        End Get
        Set(ByVal value As Single)
            sngRangeMaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' Only "&lt;" and "&lt;=" are acted on by CheckWithinRange; an empty string or any other text
    ''' skips the upper-bound check.
    ''' </summary>
    Public Property RangeOpMax() As String
        Get
            Return strRangeOpMax
        End Get
        Set(ByVal value As String)
            strRangeOpMax = value
        End Set
    End Property
#End Region

#Region " Private functions "
    ''' <summary>
    ''' Builds one message covering both bounds. For example, with "&gt;" 0 and "&lt;=" 10, value 0
    ''' fails the minimum and yields "Enter a value that is larger than 0 and smaller than or equal
    ''' to 10.", while value 11 yields only "smaller than or equal to 10".
    ''' </summary>
    Private Function CheckWithinRange(ByVal sngValue As Single) As Boolean
        Dim blnCheck As Boolean = True
        Dim strMessage As String = ""
        Dim strTitle As String
        Dim strRangeValues As String

        ' Check if value is not too low
        If RangeOpMin <> "" Then
            Select Case RangeOpMin
                Case ">"
                    If sngValue <= sngRangeMinValue Then
                        blnCheck = False
                        strMessage = "larger than " & sngRangeMinValue.ToString & " "
                    End If
                Case ">="
                    If sngValue < sngRangeMinValue Then
                        blnCheck = False
                        strMessage = "larger than or equal to " & sngRangeMinValue.ToString & " "
                    End If
            End Select
        End If

        ' Check if value is not too high
        If RangeOpMax <> "" Then
            Select Case RangeOpMax
                Case "<"
                    ' The "Or blnCheck = False" adds the upper bound to the message whenever the
                    ' lower check already failed, even if the value is below the maximum.
                    If sngValue >= sngRangeMaxValue Or blnCheck = False Then
                        blnCheck = False
                        ' Joins the two halves; the lower-bound text already ends in a space.
                        If strMessage <> "" Then strMessage = strMessage & "and "
                        strMessage = strMessage & "smaller than " & sngRangeMaxValue.ToString
                    End If
                Case "<="
                    ' Same rule as the "<" case, with the bound itself allowed.
                    If sngValue > sngRangeMaxValue Or blnCheck = False Then
                        blnCheck = False
                        If strMessage <> "" Then strMessage = strMessage & "and "
                        strMessage = strMessage & "smaller than or equal to " & sngRangeMaxValue.ToString
                    End If
            End Select
        End If

        ' If value was not within range give message and return false
        If Not blnCheck Then
            strTitle = "Value out of range"
            strRangeValues = "The value you entered falls outside of the range of values that you've defined." & vbLf & _
                "Enter a value that is " & Trim(strMessage) & "."
            MsgBox(strRangeValues, MsgBoxStyle.Information, strTitle)
            Return False
        End If
        Return True
    End Function
#End Region

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim strMessage As String

        ' Check whether min is smaller than max
        If cmbOpMin.Text <> "" And cmbOpMax.Text <> "" And tbMinValue.Value > tbMaxValue.Value Then
            strMessage = "The minimum value must be smaller than the maximum value"
            MsgBox(strMessage)
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmbOpMin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOpMin.SelectedIndexChanged
        ' "=" means a single value, so every maximum control is hidden; any other selection shows
        ' them again.
        If cmbOpMin.SelectedValue = "=" Then
            lblMaxValue.Visible = False
            lblMaxValueDescription.Visible = False
            cmbOpMax.Visible = False
            tbMaxValue.Visible = False
        Else
            lblMaxValue.Visible = True
            lblMaxValueDescription.Visible = True
            cmbOpMax.Visible = True
            tbMaxValue.Visible = True
        End If
    End Sub

    Private Sub tbMinValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbMinValue.Validating
        ' An empty box is not checked, so it can lose focus freely.
        If tbMinValue.Text <> "" Then
            ' Cancelling keeps focus in the box until the value is in range.
            If Not CheckWithinRange(tbMinValue.Value) Then e.Cancel = True
        End If
    End Sub

    Private Sub tbMaxValue_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tbMaxValue.Validating
        If tbMaxValue.Text <> "" Then
            If Not CheckWithinRange(tbMaxValue.Value) Then e.Cancel = True
        End If
    End Sub

End Class
