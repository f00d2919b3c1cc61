''' <summary>
''' An amount of money in a currency (an ISO code such as EUR), with the exchange rate at which it
''' was entered. New amounts take the default currency of the settings.
''' </summary>
Public Class Currency

    Private sngAmount As Single
    Private strCurrencyCode As String = My.Settings.setDefaultCurrency
    Private sngExchangeRate As Single = 1

    Public Sub New()
    End Sub

    Public Sub New(ByVal amount As Single, ByVal currencyCode As String, ByVal exchangeRate As Single)
        Me.Amount = amount
        Me.CurrencyCode = currencyCode
        Me.ExchangeRate = exchangeRate
    End Sub

    Public Property Amount() As Single
        Get
            Return sngAmount
        End Get
        Set(ByVal value As Single)
            sngAmount = value
        End Set
    End Property

    Public Property CurrencyCode() As String
        Get
            Return strCurrencyCode
        End Get
        Set(ByVal value As String)
            strCurrencyCode = value
        End Set
    End Property

    Public Property ExchangeRate() As Single
        Get
            Return sngExchangeRate
        End Get
        Set(ByVal value As Single)
            sngExchangeRate = value
        End Set
    End Property

    ''' <summary>
    ''' The text of a cost cell: the amount with two decimals and group separators in the current
    ''' culture, which parses back as a Single. Example: 1234.5 gives "1,234.50".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Amount.ToString("N2")
    End Function

End Class
