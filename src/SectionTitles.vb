''' <summary>
''' Title row of a section of the grid. Its indicator, verification source, assumption and
''' resource hold the column titles (LogFrame.CreateSectionTitles).
''' </summary>
Public Class SectionTitle
    Inherits Struct

    Public Sub New()
    End Sub

    Public Sub New(ByVal RTF As String)
        MyBase.New(RTF)
    End Sub

End Class

Public Class SectionTitles
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal sectiontitle As SectionTitle)
        List.Add(sectiontitle)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As SectionTitle
        Get
            Return DirectCast(List.Item(index), SectionTitle)
        End Get
    End Property

End Class
