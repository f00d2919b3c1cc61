''' <summary>
''' Builds the option lists for two drop-downs out of StructuredComboBoxItem entries, each made from
''' a display text, two flags, an integer code and a short label. LoadMeasureUnits builds and
''' returns a new list on every call. That list starts with a "- nothing -" entry, then any
''' user-defined units from MeasureUnitsUser, then fixed groups of built-in units. Each group opens
''' with a header row and closes with an item whose third argument is True. ResponseTypesLoad fills
''' the shared ResponseTypes array in place, so it must run before that array is read.
''' </summary>
Module modLists
    ''' <summary>
    ''' Shared module-level list that LoadMeasureUnits reads on each call, so units added here
    ''' appear the next time the list is built.
    ''' </summary>
    Public MeasureUnitsUser As New List(Of StructuredComboBoxItem)
    ''' <summary>
    ''' Upper bound 13 gives 14 slots, indices 0 to 13, which matches the 14 items ResponseTypesLoad
    ''' adds; a fifteenth item there without raising this bound makes the copy loop throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public ResponseTypes(13) As StructuredComboBoxItem

#Region "User extendable list of measurement units"
    Function LoadMeasureUnits() As List(Of StructuredComboBoxItem)

        ' This list is used for the Default Measure Unit and for unit definition in numeric and multiple response items
        Dim MeasureUnits As New List(Of StructuredComboBoxItem)

        ' Always the first entry, with an empty short label rather than Nothing, and its third
        ' argument True, like the last item of each group.
        MeasureUnits.Add(New StructuredComboBoxItem("- nothing -", False, True, 0, ""))

        ' The "User defined" header is added only when user units exist, so an empty user list
        ' leaves no header with nothing under it.
        If MeasureUnitsUser.Count > 0 Then
            MeasureUnits.Add(New StructuredComboBoxItem("User defined", True, False, 0, Nothing))
            For Each unit As StructuredComboBoxItem In MeasureUnitsUser
                Dim myUnit As New StructuredComboBoxItem
                myUnit = unit
                ' The third-argument flag is cleared on every user unit here and set again only on
                ' the last one after the loop.
                myUnit.WhiteSpace = False
                MeasureUnits.Add(myUnit)
            Next
            ' After the loop the last entry is the last user unit, so with two user units only the
            ' second closes the group, matching the built-in groups.
            MeasureUnits(MeasureUnits.Count - 1).WhiteSpace = True
        End If

        With MeasureUnits
            .Add(New StructuredComboBoxItem("General", True, False, 0, Nothing))
            ' Unit rows pass their abbreviation as the last argument while header rows pass
            ' Nothing; every measure unit uses 0 as its integer code.
            .Add(New StructuredComboBoxItem("beneficiaries", False, False, 0, "benef."))
            .Add(New StructuredComboBoxItem("organisations", False, False, 0, "org."))
            .Add(New StructuredComboBoxItem("persons", False, False, 0, "pers."))
            .Add(New StructuredComboBoxItem("pieces", False, False, 0, "pcs."))
            .Add(New StructuredComboBoxItem("staff", False, False, 0, "staff"))
            .Add(New StructuredComboBoxItem("units", False, True, 0, "units"))

            .Add(New StructuredComboBoxItem("Time", True, False, 0, Nothing))
            .Add(New StructuredComboBoxItem("second", False, False, 0, "s"))
            .Add(New StructuredComboBoxItem("minute", False, False, 0, "min"))
            .Add(New StructuredComboBoxItem("hour", False, False, 0, "h"))
            .Add(New StructuredComboBoxItem("day", False, False, 0, "days"))
            .Add(New StructuredComboBoxItem("week", False, False, 0, "weeks"))
            .Add(New StructuredComboBoxItem("month", False, False, 0, "months"))
            .Add(New StructuredComboBoxItem("year", False, True, 0, "years"))

            .Add(New StructuredComboBoxItem("Metric units", True, False, 0, Nothing))
            .Add(New StructuredComboBoxItem("millimeter", False, False, 0, "mm"))
            .Add(New StructuredComboBoxItem("centimeter", False, False, 0, "cm"))
            .Add(New StructuredComboBoxItem("meter", False, False, 0, "m"))
            .Add(New StructuredComboBoxItem("kilometer", False, True, 0, "km"))
            .Add(New StructuredComboBoxItem("square millimeter", False, False, 0, "mm²"))
            .Add(New StructuredComboBoxItem("square centimeter", False, False, 0, "cm²"))
            .Add(New StructuredComboBoxItem("square meter", False, False, 0, "m²"))
            .Add(New StructuredComboBoxItem("square kilometer", False, True, 0, "km²"))
            .Add(New StructuredComboBoxItem("cubic meter", False, True, 0, "m³"))
            .Add(New StructuredComboBoxItem("millilitre", False, False, 0, "ml"))
            .Add(New StructuredComboBoxItem("centilitre", False, False, 0, "cl"))
            .Add(New StructuredComboBoxItem("litre", False, False, 0, "l"))
            .Add(New StructuredComboBoxItem("hectolitre", False, True, 0, "hl"))
            .Add(New StructuredComboBoxItem("gram", False, False, 0, "g"))
            .Add(New StructuredComboBoxItem("kilogram", False, False, 0, "kg"))
            .Add(New StructuredComboBoxItem("metric tonne", False, True, 0, "t"))
            .Add(New StructuredComboBoxItem("degrees Celsius", False, True, 0, "C"))

            .Add(New StructuredComboBoxItem("US customary units", True, False, 0, Nothing))
            .Add(New StructuredComboBoxItem("inch", False, False, 0, "in"))
            .Add(New StructuredComboBoxItem("foot", False, False, 0, "ft"))
            .Add(New StructuredComboBoxItem("yard", False, False, 0, "yd"))
            .Add(New StructuredComboBoxItem("mile", False, True, 0, "mi"))
            .Add(New StructuredComboBoxItem("square foot", False, False, 0, "sq ft"))
            .Add(New StructuredComboBoxItem("acre", False, True, 0, "acre"))
            .Add(New StructuredComboBoxItem("cubic inch", False, False, 0, "cu in"))
            .Add(New StructuredComboBoxItem("cubic foot", False, True, 0, "cu ft"))
            .Add(New StructuredComboBoxItem("fluid ounce", False, False, 0, "fl oz"))
            .Add(New StructuredComboBoxItem("pint", False, False, 0, "pt"))
            .Add(New StructuredComboBoxItem("gallon", False, False, 0, "gal"))
            .Add(New StructuredComboBoxItem("barrel", False, False, 0, "bbl"))
            .Add(New StructuredComboBoxItem("ounce", False, False, 0, "oz"))
            .Add(New StructuredComboBoxItem("pound", False, False, 0, "lb"))
            .Add(New StructuredComboBoxItem("ton", False, True, 0, "ton"))
            .Add(New StructuredComboBoxItem("degrees Fahrenheit", False, True, 0, "F"))
        End With
        Return MeasureUnits
    End Function
#End Region


#Region "Structured list of comboitems"

    Sub ResponseTypesLoad()
        ' Items are collected here and then copied by index into the fixed-size ResponseTypes
        ' array, replacing whatever entries it held.
        Dim ResponseTypeList As New ArrayList
        With ResponseTypeList
            .Add(New StructuredComboBoxItem("Open answer", True, False, 0, Nothing))              ' header 1
            ' Rows commented as headers pass True and code 0; selectable types carry codes grouped
            ' by tens, e.g. 20, 21 and 22 for the three structured question types.
            .Add(New StructuredComboBoxItem("Open ended question", False, True, 1, Nothing))       ' W/S
            .Add(New StructuredComboBoxItem("Values", True, False, 0, Nothing))              ' header 2
            .Add(New StructuredComboBoxItem("Value", False, False, 10, Nothing))
            .Add(New StructuredComboBoxItem("Percentage", False, True, 11, Nothing))       ' W/S
            .Add(New StructuredComboBoxItem("Structured questions", True, False, 0, Nothing))   ' header 3
            .Add(New StructuredComboBoxItem("Yes/No question", False, False, 20, Nothing))
            .Add(New StructuredComboBoxItem("Multiple choice question", False, False, 21, Nothing))
            .Add(New StructuredComboBoxItem("Multiple response question", False, True, 22, Nothing))   ' W/S
            .Add(New StructuredComboBoxItem("Ranking", False, False, 30, Nothing))
            .Add(New StructuredComboBoxItem("Best/worst scaling (MaxDiff))", False, True, 31, Nothing))    ' W/S
            .Add(New StructuredComboBoxItem("Scale", False, False, 40, Nothing))
            .Add(New StructuredComboBoxItem("Semantic Differential", False, False, 41, Nothing))
            .Add(New StructuredComboBoxItem("Cumulative scale", False, False, 42, Nothing))
        End With

        For i = 0 To ResponseTypeList.Count - 1
            ' ResponseTypeList(i) is typed Object, so this assignment relies on an implicit
            ' conversion to StructuredComboBoxItem.
            ResponseTypes(i) = ResponseTypeList(i)
        Next

    End Sub


#End Region
End Module
