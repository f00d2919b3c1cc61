''' <summary>
''' Holds one risk register row: paired sort-number and RTF strings under the Asm and Struct
''' prefixes, response text and strategy, likelihood and impact text, and a numeric risk level. Two
''' read-only properties build display text from these fields. Response joins the response text and
''' strategy. RiskLevelText combines likelihood, the leading part of the impact text and the level
''' as a percentage. RiskRegisterRows is the matching ordered collection on CollectionBase, and it
''' reports bad indices by message box or a Nothing result rather than an exception.
''' </summary>
Public Class RiskRegisterRow
    Private strAsmSortNumber As String
    Public Property AsmSortNumber() As String
        Get
            Return strAsmSortNumber
        End Get
        Set(ByVal Value As String)
            strAsmSortNumber = Value
        End Set
    End Property

    Private strAsmRtf As String
    Public Property AsmRtf() As String
        Get
            Return strAsmRtf
        End Get
        Set(ByVal Value As String)
            strAsmRtf = Value
        End Set
    End Property

    Private strRiskResponseText As String
    Public Property RiskResponseText() As String
        Get
            Return strRiskResponseText
        End Get
        Set(ByVal Value As String)
            strRiskResponseText = Value
        End Set
    End Property

    Private strResponseStrategy As String
    Public Property ResponseStrategy() As String
        Get
            Return strResponseStrategy
        End Get
        Set(ByVal Value As String)
            strResponseStrategy = Value
        End Set
    End Property
    Public ReadOnly Property Response() As String
        ' Concatenates riskresponsetext and responsestrategy
        Get
            Dim strTemp As String
            strTemp = RiskResponseText
            ' The line feed goes in only when RiskResponseText is non-empty; VB string comparison
            ' treats Nothing as equal to "", so a missing text also yields just the strategy.
            ' "Monitor" and "Accept" give "Monitor" & vbLf & "Accept", while "" and "Accept" give
            ' "Accept".
            If strTemp <> "" Then strTemp = strTemp & vbLf
            strTemp = strTemp & ResponseStrategy
            Return strTemp
        End Get
    End Property
    Private strStructSortNumber As String
    Public Property StructSortNumber() As String
        Get
            Return strStructSortNumber
        End Get
        Set(ByVal Value As String)
            strStructSortNumber = Value
        End Set
    End Property

    Private strStructRtf As String
    Public Property StructRtf() As String
        Get
            Return strStructRtf
        End Get
        Set(ByVal Value As String)
            strStructRtf = Value
        End Set
    End Property

    Private strLikelihoodText As String
    Public Property LikelihoodText() As String
        Get
            Return strLikelihoodText
        End Get
        Set(ByVal Value As String)
            strLikelihoodText = Value
        End Set
    End Property

    Private strRiskImpactText As String
    Public Property RiskImpactText() As String
        Get
            Return strRiskImpactText
        End Get
        Set(ByVal Value As String)
            strRiskImpactText = Value
        End Set
    End Property

    Private sngRiskLevel As Single
    Public Property RiskLevel() As Single
        Get
            Return sngRiskLevel
        End Get
        Set(ByVal Value As Single)
            sngRiskLevel = Value
        End Set
    End Property
    Public ReadOnly Property RiskLevelText() As String
        Get
            Dim strTmp() As String
            Dim strTemp As String = ""
            ' Returns "" whenever RiskImpactText is Nothing, whatever the other fields hold.
            If RiskImpactText IsNot Nothing Then
                strTemp = RiskImpactText
                ' Only the text before the first hyphen is kept, trimmed: "High - serious delay"
                ' becomes "High"; with no hyphen the whole text is kept.
                strTmp = strTemp.Split("-")
                strTemp = Trim(strTmp(0))
                ' P0 multiplies by 100 and rounds to a whole percent, so RiskLevel is read as a
                ' fraction: 0.25 shows as 25% under a culture such as en-US. LikelihoodText is
                ' used as is, and Nothing there prints as empty.
                strTemp = "Likelihood: " & LikelihoodText & vbLf & "Potential impact: " & strTemp & vbLf & "Risk level: " & RiskLevel.ToString("P0")
            End If
            Return strTemp
        End Get
    End Property
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Takes all nine fields in one call, in the order Asm pair, response text, strategy, Struct
    ''' pair, likelihood, impact and level.
    ''' </summary>
    Public Sub New(ByVal newAsmSortNumber As String, ByVal newAsmRtf As String, ByVal riskresponse As String, ByVal newResponseStrategy As String, ByVal newStructSortNumber As String, ByVal newStructRtf As String, ByVal likelihood As String, ByVal riskimpact As String, ByVal newRiskLevel As Single)
        AsmSortNumber = newAsmSortNumber
        AsmRtf = newAsmRtf
        RiskResponseText = riskresponse
        ResponseStrategy = newResponseStrategy
        StructSortNumber = newStructSortNumber
        StructRtf = newStructRtf
        LikelihoodText = likelihood
        RiskImpactText = riskimpact
        RiskLevel = newRiskLevel
    End Sub
End Class
Public Class RiskRegisterRows
    Inherits CollectionBase
    Public Sub New()
    End Sub
    Public Sub Add(ByVal row As RiskRegisterRow)
        List.Add(row)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal row As RiskRegisterRow)
        ' Index Count appends; anything above it or below 0 only shows the message.
        If index > Count Or index < 0 Then
            MessageBox.Show("Index not valid!")
        ElseIf index = Count Then
            List.Add(row)
        Else
            List.Insert(index, row)
        End If
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ' Overload remove to accept a RiskRegisterRow parameter
    Public Sub Remove(ByVal row As RiskRegisterRow)
        ' Check first to see if row exists in list
        If Not List.Contains(row) Then
            ' Matching uses reference identity, since RiskRegisterRow does not override Equals.
            MessageBox.Show("RiskTableRow not in list!")
            Exit Sub
        End If

        List.Remove(row)
    End Sub

    Public Sub RemoveRange(ByVal index As Integer, ByVal count As Integer)
        ' Repeats RemoveAt at the same position as later rows shift down. Once the list end is
        ' reached, the remaining passes do nothing, so an oversized count simply clears the tail.
        For i As Integer = index To index + count - 1
            If index <= List.Count - 1 Then
                List.RemoveAt(index)
            End If
        Next
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal index As Integer) As RiskRegisterRow
        Get
            ' Returns Nothing for an out-of-range index instead of throwing.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            End If
            Return DirectCast(List.Item(index), RiskRegisterRow)
        End Get
    End Property

    Public Function IndexOf(ByVal row As RiskRegisterRow) As Integer
        Return List.IndexOf(row)
    End Function
    Public Function Contains(ByVal row As RiskRegisterRow) As Boolean
        Return List.Contains(row)
    End Function

End Class
