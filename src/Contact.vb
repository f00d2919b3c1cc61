''' <summary>
''' A contact person of an organisation, with the addresses, numbers, e-mail addresses and
''' websites where the person is reached.
''' </summary>
Public Class Contact

    ''' <summary>
    ''' The four collections are created with the contact, so a new contact has empty lists rather
    ''' than Nothing.
    ''' </summary>
    Public Addresses As New Addresses
    Public TelephoneNumbers As New TelephoneNumbers
    Public Emails As New Emails
    Public Websites As New Websites

    Private strFirstName As String
    Private strLastName As String
    Private strJobTitle As String
    Private objGuid As Guid

    Public Sub New()
    End Sub

    Public Property FirstName() As String
        Get
            Return strFirstName
        End Get
        Set(ByVal value As String)
            strFirstName = value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return strLastName
        End Get
        Set(ByVal value As String)
            strLastName = value
        End Set
    End Property

    Public Property JobTitle() As String
        Get
            Return strJobTitle
        End Get
        Set(ByVal value As String)
            strJobTitle = value
        End Set
    End Property

    Public ReadOnly Property FullName() As String
        Get
            ' Trim drops the joining space when either part is empty, so first name Jo with no
            ' last name gives "Jo".
            Return Trim(FirstName & " " & LastName)
        End Get
    End Property

    Public Property Guid() As Guid
        Get
            ' A Guid is made on the first read while none is set, so repeated reads agree; setting
            ' Guid.Empty makes the next read create a new one.
            If objGuid = Nothing Or objGuid = Guid.Empty Then objGuid = Guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

End Class
