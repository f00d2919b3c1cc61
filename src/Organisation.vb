''' <summary>
''' A partner of the project (LogFrame.Partners). Type and Role are indexes into the lists that
''' DialogOrganisation shows; RolesList holds the same role names for RoleName.
''' </summary>
Public Class Organisation

    Public Addresses As New Addresses
    Public TelephoneNumbers As New TelephoneNumbers
    Public Emails As New Emails
    Public WebSites As New Websites
    Public Contacts As New Contacts

    Private strName As String
    Private strAbreviation As String
    Private intType As Integer
    Private intRole As Integer
    Private strBankAccount As String
    Private strSwift As String
    Private objGuid As Guid

    Public Sub New()
    End Sub

    Public Property Name() As String
        Get
            Return strName
        End Get
        Set(ByVal value As String)
            strName = value
        End Set
    End Property

    Public Property Abreviation() As String
        Get
            Return strAbreviation
        End Get
        Set(ByVal value As String)
            strAbreviation = value
        End Set
    End Property

    Public Property Type() As Integer
        Get
            Return intType
        End Get
        Set(ByVal value As Integer)
            intType = value
        End Set
    End Property

    Public Property Role() As Integer
        Get
            Return intRole
        End Get
        Set(ByVal value As Integer)
            intRole = value
        End Set
    End Property

    Public Property BankAccount() As String
        Get
            Return strBankAccount
        End Get
        Set(ByVal value As String)
            strBankAccount = value
        End Set
    End Property

    Public Property Swift() As String
        Get
            Return strSwift
        End Get
        Set(ByVal value As String)
            strSwift = value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            If objGuid = Nothing Or objGuid = Guid.Empty Then objGuid = Guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

    ''' <summary>
    ''' The name followed by the abbreviation in brackets, when there is one. Example: "United
    ''' Nations Children's Fund (UNICEF)".
    ''' </summary>
    Public ReadOnly Property FullName() As String
        Get
            If Abreviation <> "" Then Return Name & " (" & Abreviation & ")"
            Return Name
        End Get
    End Property

    Public Shared ReadOnly Property RolesList() As String()
        Get
            Return New String() {"Lead organisation", "Partner", "Implementing partner", "Donor", _
                "Financial institution", "Supplier", "Service provider", "Auditor", "Network", "Other"}
        End Get
    End Property

    ''' <summary>
    ''' A Role outside 0 to 9 (for example -1, nothing selected) gives an empty string.
    ''' </summary>
    Public ReadOnly Property RoleName() As String
        Get
            If Role < 0 Or Role > RolesList.Length - 1 Then Return ""
            Return RolesList(Role)
        End Get
    End Property

    ''' <summary>
    ''' The first address on one line, or an empty string when there is none.
    ''' </summary>
    Public Function MainAddress() As String
        If Addresses.Count = 0 Then Return ""
        Return Addresses(0).FullAddress
    End Function

End Class
