''' <summary>
''' Common list of the structs of one level: Goals, Purposes, Outputs and Activities inherit it and
''' add their own typed Item. The Get*ByGuid functions search the children of every struct in list
''' order, return the first match and return Nothing when none matches.
''' </summary>
Public Class Structs
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Appends without checking whether the struct is already in the list, so one struct can sit
    ''' here twice; IndexOf and Remove then find only its first place.
    ''' </summary>
    Public Sub Add(ByVal struct As Struct)
        List.Add(struct)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal struct As Struct)
        ' An index equal to Count appends. An index outside 0 to Count shows a message and inserts
        ' nothing.
        If index > Count Or index < 0 Then
            MessageBox.Show("Index of structure is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(struct)
        Else
            ' Example: with three structs, index 1 places the new one second and moves the old
            ' second and third to indexes 2 and 3.
            List.Insert(index, struct)
        End If
    End Sub

    Public Function IndexOf(ByVal struct As Struct) As Integer
        Return List.IndexOf(struct)
    End Function

    Public Function Contains(ByVal struct As Struct) As Boolean
        Return List.Contains(struct)
    End Function

    ''' <summary>
    ''' A struct that is not in the list is passed over silently, unlike a bad index in Insert,
    ''' which shows a message.
    ''' </summary>
    Public Sub Remove(ByVal struct As Struct)
        If List.Contains(struct) Then
            List.Remove(struct)
        End If
    End Sub

    ''' <summary>
    ''' Hands the search to the Indicators collection of each struct in turn, so the first struct
    ''' holding the Guid wins and any later match is never reached.
    ''' </summary>
    Public Function GetIndicatorByGuid(ByVal objGuid As Guid) As Indicator
        Dim objIndicator As Indicator
        For Each objStruct As Struct In List
            objIndicator = objStruct.Indicators.GetIndicatorByGuid(objGuid)
            If Not objIndicator Is Nothing Then Return objIndicator
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Responses hang below indicators, so each indicator of each struct is asked in turn; the work
    ''' grows with the number of indicators across the whole level.
    ''' </summary>
    Public Function GetResponseByGuid(ByVal objGuid As Guid) As Response
        Dim objResponse As Response
        For Each objStruct As Struct In List
            For Each objIndicator As Indicator In objStruct.Indicators
                objResponse = objIndicator.Responses.GetResponseByGuid(objGuid)
                If Not objResponse Is Nothing Then Return objResponse
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Three levels deep (struct, indicator, response), and only the BooleanResponses of each
    ''' response are searched, so the Guid of a Response itself finds nothing here.
    ''' </summary>
    Public Function GetBooleanResponseByGuid(ByVal objGuid As Guid) As BooleanResponse
        Dim objBooleanResponse As BooleanResponse
        For Each objStruct As Struct In List
            For Each objIndicator As Indicator In objStruct.Indicators
                For Each objResponse As Response In objIndicator.Responses
                    objBooleanResponse = objResponse.BooleanResponses.GetBooleanResponseByGuid(objGuid)
                    If Not objBooleanResponse Is Nothing Then Return objBooleanResponse
                Next
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same walk as GetBooleanResponseByGuid, but through the IntegerResponses of each response.
    ''' </summary>
    Public Function GetIntegerResponseByGuid(ByVal objGuid As Guid) As IntegerResponse
        Dim objIntegerResponse As IntegerResponse
        For Each objStruct As Struct In List
            For Each objIndicator As Indicator In objStruct.Indicators
                For Each objResponse As Response In objIndicator.Responses
                    objIntegerResponse = objResponse.IntegerResponses.GetIntegerResponseByGuid(objGuid)
                    If Not objIntegerResponse Is Nothing Then Return objIntegerResponse
                Next
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Verification sources belong to indicators, so the search runs over struct and indicator as
    ''' in GetResponseByGuid.
    ''' </summary>
    Public Function GetVerificationSourceByGuid(ByVal objGuid As Guid) As VerificationSource
        Dim objVerificationSource As VerificationSource
        For Each objStruct As Struct In List
            For Each objIndicator As Indicator In objStruct.Indicators
                objVerificationSource = objIndicator.VerificationSources.GetVerificationSourceByGuid(objGuid)
                If Not objVerificationSource Is Nothing Then Return objVerificationSource
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Assumptions belong to the struct itself, not to its indicators, so only one level is
    ''' searched, as in GetIndicatorByGuid.
    ''' </summary>
    Public Function GetAssumptionByGuid(ByVal objGuid As Guid) As Assumption
        Dim objAssumption As Assumption
        For Each objStruct As Struct In List
            objAssumption = objStruct.Assumptions.GetAssumptionByGuid(objGuid)
            If Not objAssumption Is Nothing Then Return objAssumption
        Next
        Return Nothing
    End Function

End Class
