' Holds a whole logical framework project as one XML-serializable object: goals, purposes with
' their outputs and activities, partner organisations, project-level key moments, names for the
' four structure levels, and print options. Purposes own outputs, and outputs own activities and
' their own key moments. Most queries walk that tree in one fixed order and return the first
' match: goals, then purposes, then each purpose's outputs and each output's activities. The
' project start and end dates are not kept in fields; they are read from and written to
' ProjectBeginning and ProjectEnd key moments, and the period, event and reference-date queries
' combine them with activity dates. The constructor takes the level names from application
' settings and builds the section titles from them, so CreateSectionTitles has to be called again
' whenever StructNamePlural changes.
Imports System.Drawing.Printing
Imports System.Xml.Serialization

''' <summary>
''' XmlRoot makes this class the root element of the saved file, and the XmlIgnore marks below keep
''' SectionTitles, StartDate, EndDate and ReferenceMomentsList out of it.
''' </summary>
<XmlRoot()> Public Class LogFrame

    ''' <summary>
    ''' Print defaults for a new logframe are colour printing in portrait orientation.
    ''' </summary>
    Private boolPrintLogFrameColor As Boolean = True
    Private boolPrintLogFrameLandScape As Boolean = False
    ''' <summary>
    ''' Both of these are replaced in the constructor by the default page settings of the default
    ''' printer.
    ''' </summary>
    Private margPrintLogFrameMargins As New Margins
    Private psPrintLogFramePaperSize As New PaperSize

    ''' <summary>
    ''' Not saved, so it is rebuilt by CreateSectionTitles from StructNamePlural whenever an
    ''' instance is constructed, deserialization included.
    ''' </summary>
    <XmlIgnore()> Public SectionTitles As SectionTitles
    Public Goals As Goals
    ''' <summary>
    ''' Root of the output and activity tree that nearly every traversal below starts from.
    ''' </summary>
    Public Purposes As Purposes
    Public Partners As Organisations
    Public KeyMoments As KeyMoments

    ''' <summary>
    ''' Known measure-unit names, used by LoadCustomMeasureUnits to keep units found in responses
    ''' from being added twice.
    ''' </summary>
    Private lstUnits As New List(Of String)
    Private strProjectTitle As String
    Private sngDuration As Single
    Private intDurationUnit As Integer
    Private datStartDate As Date
    Private datEndDate As Date
    ''' <summary>
    ''' Four entries, index 0 to 3 for goals, purposes, outputs and activities, one less than the
    ''' matching SectionTypes value.
    ''' </summary>
    Private strStructName(3) As String
    Private strStructNamePlural(3) As String

    ''' <summary>
    ''' Filled lazily by the Guid getter when it is still empty.
    ''' </summary>
    Private objGuid As System.Guid

    ''' <summary>
    ''' AddNewStruct and RemoveStruct choose their collection by these values, and
    ''' CreateSectionTitles adds the titles in the same order, so a title's index is the section
    ''' value minus one.
    ''' </summary>
    Public Enum SectionTypes As Integer
        GoalsSection = 1
        PurposesSection = 2
        OutputsSection = 3
        ActivitiesSection = 4
    End Enum

    ''' <summary>
    ''' DurationUnit holds one of these values as a plain Integer; nothing in this class checks that
    ''' the value is within range.
    ''' </summary>
    Public Enum DurationUnits As Integer
        Days = 0
        Weeks = 1
        Months = 2
        Years = 3
    End Enum

    ''' <summary>
    ''' Values are grouped in tens by kind of object. GetObjectType parses a type name into one of
    ''' them, so renaming a member changes which strings that method accepts.
    ''' </summary>
    Enum ObjectTypes As Integer
        LogFrame = 1
        Organisation = 2
        Contact = 3
        [Struct] = 10
        Goal = 11
        Purpose = 12
        Output = 13
        Activity = 14
        PurposeHidden = 15
        OutputHidden = 16
        Indicator = 20
        Response = 21
        BooleanResponse = 22
        IntegerResponse = 23
        ValueRange = 24
        ResponseClass = 25
        VerificationSource = 30
        Resource = 40
        ResourceBudget = 41
        BudgetItem = 50
        Assumption = 60
        Address = 70
        TelephoneNumber = 71
        Email = 72
        Website = 73
        TargetGroup = 80
        TargetGroupProperty = 81
        KeyMoment = 90
    End Enum


    Public Property ProjectTitle() As String
        Get
            Return strProjectTitle
        End Get
        Set(ByVal Value As String)
            strProjectTitle = Value
        End Set
    End Property

    Public Property Duration() As Single
        Get
            Return sngDuration
        End Get
        Set(ByVal Value As Single)
            sngDuration = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Integer rather than DurationUnits, so any whole number is accepted and saved as it
    ''' is.
    ''' </summary>
    Public Property DurationUnit() As Integer
        Get
            Return intDurationUnit
        End Get
        Set(ByVal Value As Integer)
            intDurationUnit = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the first ProjectBeginning key moment. Returns Date.MinValue when there is none.
    ''' Not written to the file, where the key moments already carry both dates.
    ''' </summary>
    <XmlIgnore()> Public Property StartDate() As Date
        Get
            ' Returns the date of the first ProjectBeginning moment found; any later ones are
            ' never read here.
            For Each k As KeyMoment In Me.KeyMoments
                If k.Type = KeyMoment.KeyMomentType.ProjectBeginning Then
                    Return k.Date
                End If
            Next
            Return Date.MinValue
        End Get
        Set(ByVal value As Date)
            ' Updates the first ProjectBeginning moment in place, and adds one only when none
            ' exists, so repeated sets never produce duplicates.
            For Each k As KeyMoment In Me.KeyMoments
                If k.Type = KeyMoment.KeyMomentType.ProjectBeginning Then
                    k.Date = value
                    ' Relative is cleared on both paths, so a date set through this property is
                    ' stored the same way whether the moment existed or not.
                    k.Relative = False
                    Exit Property
                End If
            Next
            ' This description is what ReferenceMomentsList shows for the new moment.
            Dim km As New KeyMoment(value, "Project start", KeyMoment.KeyMomentType.ProjectBeginning)
            km.Relative = False
            Me.KeyMoments.Add(km)
        End Set
    End Property

    ''' <summary>
    ''' Works like StartDate, but on the first ProjectEnd key moment, returning Date.MinValue when
    ''' there is none and creating an "End of project" moment on set.
    ''' </summary>
    <XmlIgnore()> Public Property EndDate() As Date
        Get
            For Each k As KeyMoment In Me.KeyMoments
                If k.Type = KeyMoment.KeyMomentType.ProjectEnd Then
                    Return k.Date
                End If
            Next
            Return Date.MinValue
        End Get
        Set(ByVal value As Date)
            For Each k As KeyMoment In Me.KeyMoments
                If k.Type = KeyMoment.KeyMomentType.ProjectEnd Then
                    k.Date = value
                    k.Relative = False
                    Exit Property
                End If
            Next
            ' Created only when no ProjectEnd moment exists; the description is what the reference
            ' moment list shows.
            Dim km As New KeyMoment(value, "End of project", KeyMoment.KeyMomentType.ProjectEnd)
            km.Relative = False
            Me.KeyMoments.Add(km)
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it returns an Object holding a Date. The result is the earliest
    ''' of StartDate and every dated activity start across all purposes and outputs.
    ''' </summary>
    Public ReadOnly Property FirstEvent
        Get
            ' If there is no ProjectBeginning key moment, the seed is Date.MinValue and the first
            ' dated activity sets it; undated activities (Date.MinValue) are passed over.
            Dim firstEventDate As Date = StartDate
            For Each purp As Purpose In Me.Purposes
                For Each out As Output In purp.Outputs
                    For Each act As Activity In out.Activities
                        ' For a Date, Nothing is Date.MinValue, so the check is true while no date
                        ' has been seen yet. Example: start 1 March with activities on 10 March
                        ' and 20 February gives 20 February. Both sides of And are always
                        ' evaluated.
                        If act.ExactStartDate > Date.MinValue And (firstEventDate = Nothing Or act.ExactStartDate < firstEventDate) Then
                            firstEventDate = act.ExactStartDate
                        End If
                    Next
                Next
            Next
            Return firstEventDate
        End Get
    End Property

    ''' <summary>
    ''' Also returns an Object holding a Date: the latest of EndDate and every activity's exact end
    ''' date.
    ''' </summary>
    Public ReadOnly Property LastEvent
        Get
            Dim lastEventDate As Date = EndDate
            For Each purp As Purpose In Me.Purposes
                For Each out As Output In purp.Outputs
                    For Each act As Activity In out.Activities
                        ' No explicit guard for undated activities is needed here, because
                        ' Date.MinValue can never be later than the seed.
                        If act.ExactEndDate > lastEventDate Then
                            lastEventDate = act.ExactEndDate
                        End If
                    Next
                Next
            Next
            Return lastEventDate
        End Get
    End Property

    Public ReadOnly Property PeriodStart() As Date
        Get
            ' Nothing for a Date is Date.MinValue, so comparing with Nothing below checks whether
            ' a date has been set at all.
            Dim datReturn As Date = Nothing
            If Me.StartDate > Nothing Then datReturn = Me.StartDate
            ' The result is the earlier of StartDate and the first activity start. For example, a
            ' start of 1 March and an activity on 15 February give 15 February. With no
            ' ProjectBeginning key moment, the first activity start is the period start, as
            ' PeriodEnd does with the last activity end.
            If Me.FirstEvent > Date.MinValue And (datReturn = Nothing Or Me.StartDate > Me.FirstEvent) Then datReturn = Me.FirstEvent
            Return datReturn
        End Get
    End Property

    ''' <summary>
    ''' The later of EndDate and the last activity end. Example: an end of 30 June and an activity
    ''' ending on 15 July give 15 July. With no ProjectEnd moment, datReturn stays Date.MinValue and
    ''' the last activity end is used; with neither, Date.MinValue is returned.
    ''' </summary>
    Public ReadOnly Property PeriodEnd() As Date
        Get
            Dim datReturn As Date = Nothing
            If Me.EndDate > Nothing Then datReturn = Me.EndDate
            ' LastEvent is already seeded with EndDate, so it is never earlier than EndDate; the
            ' comparison only decides whether datReturn is replaced.
            If Me.LastEvent > Date.MinValue And Me.EndDate < Me.LastEvent Then datReturn = Me.LastEvent
            Return datReturn
        End Get
    End Property

    ''' <summary>
    ''' Get returns the array itself rather than a copy, so changing an element changes this
    ''' logframe's names directly, and the section titles are not rebuilt when that happens.
    ''' </summary>
    Public Property StructName() As String()
        Get
           Return strStructName
        End Get
        Set(ByVal strValue As String())
            strStructName = strValue
        End Set
    End Property

    Public Property StructNamePlural() As String()
        Get
            Return strStructNamePlural
        End Get
        Set(ByVal strValue As String())
            strStructNamePlural = strValue
        End Set
    End Property

    ''' <summary>
    ''' The getter never returns Guid.Empty. An empty value is replaced with a new Guid on first
    ''' read and kept after that, while a value set beforehand, for example from the file, is
    ''' returned unchanged.
    ''' </summary>
    Public Property Guid() As System.Guid
        Get
            If objGuid = Nothing Or objGuid = System.Guid.Empty Then
                objGuid = System.Guid.NewGuid()
            End If
            Return objGuid
        End Get
        Set(ByVal value As System.Guid)
            objGuid = value
        End Set
    End Property


    ''' <summary>
    ''' Only goals and purposes are counted, so a logframe that has partners, key moments or a title
    ''' but no structures still counts as empty.
    ''' </summary>
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            If Me.Goals.Count = 0 And Me.Purposes.Count = 0 Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Combo box source: a blank first entry, then every target group name of every purpose in
    ''' purpose order. Duplicate names are not removed.
    ''' </summary>
    Public ReadOnly Property TargetGroupNames() As String()
        Get
            Dim tmpList As New List(Of String)
            Dim tmpArray() As String

            ' The leading empty string lets a combo box offer "no target group".
            tmpList.Add("")
            For Each objPurpose As Purpose In Purposes
                For Each tg As TargetGroup In objPurpose.TargetGroups
                    tmpList.Add(tg.Name)
                Next
            Next

            ' The array returned is the one produced by ToArray, with one more element than there
            ' are target groups.
            ReDim tmpArray(tmpList.Count - 1)
            tmpArray = tmpList.ToArray
            Return tmpArray
        End Get
    End Property

    ''' <summary>
    ''' Same layout as TargetGroupNames: a blank first entry, then each partner organisation's name
    ''' in list order.
    ''' </summary>
    Public ReadOnly Property PartnerNames() As String()
        Get
            Dim tmpList As New List(Of String)
            Dim tmpArray() As String

            tmpList.Add("")
            For Each org As Organisation In Me.Partners
                tmpList.Add(org.Name)
            Next

            ReDim tmpArray(tmpList.Count - 1)
            tmpArray = tmpList.ToArray
            Return tmpArray
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt on every read. Each output is listed by Guid, with a label made of its sort number
    ''' and text, such as "1.2. Train staff" when there are several purposes.
    ''' </summary>
    Public ReadOnly Property OutputsList() As List(Of IdValuePair)
        Get
            Dim tmpList As New List(Of IdValuePair)
            Dim tmpSort As String

            ' The logframe's own Guid stands for "all outputs", so a caller can tell this entry
            ' apart from any output. Reading Me.Guid here can create that Guid.
            tmpList.Add(New IdValuePair(Me.Guid, "- all outputs -"))
            For Each objPurpose As Purpose In Purposes
                For Each objOutput As Output In objPurpose.Outputs
                    tmpSort = GetStructSortNumber(objOutput)
                    tmpList.Add(New IdValuePair(objOutput.Guid, tmpSort & ". " & objOutput.Text))
                Next
            Next

            Return tmpList
        End Get
    End Property

    ''' <summary>
    ''' Offers every date an item can be scheduled against. The key moments come first, as ordered
    ''' by AllKeyMoments, then activities labelled with their sort number. Each Guid in the list can
    ''' be resolved by GetReferenceDateByGuid, which searches the same three sources.
    ''' </summary>
    <XmlIgnore()> Public ReadOnly Property ReferenceMomentsList() As List(Of IdValuePair)
        Get
            Dim tmpList As New List(Of IdValuePair)
            Dim tmpSort As String

            ' Guid.Empty marks "nothing selected"; no key moment or activity gets it from the Guid
            ' getter above.
            tmpList.Add(New IdValuePair(System.Guid.Empty, "- not selected -"))

            For Each km As KeyMoment In Me.AllKeyMoments
                tmpList.Add(New IdValuePair(km.Guid, km.Description))
            Next

            For Each objPurpose As Purpose In Purposes
                For Each objOutput As Output In objPurpose.Outputs
                    For Each act As Activity In objOutput.Activities
                        tmpSort = GetStructSortNumber(act)
                        ' Unlike OutputsList, no dot is put after the sort number, so an activity
                        ' reads like "1.2.3 Write report".
                        tmpList.Add(New IdValuePair(act.Guid, tmpSort & " " & act.Text))
                    Next
                Next
            Next

            Return tmpList
        End Get
    End Property

    ''' <summary>
    ''' A blank first entry, then each distinct location taken from every output's activities. The
    ''' first occurrence fixes the order.
    ''' </summary>
    Public ReadOnly Property ActivitiesLocationsList() As List(Of String)
        Get
            Dim lstLocations As New List(Of String)
            lstLocations.Add("")

            For Each purp As Purpose In Me.Purposes
                For Each out As Output In purp.Outputs
                    For Each item As String In out.Activities.LocationsList
                        If Not lstLocations.Contains(item) Then
                            lstLocations.Add(item)
                        End If
                    Next
                Next
            Next

            Return lstLocations
        End Get
    End Property

    ''' <summary>
    ''' Fixed entries first, then each distinct non-empty budget item unit found in any resource of
    ''' any activity.
    ''' </summary>
    Public ReadOnly Property NumberUnitsList() As List(Of StructuredComboBoxItem)
        Get
            Dim tmpList As New List(Of StructuredComboBoxItem)
            ' Of the constructor arguments, only the first, the description, takes part in the
            ' duplicate check through FindExistingUnit.
            tmpList.Add(New StructuredComboBoxItem("- nothing -", False, True, 0, ""))
            tmpList.Add(New StructuredComboBoxItem("items", False, False, 0, "items"))
            tmpList.Add(New StructuredComboBoxItem("pieces", False, False, 0, "pieces"))
            tmpList.Add(New StructuredComboBoxItem("persons", False, False, 0, "persons"))
            tmpList.Add(New StructuredComboBoxItem("units", False, False, 0, "units"))
            tmpList.Add(New StructuredComboBoxItem("User defined", True, False, 0, Nothing))

            For Each objPurpose As Purpose In Purposes
                For Each objOutput As Output In objPurpose.Outputs
                    For Each objActivity As Activity In objOutput.Activities
                        For Each objResource As Resource In objActivity.Resources
                            For Each objBudgetItem As BudgetItem In objResource.BudgetItems
                                ' In VB a Nothing string equals "", so budget items with no unit
                                ' at all are skipped as well.
                                If Not objBudgetItem.NumberUnit = "" Then
                                    ' List.Find takes a one-argument predicate, so the value to
                                    ' look for is passed through this field, and it must be set
                                    ' before each Find.
                                    SearchUnit = objBudgetItem.NumberUnit
                                    ' A unit already present, such as "persons" among the fixed
                                    ' entries, is not added a second time.
                                    If tmpList.Find(AddressOf FindExistingUnit) Is Nothing Then
                                        Dim newItem As New StructuredComboBoxItem(objBudgetItem.NumberUnit, False, False, 0, objBudgetItem.NumberUnit)
                                        tmpList.Add(newItem)
                                    End If
                                End If
                            Next
                        Next
                    Next
                Next
            Next

            Return tmpList
        End Get
    End Property

    ''' <summary>
    ''' Holds the search value that FindExistingUnit reads. It has to be set immediately before each
    ''' Find call that uses that predicate.
    ''' </summary>
    Dim SearchUnit As String
    ''' <summary>
    ''' Predicate for List.Find. It matches on Description only, so an item whose description equals
    ''' SearchUnit counts as existing even if its unit differs.
    ''' </summary>
    Private Function FindExistingUnit(ByVal selItem As StructuredComboBoxItem) As Boolean
        If selItem.Description = SearchUnit Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A blank entry, the four built-in unit names, then each distinct non-empty duration unit
    ''' found in any budget item.
    ''' </summary>
    Public ReadOnly Property DurationUnitsList() As List(Of String)
        Get
            Dim tmpList As New List(Of String)
            tmpList.Add("")
            tmpList.Add("days")
            tmpList.Add("weeks")
            tmpList.Add("months")
            tmpList.Add("years")

            For Each objPurpose As Purpose In Purposes
                For Each objOutput As Output In objPurpose.Outputs
                    For Each objActivity As Activity In objOutput.Activities
                        For Each objResource As Resource In objActivity.Resources
                            For Each objBudgetItem As BudgetItem In objResource.BudgetItems
                                ' Contains compares strings exactly, case included, so "Days" from
                                ' a budget item would be listed alongside the built-in "days".
                                If Not objBudgetItem.DurationUnit = "" AndAlso Not tmpList.Contains(objBudgetItem.DurationUnit) Then
                                    tmpList.Add(objBudgetItem.DurationUnit)
                                End If
                            Next
                        Next
                    Next
                Next
            Next

            Return tmpList
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt on every read. Each entry pairs a three-letter currency code with its display name.
    ''' </summary>
    Public ReadOnly Property CurrencyCodesList() As List(Of IdValuePair)
        Get
            Dim tmpList As New List(Of IdValuePair)
            ' EUR and USD head the list and appear again at their alphabetical places further
            ' down, so both codes occur twice in the result.
            tmpList.Add(New IdValuePair("EUR", "Euro"))
            tmpList.Add(New IdValuePair("USD", "United States dollar"))
            tmpList.Add(New IdValuePair("AED", "United Arab Emirates dirham"))
            tmpList.Add(New IdValuePair("AFN", "Afghan afghani"))
            tmpList.Add(New IdValuePair("ALL", "Albanian lek"))
            tmpList.Add(New IdValuePair("AMD", "Armenian dram"))
            tmpList.Add(New IdValuePair("ANG", "Netherlands Antillean guilder"))
            tmpList.Add(New IdValuePair("AOA", "Angolan kwanza"))
            tmpList.Add(New IdValuePair("ARS", "Argentine peso"))
            tmpList.Add(New IdValuePair("AUD", "Australian dollar"))
            tmpList.Add(New IdValuePair("AWG", "Aruban florin"))
            tmpList.Add(New IdValuePair("AZN", "Azerbaijani manat"))
            tmpList.Add(New IdValuePair("BAM", "Bosnia and Herzegovina convertible mark"))
            tmpList.Add(New IdValuePair("BBD", "Barbados dollar"))
            tmpList.Add(New IdValuePair("BDT", "Bangladeshi taka"))
            tmpList.Add(New IdValuePair("BGN", "Bulgarian lev"))
            tmpList.Add(New IdValuePair("BHD", "Bahraini dinar"))
            tmpList.Add(New IdValuePair("BIF", "Burundian franc"))
            tmpList.Add(New IdValuePair("BMD", "Bermudian dollar (Bermuda dollar)"))
            tmpList.Add(New IdValuePair("BND", "Brunei dollar"))
            tmpList.Add(New IdValuePair("BOB", "Boliviano"))
            tmpList.Add(New IdValuePair("BRL", "Brazilian real"))
            tmpList.Add(New IdValuePair("BSD", "Bahamian dollar"))
            tmpList.Add(New IdValuePair("BTN", "Bhutanese ngultrum"))
            tmpList.Add(New IdValuePair("BWP", "Botswana pula"))
            tmpList.Add(New IdValuePair("BYR", "Belarusian ruble"))
            tmpList.Add(New IdValuePair("BZD", "Belize dollar"))
            tmpList.Add(New IdValuePair("CAD", "Canadian dollar"))
            tmpList.Add(New IdValuePair("CDF", "Congolese franc"))
            tmpList.Add(New IdValuePair("CHF", "Swiss franc"))
            tmpList.Add(New IdValuePair("CLP", "Chilean peso"))
            tmpList.Add(New IdValuePair("CNY", "Chinese yuan"))
            tmpList.Add(New IdValuePair("COP", "Colombian peso"))
            tmpList.Add(New IdValuePair("COU", "Unidad de Valor Real"))
            tmpList.Add(New IdValuePair("CRC", "Costa Rican colon"))
            tmpList.Add(New IdValuePair("CUC", "Cuban convertible peso"))
            tmpList.Add(New IdValuePair("CUP", "Cuban peso"))
            tmpList.Add(New IdValuePair("CVE", "Cape Verde escudo"))
            tmpList.Add(New IdValuePair("CZK", "Czech koruna"))
            tmpList.Add(New IdValuePair("DJF", "Djiboutian franc"))
            tmpList.Add(New IdValuePair("DKK", "Danish krone"))
            tmpList.Add(New IdValuePair("DOP", "Dominican peso"))
            tmpList.Add(New IdValuePair("DZD", "Algerian dinar"))
            tmpList.Add(New IdValuePair("EGP", "Egyptian pound"))
            tmpList.Add(New IdValuePair("ERN", "Eritrean nakfa"))
            tmpList.Add(New IdValuePair("ETB", "Ethiopian birr"))
            tmpList.Add(New IdValuePair("EUR", "Euro"))
            tmpList.Add(New IdValuePair("FJD", "Fiji dollar"))
            tmpList.Add(New IdValuePair("FKP", "Falkland Islands pound"))
            tmpList.Add(New IdValuePair("GBP", "Pound sterling"))
            tmpList.Add(New IdValuePair("GEL", "Georgian lari"))
            tmpList.Add(New IdValuePair("GHS", "Ghanaian cedi"))
            tmpList.Add(New IdValuePair("GIP", "Gibraltar pound"))
            tmpList.Add(New IdValuePair("GMD", "Gambian dalasi"))
            tmpList.Add(New IdValuePair("GNF", "Guinean franc"))
            tmpList.Add(New IdValuePair("GTQ", "Guatemalan quetzal"))
            tmpList.Add(New IdValuePair("GYD", "Guyanese dollar"))
            tmpList.Add(New IdValuePair("HKD", "Hong Kong dollar"))
            tmpList.Add(New IdValuePair("HNL", "Honduran lempira"))
            tmpList.Add(New IdValuePair("HRK", "Croatian kuna"))
            tmpList.Add(New IdValuePair("HTG", "Haitian gourde"))
            tmpList.Add(New IdValuePair("HUF", "Hungarian forint"))
            tmpList.Add(New IdValuePair("IDR", "Indonesian rupiah"))
            tmpList.Add(New IdValuePair("ILS", "Israeli new sheqel"))
            tmpList.Add(New IdValuePair("INR", "Indian rupee"))
            tmpList.Add(New IdValuePair("IQD", "Iraqi dinar"))
            tmpList.Add(New IdValuePair("IRR", "Iranian rial"))
            tmpList.Add(New IdValuePair("ISK", "Icelandic króna"))
            tmpList.Add(New IdValuePair("JMD", "Jamaican dollar"))
            tmpList.Add(New IdValuePair("JOD", "Jordanian dinar"))
            tmpList.Add(New IdValuePair("JPY", "Japanese yen"))
            tmpList.Add(New IdValuePair("KES", "Kenyan shilling"))
            tmpList.Add(New IdValuePair("KGS", "Kyrgyzstani som"))
            tmpList.Add(New IdValuePair("KHR", "Cambodian riel"))
            tmpList.Add(New IdValuePair("KMF", "Comoro franc"))
            tmpList.Add(New IdValuePair("KPW", "North Korean won"))
            tmpList.Add(New IdValuePair("KRW", "South Korean won"))
            tmpList.Add(New IdValuePair("KWD", "Kuwaiti dinar"))
            tmpList.Add(New IdValuePair("KYD", "Cayman Islands dollar"))
            tmpList.Add(New IdValuePair("KZT", "Kazakhstani tenge"))
            tmpList.Add(New IdValuePair("LAK", "Lao kip"))
            tmpList.Add(New IdValuePair("LBP", "Lebanese pound"))
            tmpList.Add(New IdValuePair("LKR", "Sri Lankan rupee"))
            tmpList.Add(New IdValuePair("LRD", "Liberian dollar"))
            tmpList.Add(New IdValuePair("LSL", "Lesotho loti"))
            tmpList.Add(New IdValuePair("LTL", "Lithuanian litas"))
            tmpList.Add(New IdValuePair("LVL", "Latvian lats"))
            tmpList.Add(New IdValuePair("LYD", "Libyan dinar"))
            tmpList.Add(New IdValuePair("MAD", "Moroccan dirham"))
            tmpList.Add(New IdValuePair("MDL", "Moldovan leu"))
            tmpList.Add(New IdValuePair("MGA", "Malagasy ariary"))
            tmpList.Add(New IdValuePair("MKD", "Macedonian denar"))
            tmpList.Add(New IdValuePair("MMK", "Myanma kyat"))
            tmpList.Add(New IdValuePair("MNT", "Mongolian tugrik"))
            tmpList.Add(New IdValuePair("MOP", "Macanese pataca"))
            tmpList.Add(New IdValuePair("MRO", "Mauritanian ouguiya"))
            tmpList.Add(New IdValuePair("MUR", "Mauritian rupee"))
            tmpList.Add(New IdValuePair("MVR", "Maldivian rufiyaa"))
            tmpList.Add(New IdValuePair("MWK", "Malawian kwacha"))
            tmpList.Add(New IdValuePair("MXN", "Mexican peso"))
            tmpList.Add(New IdValuePair("MYR", "Malaysian ringgit"))
            tmpList.Add(New IdValuePair("MZN", "Mozambican metical"))
            tmpList.Add(New IdValuePair("NAD", "Namibian dollar"))
            tmpList.Add(New IdValuePair("NGN", "Nigerian naira"))
            tmpList.Add(New IdValuePair("NIO", "Nicaraguan córdoba"))
            tmpList.Add(New IdValuePair("NOK", "Norwegian krone"))
            tmpList.Add(New IdValuePair("NPR", "Nepalese rupee"))
            tmpList.Add(New IdValuePair("NZD", "New Zealand dollar"))
            tmpList.Add(New IdValuePair("OMR", "Omani rial"))
            tmpList.Add(New IdValuePair("PAB", "Panamanian balboa"))
            tmpList.Add(New IdValuePair("PEN", "Peruvian nuevo sol"))
            tmpList.Add(New IdValuePair("PGK", "Papua New Guinean kina"))
            tmpList.Add(New IdValuePair("PHP", "Philippine peso"))
            tmpList.Add(New IdValuePair("PKR", "Pakistani rupee"))
            tmpList.Add(New IdValuePair("PLN", "Polish zloty"))
            tmpList.Add(New IdValuePair("PYG", "Paraguayan guaraní"))
            tmpList.Add(New IdValuePair("QAR", "Qatari rial"))
            tmpList.Add(New IdValuePair("RON", "Romanian new leu"))
            tmpList.Add(New IdValuePair("RSD", "Serbian dinar"))
            tmpList.Add(New IdValuePair("RUB", "Russian rouble"))
            tmpList.Add(New IdValuePair("RWF", "Rwandan franc"))
            tmpList.Add(New IdValuePair("SAR", "Saudi riyal"))
            tmpList.Add(New IdValuePair("SBD", "Solomon Islands dollar"))
            tmpList.Add(New IdValuePair("SCR", "Seychelles rupee"))
            tmpList.Add(New IdValuePair("SDG", "Sudanese pound"))
            tmpList.Add(New IdValuePair("SEK", "Swedish krona/kronor"))
            tmpList.Add(New IdValuePair("SGD", "Singapore dollar"))
            tmpList.Add(New IdValuePair("SHP", "Saint Helena pound"))
            tmpList.Add(New IdValuePair("SLL", "Sierra Leonean leone"))
            tmpList.Add(New IdValuePair("SOS", "Somali shilling"))
            tmpList.Add(New IdValuePair("SRD", "Surinamese dollar"))
            tmpList.Add(New IdValuePair("SSP", "South Sudanese pound"))
            tmpList.Add(New IdValuePair("STD", "São Tomé and Príncipe dobra"))
            tmpList.Add(New IdValuePair("SYP", "Syrian pound"))
            tmpList.Add(New IdValuePair("SZL", "Swazi lilangeni"))
            tmpList.Add(New IdValuePair("THB", "Thai baht"))
            tmpList.Add(New IdValuePair("TJS", "Tajikistani somoni"))
            tmpList.Add(New IdValuePair("TMT", "Turkmenistani manat"))
            tmpList.Add(New IdValuePair("TND", "Tunisian dinar"))
            tmpList.Add(New IdValuePair("TOP", "Tongan pa'anga"))
            tmpList.Add(New IdValuePair("TRY", "Turkish lira"))
            tmpList.Add(New IdValuePair("TTD", "Trinidad and Tobago dollar"))
            tmpList.Add(New IdValuePair("TWD", "New Taiwan dollar"))
            tmpList.Add(New IdValuePair("TZS", "Tanzanian shilling"))
            tmpList.Add(New IdValuePair("UAH", "Ukrainian hryvnia"))
            tmpList.Add(New IdValuePair("UGX", "Ugandan shilling"))
            tmpList.Add(New IdValuePair("USD", "United States dollar"))
            tmpList.Add(New IdValuePair("UYU", "Uruguayan peso"))
            tmpList.Add(New IdValuePair("UZS", "Uzbekistan som"))
            tmpList.Add(New IdValuePair("VEF", "Venezuelan bolívar fuerte"))
            tmpList.Add(New IdValuePair("VND", "Vietnamese dong"))
            tmpList.Add(New IdValuePair("VUV", "Vanuatu vatu"))
            tmpList.Add(New IdValuePair("WST", "Samoan tala"))
            tmpList.Add(New IdValuePair("XAF", "CFA franc BEAC"))
            tmpList.Add(New IdValuePair("XCD", "East Caribbean dollar"))
            tmpList.Add(New IdValuePair("XOF", "CFA Franc BCEAO"))
            tmpList.Add(New IdValuePair("XPF", "CFP franc"))
            tmpList.Add(New IdValuePair("YER", "Yemeni rial"))
            tmpList.Add(New IdValuePair("ZAR", "South African rand"))
            tmpList.Add(New IdValuePair("ZMK", "Zambian kwacha"))
            tmpList.Add(New IdValuePair("ZWL", "Zimbabwe dollar"))

            Return tmpList
        End Get
    End Property

    ''' <summary>
    ''' A new collection on every read: the logframe's own key moments first, then each output's key
    ''' moments in purpose and output order, each group passed through its KeyMoments.Sort.
    ''' </summary>
    Public ReadOnly Property AllKeyMoments() As KeyMoments
        Get
            Dim lstAllKeyMoments As New KeyMoments
            ' Adding to lstAllKeyMoments does not change which collection a moment belongs to;
            ' GetReferenceDateByGuid still finds it at its original level.
            lstAllKeyMoments.AddRange(Me.KeyMoments.Sort)
            For Each objPurpose As Purpose In Purposes
                For Each objOutput As Output In objPurpose.Outputs
                    lstAllKeyMoments.AddRange(objOutput.KeyMoments.Sort)
                Next
            Next
            Return lstAllKeyMoments
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer also runs this constructor before it sets the saved values, so everything
    ''' created here is the starting state for a loaded file too.
    ''' </summary>
    Public Sub New()
        Me.SectionTitles = New SectionTitles
        Me.Goals = New Goals
        Me.Purposes = New Purposes
        Me.Partners = New Organisations
        Me.KeyMoments = New KeyMoments

        ' On a fresh instance the array element is Nothing, which VB's = treats as equal to "", so
        ' this branch runs in every construction.
        If Me.StructNamePlural(0) = "" Then
            ' The settings are read in order from level 1 to level 4, which is goals, purposes,
            ' outputs and activities.
            Me.StructName = New String() {My.Settings.setStruct1sing, My.Settings.setStruct2sing, My.Settings.setStruct3sing, My.Settings.setStruct4sing}
            Me.StructNamePlural = New String() {My.Settings.setStruct1, My.Settings.setStruct2, My.Settings.setStruct3, My.Settings.setStruct4}
            ' Has to run after StructNamePlural is filled, because the four titles are built from
            ' those names.
            CreateSectionTitles()
        End If
        ' A new PrinterSettings describes the default printer, so the default margins and paper
        ' size depend on the machine this runs on.
        With New PrinterSettings
            Me.margPrintLogFrameMargins = .DefaultPageSettings.Margins
            Me.psPrintLogFramePaperSize = .DefaultPageSettings.PaperSize
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the four column header rows in SectionTitles from StructNamePlural(0) to (3). Each
    ''' header text is RTF sharing the same start and end markup.
    ''' </summary>
    Public Sub CreateSectionTitles()
        ' Clearing first lets the method be called again after the level names change without the
        ' titles piling up.
        Me.SectionTitles.Clear()

        Dim section As SectionTitle
        Dim indicator As Indicator
        Dim assumption As Assumption
        Dim source As VerificationSource
        Dim budgetitem As BudgetItem
        Dim goalSection As SectionTitle
        Dim purposeSection As SectionTitle
        Dim outputSection As SectionTitle
        Dim resource As Resource

        ' Opens an RTF block with a Verdana font and a one-colour table holding white, then
        ' centres the paragraph and switches to that colour, bold and font size 24 in half-points
        ' (12 pt).
        Dim tmpStart As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Verdana;}}{\colortbl ;\red255\green255\blue255;}\viewkind4\uc1\pard\qc\cf1\b\f0\fs24 "
        ' Closes the block by switching back to the default colour, ending bold, setting size 23
        ' half-points and ending the paragraph.
        Dim tmpEnd As String = "\cf0\b0\fs23\par}"

        ' Only the goal section gets a verification source, attached to the indicator that all
        ' four sections share.
        goalSection = New SectionTitle(tmpStart & StructNamePlural(0) & tmpEnd)
        indicator = New Indicator(tmpStart & "Indicators" & tmpEnd)
        goalSection.Indicators.Add(indicator)
        source = New VerificationSource(tmpStart & "Verification Sources" & tmpEnd)
        indicator.VerificationSources.Add(source)
        assumption = New Assumption(tmpStart & "Assumptions" & tmpEnd)
        goalSection.Assumptions.Add(assumption)

        purposeSection = New SectionTitle(tmpStart & StructNamePlural(1) & tmpEnd)
        ' The same Indicator and Assumption instances are added to every section, so changing the
        ' text of one header changes it in all four.
        purposeSection.Indicators.Add(indicator)
        purposeSection.Assumptions.Add(assumption)

        outputSection = New SectionTitle(tmpStart & StructNamePlural(2) & tmpEnd)
        outputSection.Indicators.Add(indicator)
        outputSection.Assumptions.Add(assumption)

        section = New SectionTitle(tmpStart & StructNamePlural(3) & tmpEnd)
        section.Indicators.Add(indicator)
        section.Assumptions.Add(assumption)

        ' Only the activities section gets a Resources header, and its Budget text is set straight
        ' on the resource.
        resource = New Resource(tmpStart & "Resources" & tmpEnd)
        section.Resources.Add(resource)
        budgetitem = New BudgetItem(tmpStart & "Budget" & tmpEnd)
        resource.Budget = tmpStart & "Budget" & tmpEnd

        ' Added in goal, purpose, output and activity order, so each index matches its
        ' SectionTypes value minus one.
        Me.SectionTitles.Add(goalSection)
        Me.SectionTitles.Add(purposeSection)
        Me.SectionTitles.Add(outputSection)
        Me.SectionTitles.Add(section)
    End Sub

    ''' <summary>
    ''' Returns the purpose whose Outputs contains the output, or Nothing. The loop does not stop
    ''' early, so if an output were listed under several purposes the last one would be returned.
    ''' </summary>
    Public Function GetParentOf(ByVal output As Output) As Purpose
        Dim parentPurpose As Purpose = Nothing

        For Each purp As Purpose In Me.Purposes
            If purp.Outputs.Contains(output) Then
                parentPurpose = purp
            End If
        Next

        Return parentPurpose
    End Function

    ''' <summary>
    ''' Returns the first output whose Activities contains the activity, or Nothing when no output
    ''' holds it.
    ''' </summary>
    Public Function GetParentOf(ByVal activity As Activity) As Output
        For Each purp As Purpose In Me.Purposes
            For Each out As Output In purp.Outputs
                If out.Activities.Contains(activity) Then
                    Return out
                End If
            Next
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Turns a type name such as "Goal" into its ObjectTypes value, 11 in that case. Enum.Parse is
    ''' case-sensitive here and throws ArgumentException for a name that is not a member.
    ''' </summary>
    Public Function GetObjectType(ByVal strTypeName As String) As Integer
        Return [Enum].Parse(GetType(LogFrame.ObjectTypes), strTypeName)
    End Function

    ''' <summary>
    ''' Builds the outline number shown before a structure's text. Levels with only one entry are
    ''' left out, as traced in the branches below. It returns "" for Nothing or an output without a
    ''' parent, and Nothing for a type not matched or an activity not found in the tree.
    ''' </summary>
    Public Function GetStructSortNumber(ByVal selStruct As Struct) As String
        Dim strSortNumber As String = Nothing

        If selStruct Is Nothing Then
            Return ""
        ElseIf selStruct.GetType Is GetType(Goal) Then
            Dim objGoal As Goal = selStruct
            Dim intId As Integer = Me.Goals.IndexOf(objGoal)
            If intId >= 0 Then
                strSortNumber = (intId + 1).ToString
            End If
        ElseIf selStruct.GetType Is GetType(Purpose) Then
            Dim objPurpose As Purpose = selStruct
            Dim intId As Integer = Me.Purposes.IndexOf(objPurpose)
            If intId >= 0 Then
                strSortNumber = (intId + 1).ToString
            End If
        ElseIf selStruct.GetType Is GetType(Output) Then
            Dim objOutput As Output = selStruct
            Dim objParentPurpose As Purpose = GetParentOf(objOutput)
            ' An output that is not under any purpose gets "" instead of a number.
            If objParentPurpose Is Nothing Then
                Return ""
            End If
            Dim intPurposeId As Integer = Me.Purposes.IndexOf(objParentPurpose) + 1
            Dim intOutputId As Integer = objParentPurpose.Outputs.IndexOf(objOutput) + 1
            ' With one purpose the purpose number is dropped: output 3 gives "3". With several it
            ' is kept: output 3 of purpose 2 gives "2.3".
            If Me.Purposes.Count = 1 Then
                strSortNumber = intOutputId.ToString
            ElseIf Me.Purposes.Count > 1 Then
                strSortNumber = intPurposeId.ToString & "." & intOutputId.ToString
            End If
        ElseIf selStruct.GetType Is GetType(Activity) Then
            Dim objActivity As Activity = selStruct
            Dim objParentOutput As Output = GetParentOf(objActivity)
            Dim objParentPurpose As Purpose = GetParentOf(objParentOutput)
            Dim intPurposeId As Integer = Me.Purposes.IndexOf(objParentPurpose)
            ' An IndexOf result of -1 means the parent could not be placed, and the method then
            ' returns Nothing rather than "".
            If intPurposeId < 0 Then Return Nothing
            Dim intOutputId As Integer = objParentPurpose.Outputs.IndexOf(objParentOutput)
            If intOutputId < 0 Then Return Nothing
            Dim intActivityId As Integer = objParentOutput.Activities.IndexOf(objActivity) + 1

            intPurposeId += 1
            intOutputId += 1

            ' One purpose with one output: only the activity number remains, so activity 3 gives
            ' "3".
            If Me.Purposes.Count = 1 And objParentPurpose.Outputs.Count = 1 Then
                strSortNumber = intActivityId.ToString
            ElseIf Me.Purposes.Count = 1 Xor objParentPurpose.Outputs.Count = 1 Then
                If Me.Purposes.Count = 1 Then
                    strSortNumber = intOutputId.ToString & "." & intActivityId.ToString
                Else
                    strSortNumber = intPurposeId.ToString & "." & intActivityId.ToString
                End If
            Else
                strSortNumber = intPurposeId.ToString & "." & intOutputId.ToString & "." & intActivityId.ToString
            End If
        End If
        Return strSortNumber
    End Function

    ''' <summary>
    ''' Decrements the last segment of an outline number and keeps the prefix: "1.2.3" gives "1.2.2"
    ''' and "4" gives "3". The result never goes below 1 and never moves up to the parent level, so
    ''' "2.1" stays "2.1".
    ''' </summary>
    Public Function GetPreviousSortNumber(ByVal strSortNumber As String) As String
        ' In VB both Nothing and "" pass this test, so an empty input is treated as "1" and
        ' returns "1".
        If strSortNumber = Nothing Then
            strSortNumber = "1"
        End If
        Dim intPos As Integer
        Dim intNumber As Integer
        Dim strPrefix As String
        Dim strReturn As String = String.Empty
        strPrefix = String.Empty

        ' The prefix keeps its trailing dot. For "1.12", intPos is 2, the number is 12 and the
        ' prefix is "1.". A segment that is not a whole number makes Integer.Parse throw.
        If strSortNumber.Contains(".") Then
            intPos = strSortNumber.LastIndexOf(".") + 1
            intNumber = Integer.Parse(strSortNumber.Substring(intPos))
            strPrefix = strSortNumber.Substring(0, intPos)
        Else
            intNumber = Integer.Parse(strSortNumber)
        End If

        intNumber -= 1
        ' Clamping to 1 means that both 1 and 2 give 1, so 0 or a negative number never appear.
        If intNumber <= 1 Then intNumber = 1

        strReturn = strPrefix & intNumber.ToString
        Return strReturn
    End Function

    ''' <summary>
    ''' Rebuilds the user measure-unit list from the units used in indicator responses. The known
    ''' unit names are loaded first so that units already offered by modLists are not repeated, and
    ''' every structure level is then scanned in tree order.
    ''' </summary>
    Public Sub LoadCustomMeasureUnits()
        Me.lstUnits.Clear()
        ' Both lists are cleared first so that units from a previously loaded logframe do not
        ' remain.
        modLists.MeasureUnitsUser.Clear()
        Dim lstUnclassifiedUnits As List(Of StructuredComboBoxItem) = modLists.LoadMeasureUnits()

        ' Header entries only group the list and are not units, so only the others are recorded as
        ' known.
        For Each ui As StructuredComboBoxItem In lstUnclassifiedUnits
            If Not ui.IsHeader Then
                Me.lstUnits.Add(ui.Unit)
            End If
        Next

        ' Goals are scanned first, then each purpose followed by its outputs and their activities.
        For Each objGoal As Goal In Me.Goals
            LoadCustomMeasureUnits_Indicators(objGoal)
        Next

        For Each objPurpose As Purpose In Me.Purposes
            LoadCustomMeasureUnits_Indicators(objPurpose)
            For Each objOutput As Output In objPurpose.Outputs
                LoadCustomMeasureUnits_Indicators(objOutput)
                For Each objActivity As Activity In objOutput.Activities
                    LoadCustomMeasureUnits_Indicators(objActivity)
                Next
            Next
        Next

        ' Called again once MeasureUnitsUser holds the units found in the responses; its returned
        ' list is not used here.
        modLists.LoadMeasureUnits()
    End Sub

    ''' <summary>
    ''' Adds each response unit not yet in lstUnits to modLists.MeasureUnitsUser and to lstUnits, so
    ''' a unit used by many responses is added once. An empty unit is handled like any other value.
    ''' </summary>
    Private Sub LoadCustomMeasureUnits_Indicators(ByVal selStruct As Struct)
        For Each ind As Indicator In selStruct.Indicators
            For Each res As Response In ind.Responses
                ' Recording the unit in lstUnits right after adding it is what stops later
                ' responses with the same unit from adding it again.
                If Not Me.lstUnits.Contains(res.Unit) Then
                    modLists.MeasureUnitsUser.Add(New StructuredComboBoxItem(res.Unit, False, False, 0, res.Unit))
                    Me.lstUnits.Add(res.Unit)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Changes the target group name stored on indicators at every level from OldName to NewName.
    ''' The TargetGroup objects themselves are not renamed here.
    ''' </summary>
    Public Sub ChangeTargetGroupName(ByVal OldName As String, ByVal NewName As String)

        For Each objGoal As Goal In Me.Goals
            ChangeTargetGroupName_Indicators(objGoal, OldName, NewName)
        Next
        For Each objPurpose As Purpose In Me.Purposes
            ChangeTargetGroupName_Indicators(objPurpose, OldName, NewName)
            For Each objOutput As Output In objPurpose.Outputs
                ChangeTargetGroupName_Indicators(objOutput, OldName, NewName)
                For Each objActivity As Activity In objOutput.Activities
                    ChangeTargetGroupName_Indicators(objActivity, OldName, NewName)
                Next
            Next
        Next
    End Sub

    Private Sub ChangeTargetGroupName_Indicators(ByVal selStruct As Struct, ByVal OldName As String, ByVal NewName As String)
        For Each ind As Indicator In selStruct.Indicators
            ' VB's string = treats Nothing as "", so an OldName of "" also matches indicators that
            ' have no target group name at all.
            If ind.TargetGroupName = OldName Then
                ind.TargetGroupName = NewName
            End If
        Next
    End Sub


    ''' <summary>
    ''' Resolves a Guid from ReferenceMomentsList to a date. A key moment gives its exact date. An
    ''' activity gives its end date, or its start date when boolBefore is True. A Guid that is not
    ''' found returns Nothing, which is DateTime.MinValue.
    ''' </summary>
    Public Function GetReferenceDateByGuid(ByVal objGuid As System.Guid, Optional ByVal boolBefore As Boolean = False) As System.DateTime

        ' Logframe-level key moments are checked before any output, so they win if a Guid ever
        ' appeared in both places.
        For Each objKeyMoment As KeyMoment In Me.KeyMoments
            If objKeyMoment.Guid = objGuid Then
                Return objKeyMoment.ExactDateKeyMoment
            End If
        Next

        For Each objPurpose As Purpose In Me.Purposes
            For Each objOutput As Output In objPurpose.Outputs
                For Each objKeyMoment As KeyMoment In objOutput.KeyMoments
                    If objKeyMoment.Guid = objGuid Then
                        Return objKeyMoment.ExactDateKeyMoment
                    End If
                Next
                ' Within each output, its key moments are checked before its activities.
                For Each objActivity As Activity In objOutput.Activities
                    If objActivity.Guid = objGuid Then
                        If Not boolBefore Then
                            Return objActivity.ExactEndDate
                        Else
                            Return objActivity.ExactStartDate
                        End If
                    End If
                Next
            Next
        Next
        Return Nothing
    End Function

    Public Function GetGoalByGuid(ByVal objGuid As System.Guid) As Goal
        Return Me.Goals.GetGoalByGuid(objGuid)
    End Function

    Public Function GetPurposeByGuid(ByVal objGuid As System.Guid) As Purpose
        Return Me.Purposes.GetPurposeByGuid(objGuid)
    End Function

    ''' <summary>
    ''' Returns the output found under the first purpose that holds the Guid, or Nothing.
    ''' </summary>
    Public Function GetOutputByGuid(ByVal objGuid As System.Guid) As Output
        Dim objOutput As Output
        Dim objReturnOutput As Output = Nothing
        For Each objPurpose As Purpose In Me.Purposes
            objOutput = objPurpose.Outputs.GetOutputByGuid(objGuid)
            If Not objOutput Is Nothing Then
                objReturnOutput = objOutput
                Exit For
            End If
        Next
        Return objReturnOutput
    End Function

    ''' <summary>
    ''' Stops at the first output whose activities hold the Guid, searching purposes and then
    ''' outputs in list order.
    ''' </summary>
    Public Function GetActivityByGuid(ByVal objGuid As System.Guid) As Activity
        Dim objActivity As Activity
        Dim objReturnActivity As Activity = Nothing
        For Each objPurpose As Purpose In Me.Purposes
            For Each objOutput As Output In objPurpose.Outputs
                objActivity = objOutput.Activities.GetActivityByGuid(objGuid)
                If Not objActivity Is Nothing Then
                    objReturnActivity = objActivity
                    Return objReturnActivity
                End If
            Next
        Next
        Return objReturnActivity
    End Function

    ''' <summary>
    ''' Searches goals, then purposes, then for each purpose its outputs followed by those outputs'
    ''' activities, and returns the first match or Nothing. The response, assumption and
    ''' verification-source lookups below search in the same order.
    ''' </summary>
    Public Function GetIndicatorByGuid(ByVal objGuid As System.Guid) As Indicator
        Dim objIndicator As Indicator = Nothing
        objIndicator = Me.Goals.GetIndicatorByGuid(objGuid)
        If Not objIndicator Is Nothing Then Return objIndicator
        objIndicator = Me.Purposes.GetIndicatorByGuid(objGuid)
        If Not objIndicator Is Nothing Then Return objIndicator
        ' Outputs and activities are searched one purpose at a time, so an output of purpose 1 is
        ' checked after the activities under purpose 1's outputs only if it belongs to purpose 2.
        For Each objPurpose As Purpose In Me.Purposes
            objIndicator = objPurpose.Outputs.GetIndicatorByGuid(objGuid)
            If Not objIndicator Is Nothing Then Return objIndicator
            For Each objOutput As Output In objPurpose.Outputs
                objIndicator = objOutput.Activities.GetIndicatorByGuid(objGuid)
                If Not objIndicator Is Nothing Then Return objIndicator
            Next
        Next
        Return objIndicator
    End Function

    Public Function GetResponseByGuid(ByVal objGuid As System.Guid) As Response
        Dim objResponse As Response = Nothing
        objResponse = Me.Goals.GetResponseByGuid(objGuid)
        If Not objResponse Is Nothing Then Return objResponse
        objResponse = Me.Purposes.GetResponseByGuid(objGuid)
        If Not objResponse Is Nothing Then Return objResponse
        For Each objPurpose As Purpose In Me.Purposes
            objResponse = objPurpose.Outputs.GetResponseByGuid(objGuid)
            If Not objResponse Is Nothing Then Return objResponse
            For Each objOutput As Output In objPurpose.Outputs
                objResponse = objOutput.Activities.GetResponseByGuid(objGuid)
                If Not objResponse Is Nothing Then Return objResponse
            Next
        Next
        Return objResponse
    End Function

    Public Function GetBooleanResponseByGuid(ByVal objGuid As System.Guid) As BooleanResponse
        Dim objResponse As BooleanResponse = Nothing
        objResponse = Me.Goals.GetBooleanResponseByGuid(objGuid)
        If Not objResponse Is Nothing Then Return objResponse
        objResponse = Me.Purposes.GetBooleanResponseByGuid(objGuid)
        If Not objResponse Is Nothing Then Return objResponse
        For Each objPurpose As Purpose In Me.Purposes
            objResponse = objPurpose.Outputs.GetBooleanResponseByGuid(objGuid)
            If Not objResponse Is Nothing Then Return objResponse
            For Each objOutput As Output In objPurpose.Outputs
                objResponse = objOutput.Activities.GetBooleanResponseByGuid(objGuid)
                If Not objResponse Is Nothing Then Return objResponse
            Next
        Next
        Return objResponse
    End Function

    Public Function GetIntegerResponseByGuid(ByVal objGuid As System.Guid) As IntegerResponse
        Dim objResponse As IntegerResponse = Nothing
        objResponse = Me.Goals.GetIntegerResponseByGuid(objGuid)
        If Not objResponse Is Nothing Then Return objResponse
        objResponse = Me.Purposes.GetIntegerResponseByGuid(objGuid)
        If Not objResponse Is Nothing Then Return objResponse
        For Each objPurpose As Purpose In Me.Purposes
            objResponse = objPurpose.Outputs.GetIntegerResponseByGuid(objGuid)
            If Not objResponse Is Nothing Then Return objResponse
            For Each objOutput As Output In objPurpose.Outputs
                objResponse = objOutput.Activities.GetIntegerResponseByGuid(objGuid)
                If Not objResponse Is Nothing Then Return objResponse
            Next
        Next
        Return objResponse
    End Function

    ''' <summary>
    ''' Only activities are searched for resources; goals, purposes and outputs are not checked.
    ''' </summary>
    Public Function GetResourceByGuid(ByVal objGuid As System.Guid) As Resource
        Dim objResource As Resource = Nothing
        For Each objPurpose As Purpose In Me.Purposes
            For Each objOutput As Output In objPurpose.Outputs
                objResource = objOutput.Activities.GetResourceByGuid(objGuid)
                If Not objResource Is Nothing Then Return objResource
            Next
        Next
        Return objResource
    End Function

    Public Function GetVerificationSourceByGuid(ByVal objGuid As System.Guid) As VerificationSource
        Dim objVerificationSource As VerificationSource = Nothing
        objVerificationSource = Me.Goals.GetVerificationSourceByGuid(objGuid)
        If Not objVerificationSource Is Nothing Then Return objVerificationSource
        objVerificationSource = Me.Purposes.GetVerificationSourceByGuid(objGuid)
        If Not objVerificationSource Is Nothing Then Return objVerificationSource
        For Each objPurpose As Purpose In Me.Purposes
            objVerificationSource = objPurpose.Outputs.GetVerificationSourceByGuid(objGuid)
            If Not objVerificationSource Is Nothing Then Return objVerificationSource
            For Each objOutput As Output In objPurpose.Outputs
                objVerificationSource = objOutput.Activities.GetVerificationSourceByGuid(objGuid)
                If Not objVerificationSource Is Nothing Then Return objVerificationSource
            Next
        Next
        Return objVerificationSource
    End Function

    ''' <summary>
    ''' As with resources, only activities are searched.
    ''' </summary>
    Public Function GetBudgetItemByGuid(ByVal objGuid As System.Guid) As BudgetItem
        Dim objBudgetItem As BudgetItem = Nothing
        For Each objPurpose As Purpose In Me.Purposes
            For Each objOutput As Output In objPurpose.Outputs
                objBudgetItem = objOutput.Activities.GetBudgetItemByGuid(objGuid)
                If Not objBudgetItem Is Nothing Then Return objBudgetItem
            Next
        Next
        Return objBudgetItem
    End Function

    Public Function GetAssumptionByGuid(ByVal objGuid As System.Guid) As Assumption
        Dim objAssumption As Assumption = Nothing
        objAssumption = Me.Goals.GetAssumptionByGuid(objGuid)
        If Not objAssumption Is Nothing Then Return objAssumption
        objAssumption = Me.Purposes.GetAssumptionByGuid(objGuid)
        If Not objAssumption Is Nothing Then Return objAssumption
        For Each objPurpose As Purpose In Me.Purposes
            objAssumption = objPurpose.Outputs.GetAssumptionByGuid(objGuid)
            If Not objAssumption Is Nothing Then Return objAssumption
            For Each objOutput As Output In objPurpose.Outputs
                objAssumption = objOutput.Activities.GetAssumptionByGuid(objGuid)
                If Not objAssumption Is Nothing Then Return objAssumption
            Next
        Next
        Return objAssumption
    End Function

    Public Function GetOrganisationByGuid(ByVal objGuid As System.Guid) As Organisation
        Dim objOrganisation As Organisation = Nothing
        objOrganisation = Me.Partners.GetOrganisationByGuid(objGuid)
        Return objOrganisation
    End Function

    ''' <summary>
    ''' For each organisation in turn, its own addresses are checked before those of its contacts.
    ''' The telephone, email and website lookups below use the same order.
    ''' </summary>
    Public Function GetAddressByGuid(ByVal objGuid As System.Guid) As Address
        Dim objAddress As Address = Nothing
        For Each objOrganisation As Organisation In Me.Partners
            objAddress = objOrganisation.Addresses.GetAddressByGuid(objGuid)
            If Not objAddress Is Nothing Then
                Return objAddress
            Else
                For Each objContact As Contact In objOrganisation.Contacts
                    objAddress = objContact.Addresses.GetAddressByGuid(objGuid)
                    If Not objAddress Is Nothing Then Return objAddress
                Next
            End If
        Next
        Return Nothing
    End Function

    Public Function GetTelephoneNumberByGuid(ByVal objGuid As System.Guid) As TelephoneNumber
        Dim objTelephoneNumber As TelephoneNumber = Nothing
        For Each objOrganisation As Organisation In Me.Partners
            objTelephoneNumber = objOrganisation.TelephoneNumbers.GetTelephoneNumberByGuid(objGuid)
            If Not objTelephoneNumber Is Nothing Then
                Return objTelephoneNumber
            Else
                For Each objContact As Contact In objOrganisation.Contacts
                    objTelephoneNumber = objContact.TelephoneNumbers.GetTelephoneNumberByGuid(objGuid)
                    If Not objTelephoneNumber Is Nothing Then Return objTelephoneNumber
                Next
            End If
        Next
        Return Nothing
    End Function

    Public Function GetEmailByGuid(ByVal objGuid As System.Guid) As Email
        Dim objEmail As Email = Nothing
        For Each objOrganisation As Organisation In Me.Partners
            objEmail = objOrganisation.Emails.GetEmailByGuid(objGuid)
            If Not objEmail Is Nothing Then
                Return objEmail
            Else
                For Each objContact As Contact In objOrganisation.Contacts
                    objEmail = objContact.Emails.GetEmailByGuid(objGuid)
                    If Not objEmail Is Nothing Then Return objEmail
                Next
            End If
        Next
        Return Nothing
    End Function

    Public Function GetWebsiteByGuid(ByVal objGuid As System.Guid) As Website
        Dim objWebsite As Website = Nothing
        For Each objOrganisation As Organisation In Me.Partners
            objWebsite = objOrganisation.WebSites.GetWebsiteByGuid(objGuid)
            If Not objWebsite Is Nothing Then
                Return objWebsite
            Else
                For Each objContact As Contact In objOrganisation.Contacts
                    objWebsite = objContact.Websites.GetWebsiteByGuid(objGuid)
                    If Not objWebsite Is Nothing Then Return objWebsite
                Next
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks each organisation's contacts in list order and returns the first match, or Nothing.
    ''' </summary>
    Public Function GetContactByGuid(ByVal objGuid As System.Guid) As Contact
        Dim objContact As Contact = Nothing
        For Each objOrganisation As Organisation In Me.Partners
            objContact = objOrganisation.Contacts.GetContactByGuid(objGuid)
            If Not objContact Is Nothing Then Return objContact
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Delegates the whole search to the Purposes collection.
    ''' </summary>
    Public Function GetTargetGroupByGuid(ByVal objGuid As System.Guid) As TargetGroup
        Dim objTargetGroup As TargetGroup = Nothing
        objTargetGroup = Me.Purposes.GetTargetGroupByGuid(objGuid)
        Return objTargetGroup
    End Function

    ''' <summary>
    ''' Searches every property of every target group of every purpose and returns the first match,
    ''' or Nothing.
    ''' </summary>
    Public Function GetTargetGroupPropertyByGuid(ByVal objGuid As System.Guid) As TargetGroupProperty
        Dim objTargetGroupProperty As TargetGroupProperty = Nothing
        For Each objPurpose As Purpose In Me.Purposes
            For Each objTargetGroup As TargetGroup In objPurpose.TargetGroups
                objTargetGroupProperty = objTargetGroup.TargetGroupProperties.GetTargetGroupPropertyByGuid(objGuid)
                If Not objTargetGroupProperty Is Nothing Then Return objTargetGroupProperty
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches only the key moments held by outputs. Logframe-level moments in Me.KeyMoments are
    ''' not looked at here, whereas GetReferenceDateByGuid does check them.
    ''' </summary>
    Public Function GetKeyMomentByGuid(ByVal objGuid As System.Guid) As KeyMoment
        Dim objKeyMoment As KeyMoment = Nothing
        For Each objPurpose As Purpose In Purposes
            objKeyMoment = objPurpose.Outputs.GetKeyMomentByGuid(objGuid)
            If Not objKeyMoment Is Nothing Then Return objKeyMoment
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Creates an empty structure for the given section and appends it. Outputs go under the last
    ''' purpose and activities under the last output of the last purpose, with any missing parents
    ''' created first. Only the new structure is returned, and an unknown section number returns
    ''' Nothing.
    ''' </summary>
    Public Function AddNewStruct(ByVal intSection As Integer) As Struct
        Dim objNewStruct As Struct = Nothing

        Select Case intSection
            Case SectionTypes.GoalsSection
                objNewStruct = New Goal
                Me.Goals.Add(objNewStruct)
            Case SectionTypes.PurposesSection
                objNewStruct = New Purpose
                Me.Purposes.Add(objNewStruct)
            Case SectionTypes.OutputsSection
                objNewStruct = New Output
                ' The recursive call adds a purpose, so the Item lookup below always has a purpose
                ' to work with.
                If Me.Purposes.Count = 0 Then
                    AddNewStruct(SectionTypes.PurposesSection)
                End If
                Dim purp As Purpose = Me.Purposes.Item(Me.Purposes.Count - 1)
                purp.Outputs.Add(objNewStruct)
            Case SectionTypes.ActivitiesSection
                objNewStruct = New Activity
                ' With no purposes at all, an activity causes a purpose to be created here and an
                ' output below, giving a chain of three new objects.
                If Me.Purposes.Count = 0 Then AddNewStruct(SectionTypes.PurposesSection)
                Dim purp As Purpose = Me.Purposes.Item(Me.Purposes.Count - 1)
                ' The recursive call adds its output to the last purpose, which is the same purp
                ' read above, so the Item lookup on the next line finds it.
                If purp.Outputs.Count = 0 Then AddNewStruct(SectionTypes.OutputsSection)
                Dim out As Output = purp.Outputs.Item(purp.Outputs.Count - 1)
                out.Activities.Add(objNewStruct)
        End Select

        Return objNewStruct
    End Function

    ''' <summary>
    ''' Removes a structure from the collection its Section points to. For an output or an activity
    ''' the parent is found first, and the structure must belong to this logframe, because
    ''' GetParentOf otherwise returns Nothing and the Remove call on it throws.
    ''' </summary>
    Public Sub RemoveStruct(ByVal [struct] As Struct)
        Select Case [struct].Section
            Case LogFrame.SectionTypes.GoalsSection
                Me.Goals.Remove([struct])
            Case LogFrame.SectionTypes.PurposesSection
                Me.Purposes.Remove([struct])
            Case LogFrame.SectionTypes.OutputsSection
                ' DirectCast needs the object to really be an Output; an object whose Section says
                ' outputs but that is some other type throws InvalidCastException.
                Dim out As Output = DirectCast([struct], Output)
                Dim purp As Purpose = GetParentOf(out)
                purp.Outputs.Remove([struct])
            Case LogFrame.SectionTypes.ActivitiesSection
                Dim act As Activity = DirectCast([struct], Activity)
                Dim out As Output = GetParentOf(act)
                out.Activities.Remove([struct])
        End Select
    End Sub

    ''' <summary>
    ''' Print options are public read/write properties, so they are saved with the logframe, and
    ''' each file keeps its own print settings.
    ''' </summary>
    Public Property PrintLogFrameColor() As Boolean
        Get
            Return Me.boolPrintLogFrameColor
        End Get
        Set(ByVal Value As Boolean)
            Me.boolPrintLogFrameColor = Value
        End Set
    End Property

    Public Property PrintLogFrameLandScape() As Boolean
        Get
            Return Me.boolPrintLogFrameLandScape
        End Get
        Set(ByVal Value As Boolean)
            Me.boolPrintLogFrameLandScape = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as the default printer's margins from the constructor until a value is set or loaded.
    ''' </summary>
    Public Property PrintLogFrameMargins() As Margins
        Get
            Return Me.margPrintLogFrameMargins
        End Get
        Set(ByVal Value As Margins)
            Me.margPrintLogFrameMargins = Value
        End Set
    End Property

    Public Property PrintLogFramePaperSize() As PaperSize
        Get
            Return Me.psPrintLogFramePaperSize
        End Get
        Set(ByVal Value As PaperSize)
            Me.psPrintLogFramePaperSize = Value
        End Set
    End Property

End Class
