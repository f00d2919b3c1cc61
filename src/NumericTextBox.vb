Imports System.Globalization

Public Class NumericTextBox

    Inherits TextBox

#Region "Class level variables"
    ''' <summary>
    ''' Holds the last number parsed from Text. Clearing the text leaves it unchanged.
    ''' </summary>
    Private sngValue As Single
    Private boolSpaceOK As Boolean = False
    Private intNrDecimals As Integer
    Private strUnit As String
    Private boolIsCurrency As Boolean
    Private boolIsPercentage As Boolean
#End Region

#Region "Value properties"
    Public Property Value() As Single
        Get
            Return sngValue
        End Get
        Set(ByVal Value As Single)
            sngValue = Value
        End Set
    End Property

    Public Property IsCurrency As Boolean
        Get
            Return boolIsCurrency
        End Get
        Set(ByVal value As Boolean)
            boolIsCurrency = value
            ' Turning currency on also allows spaces. Turning it off leaves AllowSpace as it was.
            If value Then boolSpaceOK = True
        End Set
    End Property

    ''' <summary>
    ''' Empty text gives 0. Text CDec cannot read, such as text with a unit, throws.
    ''' </summary>
    Public ReadOnly Property IntValue() As Integer
        Get
            If Text <> "" Then
                Return CInt(CDec(Text))
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property DecimalValue() As Decimal
        Get
            If Text <> "" Then
                Return Decimal.Parse((CDec(Text)))
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "Unit Properties"
    Public Property NrDecimals() As Integer
        Get
            Return intNrDecimals
        End Get
        Set(ByVal Value As Integer)
            intNrDecimals = Value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return strUnit
        End Get
        Set(ByVal Value As String)
            strUnit = Value
        End Set
    End Property

    Public Property IsPercentage() As Boolean
        Get
            Return boolIsPercentage
        End Get
        Set(ByVal Value As Boolean)
            boolIsPercentage = Value
        End Set
    End Property

    Public Property AllowSpace() As Boolean
        Get
            Return boolSpaceOK
        End Get
        Set(ByVal Value As Boolean)
            boolSpaceOK = Value
        End Set
    End Property

#End Region

#Region "Keypress"
    ''' <summary>
    ''' Only typed keys are filtered. Sign and separators pass at any position and any number of
    ''' times, so Text can still fail to parse.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

        MyBase.OnKeyPress(e)
        Dim format As Globalization.NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
        Dim decimalSep As String = format.NumberDecimalSeparator
        Dim groupSep As String = format.NumberGroupSeparator
        Dim negativeSign As String = format.NegativeSign
        Dim KeyInput As String = e.KeyChar.ToString

        If Char.IsDigit(e.KeyChar) Then
            ' Digits are OK
        ElseIf KeyInput.Equals(decimalSep) Then
            ' Decimal separator is OK
        ElseIf KeyInput.Equals(groupSep) Then
            ' Grouping separator is OK
        ElseIf KeyInput.Equals(negativeSign) Then
            ' Handle negatives
        ElseIf e.KeyChar = ControlChars.Back Or e.KeyChar = ControlChars.Tab Then
            ' Let the BACKSPACE and TAB key be processed
        ElseIf boolSpaceOK AndAlso e.KeyChar = ControlChars.Space Then
            ' let the space key be processed
        Else
            ' Swallow this invalid key
            e.Handled = True
        End If
    End Sub
#End Region

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)

        ' Shows the bare Value for editing, without unit or grouping. Zero shows an empty box.
        If Me.Value <> 0 Then
            Me.Text = Me.Value.ToString
        Else
            Me.Clear()
        End If

    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Value is updated before base raises TextChanged, so handlers see the new number.
        ' Unparsable text leaves Value as it was.
        If Text <> "" Then
            Try
                Value = ConvertToSingle(Text)
            Catch ex As FormatException
            End Try
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
        DisplayAsUnit()
    End Sub

    Public Sub DisplayAsUnit()
        ' Any parse or format failure leaves the text as it was.
        Try
            Dim sngValue As Double = ConvertToSingle(Me.Text)

            ' With NrDecimals 2 and Unit "kg", this builds "#,##0.00\ 'kg'". That shows 1234.5 as
            ' "1,234.50 kg" in en-US. With 0 decimals the trailing "." shows no fraction.
            Dim strFormat As String = "#,##0."
            If Not Me.IsPercentage Then
                ' Append the Unit description to the format as literal
                If Me.NrDecimals > 0 Then
                    For i = 1 To Me.NrDecimals
                        strFormat += "0"
                    Next
                End If

                If Not Me.Unit Is Nothing And Me.Unit <> "" Then
                    strFormat += "\ " + "'" + Me.Unit + "'"
                End If
            Else
                ' P multiplies by 100, so 0.125 with 2 decimals shows as 12.50 with the culture's
                ' percent sign.
                strFormat = "P" + Me.NrDecimals.ToString("00")
            End If

            ' Setting Text re-enters OnTextChanged, which strips the unit and parses again into
            ' Value.
            Me.Text = sngValue.ToString(strFormat)
        Catch ex As Exception
        End Try
    End Sub

#Region "Private helper functions"
    ''' <summary>
    ''' The unit is stripped only when the text ends with it, but Replace removes every occurrence.
    ''' Empty text gives 0. Anything else must parse in the current culture. It is read as a Double,
    ''' so that DisplayAsUnit shows an amount such as 1234567.89 with all its digits.
    ''' </summary>
    Private Function ConvertToSingle(ByVal strText As String) As Double
        ' remove unit from the text
        If Me.Unit <> "" Then
            Dim tmpUnit As String = Me.Unit
            If strText.EndsWith(tmpUnit) Then
                strText = Trim(strText.Replace(tmpUnit, ""))
            End If
        End If

        ' remove the percent sign shown by the "P" format and undo its scaling
        If Me.IsPercentage Then
            Dim pctSymbol As String = CultureInfo.CurrentCulture.NumberFormat.PercentSymbol
            If strText.Contains(pctSymbol) Then
                strText = strText.Replace(pctSymbol, "").Trim()
                If strText <> "" Then Return Convert.ToDouble(strText) / 100
            End If
        End If

        If strText <> "" Then
            Return Convert.ToDouble(strText)
        Else
            Return 0
        End If

    End Function

#End Region
End Class
