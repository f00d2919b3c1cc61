''' <summary>
''' A text box for a date. DateValue follows the text whenever it reads as a date; an empty date
''' (Date.MinValue) is shown in the window colour, so it does not show.
''' </summary>
Public Class DateTextBox
    Inherits TextBox

    Private datValue As Date

    Public Property DateValue() As Date
        Get
            Return datValue
        End Get
        Set(ByVal value As Date)
            datValue = value
            Text = value.ToString("d")
        End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        Dim datText As Date
        If Date.TryParse(Text, datText) Then
            datValue = datText
            If datText = Date.MinValue Then ForeColor = SystemColors.Window Else ForeColor = SystemColors.WindowText
        Else
            ForeColor = SystemColors.WindowText
        End If
        MyBase.OnTextChanged(e)
    End Sub
End Class
