' Defines a planning-grid row record and a typed row collection with guarded index access and
' lookup by Guid or by reference moment, plus Windows Forms controls. Two TextBox subclasses
' record undo steps in the shared frmLogFrame.UndoBuffer. Entering captures the bound object's
' Guid, a readable label and the old text. Each text change sets ActionIndex. Validation stores
' the new text and calls frmLogFrame.AddToUndoList when the text differs. The numeric box also
' filters keystrokes against the current culture and parses its text as Integer, Decimal or
' Single, giving 0 for empty or unparseable text.
Imports System.Globalization

''' <summary>
''' Plain get/set record with no checks, so nothing here keeps the start, end, preparation and
''' follow-up dates in any order; GuidReferenceMoment is the key that
''' PlanningGridRows.GetReferenceIndex groups rows by.
''' </summary>
Public Class PlanningGridRow
    Private objGuid As Guid
    Private objGuidReferenceMoment As Guid
    Private strStructSort As String
    Private strText As String
    Private datStartDate As Date
    Private datEndDate As Date
    Private datStartPreparation As Date
    Private boolPreparationRepeat As Boolean
    Private datEndFollowUp As Date
    Private boolFollowUpRepeat As Boolean
    ''' <summary>
    ''' Each row starts with its own empty lists, so dates can be appended without ever calling the
    ''' setters; nothing keeps the start and end lists the same length.
    ''' </summary>
    Private lstRepeatStartDates As New List(Of Date)
    Private lstRepeatEndDates As New List(Of Date)
    Private strOrganisation As String
    Private strLocation As String
    Private intType As Integer
    Private boolIsKeyMoment As Boolean


    Public Property Guid() As Guid
        Get
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

    Public Property GuidReferenceMoment() As Guid
        Get
            Return objGuidReferenceMoment
        End Get
        Set(ByVal value As Guid)
            objGuidReferenceMoment = value
        End Set
    End Property

    Public Property StructSort() As String
        Get
            Return strStructSort
        End Get
        Set(ByVal value As String)
            strStructSort = value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return strText
        End Get
        Set(ByVal value As String)
            strText = value
        End Set
    End Property

    Public Property StartDate() As Date
        Get
            Return datStartDate
        End Get
        Set(ByVal value As Date)
            datStartDate = value
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return datEndDate
        End Get
        Set(ByVal value As Date)
            datEndDate = value
        End Set
    End Property

    Public Property StartPreparation() As Date
        Get
            Return datStartPreparation
        End Get
        Set(ByVal value As Date)
            datStartPreparation = value
        End Set
    End Property

    Public Property PreparationRepeat() As Boolean
        Get
            Return boolPreparationRepeat
        End Get
        Set(ByVal value As Boolean)
            boolPreparationRepeat = value
        End Set
    End Property

    Public Property EndFollowUp() As Date
        Get
            Return datEndFollowUp
        End Get
        Set(ByVal value As Date)
            datEndFollowUp = value
        End Set
    End Property

    Public Property FollowUpRepeat() As Boolean
        Get
            Return boolFollowUpRepeat
        End Get
        Set(ByVal value As Boolean)
            boolFollowUpRepeat = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the row's own list object, so a caller adding dates changes this row;
    ''' the setter swaps in the caller's list, which may be Nothing.
    ''' </summary>
    Public Property RepeatStartDates() As List(Of Date)
        Get
            Return lstRepeatStartDates
        End Get
        Set(ByVal value As List(Of Date))
            lstRepeatStartDates = value
        End Set
    End Property

    Public Property RepeatEndDates() As List(Of Date)
        Get
            Return lstRepeatEndDates
        End Get
        Set(ByVal value As List(Of Date))
            lstRepeatEndDates = value
        End Set
    End Property

    Public Property Organisation() As String
        Get
            Return strOrganisation
        End Get
        Set(ByVal value As String)
            strOrganisation = value
        End Set
    End Property

    Public Property Location() As String
        Get
            Return strLocation
        End Get
        Set(ByVal value As String)
            strLocation = value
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

    Public Property IsKeyMoment() As Boolean
        Get
            Return boolIsKeyMoment
        End Get
        Set(ByVal value As Boolean)
            boolIsKeyMoment = value
        End Set
    End Property
End Class

''' <summary>
''' Typed wrapper over CollectionBase's untyped List; bad indexes and missing rows are reported with
''' a message box rather than an exception, and the call then does nothing.
''' </summary>
Public Class PlanningGridRows
    Inherits CollectionBase

    Public Sub Add(ByVal gridrow As PlanningGridRow)
        MyBase.List.Add(gridrow)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal gridrow As PlanningGridRow)

        ' An index equal to Count is a valid insert position and appends; with 3 rows, Insert(3,
        ' r) adds at the end while Insert(4, r) only shows the message.
        If index > Count Or index < 0 Then
            MessageBox.Show("Index not valid!")
        ElseIf index = Count Then
            MyBase.List.Add(gridrow)
        Else
            MyBase.List.Insert(index, gridrow)
        End If
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Valid indexes run from 0 to Count - 1, so on an empty collection every index is
        ' rejected.
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            MyBase.List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal gridrow As PlanningGridRow)
        ' PlanningGridRow does not override Equals, so Contains compares references and a
        ' different row object with the same Guid is reported as missing.
        If Not List.Contains(gridrow) Then
            MessageBox.Show("Key moment not in list!")
        Else
            MyBase.List.Remove(gridrow)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As PlanningGridRow
        Get
            ' Out-of-range reads return Nothing instead of throwing, so callers must check the
            ' result.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return DirectCast(MyBase.List.Item(index), PlanningGridRow)
            End If
        End Get
    End Property

    Public Function IndexOf(ByVal gridrow As PlanningGridRow) As Integer
        Return MyBase.List.IndexOf(gridrow)
    End Function

    Public Function Contains(ByVal gridrow As PlanningGridRow) As Boolean
        Return MyBase.List.Contains(gridrow)
    End Function

    ''' <summary>
    ''' Linear scan that returns the first row with a matching Guid, or Nothing; if Guids repeat,
    ''' later rows with that Guid are never returned.
    ''' </summary>
    Public Function GetByGuid(ByVal FindGuid As Guid) As PlanningGridRow
        Dim gridrow As PlanningGridRow
        For Each gridrow In MyBase.List
            If gridrow.Guid = FindGuid Then
                Return gridrow
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the zero-based position of selRow among the rows that share its GuidReferenceMoment,
    ''' counting in list order up to and including selRow. Example: for rows A(ref X), B(ref Y),
    ''' C(ref X) and selRow C, A gives 0, B is skipped and C gives 1, so 1 is returned. If selRow is
    ''' not in the list, the result is the match count minus one, or -1 when nothing matches.
    ''' </summary>
    Public Function GetReferenceIndex(ByVal selRow As PlanningGridRow) As Integer
        Dim intRefIdx As Integer = -1
        Dim gridrow As PlanningGridRow
        For Each gridrow In MyBase.List
            If gridrow.GuidReferenceMoment = selRow.GuidReferenceMoment Then
                intRefIdx += 1
            End If
            ' Identity, not Guid, decides where counting stops, so an equal-valued copy of the row
            ' is not treated as selRow.
            If gridrow Is selRow Then
                Return intRefIdx
            End If
        Next
        Return intRefIdx
    End Function

End Class

''' <summary>
''' TextBox that filters typed characters to number-like input and exposes its text parsed as
''' Integer, Decimal or Single. It also records edits into frmLogFrame.UndoBuffer across the Enter,
''' TextChanged and Validated events.
''' </summary>
Public Class SimpleNumericTextBox
    Inherits TextBox
    ' Mono validates every child on close: only a box entered since its last validation records undo.
    Private boolEntered As Boolean

    Private sngValue As Single
    ''' <summary>
    ''' Spaces pass OnKeyPress by default; the currency branch there only lets letters through after
    ''' a space already exists.
    ''' </summary>
    Private boolSpaceOK As Boolean = True
    Private intNrDecimals As Integer
    Private strUnit As String
    Private boolIsCurrency As Boolean
    Private boolIsPercentage As Boolean

    Public Property IsCurrency() As Boolean
        Get
            Return boolIsCurrency
        End Get
        Set(ByVal value As Boolean)
            boolIsCurrency = value
            ' Setting True turns spaces back on and clears IsPercentage, so the two modes exclude
            ' each other; setting False changes nothing else. IsPercentage mirrors this.
            If value Then
                boolSpaceOK = True
                boolIsPercentage = False
            End If
        End Set
    End Property

    Public Property IsPercentage() As Boolean
        Get
            Return boolIsPercentage
        End Get
        Set(ByVal value As Boolean)
            boolIsPercentage = value
            If value Then
                boolSpaceOK = True
                boolIsCurrency = False
            End If
        End Set
    End Property

    Public ReadOnly Property IntegerValue() As Integer
        Get
            Dim intRet As Integer

            ' Empty text returns the default 0 without parsing. Integer.TryParse uses the current
            ' culture and allows no group or decimal separator, so text the key filter accepts,
            ' such as 1,000 in an English culture, still reads as 0.
            Select Case Text
                Case Is = ""
                    Return intRet
                Case Else
                    If Integer.TryParse(Text, intRet) Then
                        Return intRet
                    Else
                        Return 0
                    End If
            End Select
        End Get
    End Property

    Public ReadOnly Property DecimalValue() As Decimal
        Get
            Dim decRet As Decimal

            ' Decimal.TryParse with its default style accepts a sign, group separators and one
            ' decimal separator, but not '%' or trailing letters, so "12 %" or "10,000 USD" reads
            ' as 0.
            Select Case Text
                Case Is = ""
                    Return decRet
                Case Else
                    If Decimal.TryParse(Text, decRet) Then
                        Return decRet
                    Else
                        Return 0
                    End If
            End Select
        End Get
    End Property

    Public ReadOnly Property SingleValue() As Single
        Get
            Dim sngRet As Single

            ' Single.TryParse's default style also accepts an exponent, so text such as 1E3 parses
            ' to 1000.
            Select Case Text
                Case Is = ""
                    Return sngRet
                Case Else
                    If Single.TryParse(Text, sngRet) Then
                        Return sngRet
                    Else
                        Return 0
                    End If
            End Select
        End Get
    End Property

    Public Property AllowSpace() As Boolean
        Get
            Return boolSpaceOK
        End Get
        Set(ByVal value As Boolean)
            boolSpaceOK = value
        End Set
    End Property

    ''' <summary>
    ''' A key is let through by leaving e.Handled False and blocked by setting it True. The base
    ''' call raises KeyPress first, and this code only ever sets Handled to True, so a key already
    ''' blocked by a handler stays blocked.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)

        'http://www.codeproject.com/KB/cpp/Bad_CharSmall.gif
        Dim sDecSep As String
        Dim sThousandSep As String
        Dim sNeg As String
        Dim sKey As String
        Dim numFormatInfo As NumberFormatInfo

        ' Separators and the negative sign come from the current culture and are compared with the
        ' whole one-character key string, so a culture whose separator has more than one character
        ' never matches here.
        numFormatInfo = CultureInfo.CurrentCulture.NumberFormat
        sDecSep = numFormatInfo.NumberDecimalSeparator
        sThousandSep = numFormatInfo.NumberGroupSeparator
        sNeg = numFormatInfo.NegativeSign
        sKey = e.KeyChar.ToString()

        ' The checks stop at the first match: digits, separators, sign, backspace, tab, '%' and
        ' allowed spaces all pass before the currency rule is tried, and everything else falls to
        ' the final suppress.
        If Char.IsDigit(e.KeyChar) Then
            'Digits are OK
        ElseIf sKey.Equals(sDecSep) Then
            ' Decimal separator is OK
        ElseIf sKey.Equals(sThousandSep) Then
            ' Thousand separator is OK
        ElseIf sKey.Equals(sNeg) Then
            ' Negative sign is OK
        ElseIf e.KeyChar = vbBack Or e.KeyChar = vbTab Then
            ' Backspace key is OK
        ElseIf e.KeyChar = "%" Then
            'are percentage signs
        ElseIf boolSpaceOK AndAlso e.KeyChar = " "c Then
            'are allowed spaces
        ElseIf IsCurrency AndAlso Text.Contains(" ") Then
            ' Reached only in currency mode once the text contains a space; before any space
            ' exists, letters fall to the final Else and are blocked. A letter typed after the
            ' first space is dropped when the last space-separated word of the whole text already
            ' has three or more characters; for example, "10,000 USD" plus X gives last word
            ' "USD", so X is dropped. Letters before the first space, and any non-letter key
            ' reaching this branch, are let through.
            If SelectionStart > Text.IndexOf(" ") And _
                Char.IsLetter(e.KeyChar) Then
                'Split the text at the spaces
                Dim sSplit() As String = Text.Split(CChar(" "))

                'and check the length of the last word
                'This enables us to stop writing after
                'such as 10,000 USD
                Dim sLastWord As String = sSplit(sSplit.Length - 1)
                If sLastWord.Length >= 3 Then
                    e.Handled = True
                End If
            End If
        Else
            ' Suppress keystroke
            e.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)

        ' Empty, zero and unparseable text all read as 0 here, so clicking such a box selects
        ' everything and the next key replaces it.
        If DecimalValue = 0 Then
            Me.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Starts an undo step in the shared frmLogFrame.UndoBuffer. It records the bound object's
    ''' Guid, its object type from frmLogFrame.LogFrame.GetObjectType, a readable label and the text
    ''' before editing. ActionIndex stays -1 until OnTextChanged overwrites it.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        boolEntered = True

        'starting an undo action
        If DataBindings.Count > 0 Then
            ' Only the first binding is read, and its DataSource must be a BindingSource whose own
            ' DataSource is the edited object; the .Guid read below is late-bound at run time, so
            ' that object must expose a Guid member.
            Dim binding As System.Windows.Forms.Binding = DataBindings(0)
            Dim bindingsource As BindingSource = CType(binding.DataSource, BindingSource)
            Dim dataChildRow As Object = bindingsource.DataSource
            Dim strTable As String = dataChildRow.GetType.Name
            Dim intObject As Integer = frmLogFrame.LogFrame.GetObjectType(strTable)

            Dim strProp As String = Me.Name

            Dim strPropertyText As String
            ' Builds the label from the control name. For example, "ntbBudgetAmount" becomes
            ' "BudgetAmount", the regex gives " Budget Amount", and Trim gives "Budget Amount".
            ' Lower-casing after the first character then gives "Budget amount", and the result is
            ' prefixed as "TypeName - Budget amount", while PropertyName keeps the unspaced
            ' "BudgetAmount".
            If strProp.StartsWith("ntb") Then strProp = strProp.Substring(3)

            strPropertyText = System.Text.RegularExpressions.Regex.Replace( _
                strProp, "([A-Z])", " $1", _
                System.Text.RegularExpressions.RegexOptions.Compiled).Trim()

            'supposing their is only one Capital in the Word
            'unwanted start space character is removed
            strPropertyText = _
                strPropertyText.Substring(0, 1) & strPropertyText.Substring(1).ToLower()

            strPropertyText = strTable & " - " & strPropertyText

            With frmLogFrame.UndoBuffer
                .Guid = dataChildRow.Guid
                .IsRtf = False
                .ObjectType = intObject
                .Item = strPropertyText
                .ActionIndex = -1
                .OldValue = Text
                .PropertyName = strProp
            End With
        End If

    End Sub

    ''' <summary>
    ''' Runs for every text change, including ones not made by typing, and replaces the -1 written
    ''' on entry so the buffer shows the text has changed.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)

        'indication that undo action started
        frmLogFrame.UndoBuffer.ActionIndex = 1
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
        ' The flag is cleared before recording, so a second Validated without a new Enter returns
        ' here.
        If Not boolEntered Then Exit Sub
        boolEntered = False

        ' NewValue takes the current text, and AddToUndoList is called only when it differs from
        ' the OldValue captured on entry, so editing 5 to 6 and back to 5 before leaving records
        ' nothing.
        frmLogFrame.UndoBuffer.NewValue = Text

        'set the value to the previously set property
        If frmLogFrame.UndoBuffer.OldValue <> _
           frmLogFrame.UndoBuffer.NewValue Then
            'text in undo buffer is changed
            ' add to undobuffer
            frmLogFrame.AddToUndoList()
        Else
            'text in buffer is the same as the original
            'no action is necessary
        End If
    End Sub

End Class

''' <summary>
''' Plain TextBox with the same Enter, TextChanged and Validated undo recording as
''' SimpleNumericTextBox, but with no key filtering or parsing.
''' </summary>
Public Class TextBoxLF
    Inherits System.Windows.Forms.TextBox
    ' Mono validates every child on close: only a box entered since its last validation records undo.
    Private boolEntered As Boolean

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        boolEntered = True

        'starting an undo action
        If DataBindings.Count > 0 Then
            Dim binding As System.Windows.Forms.Binding = DataBindings(0)
            Dim bindingsource As BindingSource = CType(binding.DataSource, BindingSource)
            Dim dataChildRow As Object = bindingsource.DataSource
            Dim strTable As String = dataChildRow.GetType.Name
            Dim intObject As Integer = frmLogFrame.LogFrame.GetObjectType(strTable)

            Dim strProp As String = Me.Name

            Dim strPropertyText As String
            ' The label is built as in the numeric box after removing a "tb" prefix, so
            ' "tbShortTitle" gives PropertyName "ShortTitle" and a label ending in "Short title".
            If strProp.StartsWith("tb") Then strProp = strProp.Substring(2)

            strPropertyText = System.Text.RegularExpressions.Regex.Replace( _
                strProp, "([A-Z])", " $1", _
                System.Text.RegularExpressions.RegexOptions.Compiled).Trim()

            'supposing their is only one Capital in the Word
            'unwanted start space character is removed
            strPropertyText = _
                strPropertyText.Substring(0, 1) & strPropertyText.Substring(1).ToLower()

            strPropertyText = strTable & " - " & strPropertyText

            With frmLogFrame.UndoBuffer
                .Guid = dataChildRow.Guid
                .IsRtf = False
                .ObjectType = intObject
                .Item = strPropertyText
                .ActionIndex = -1
                .OldValue = Text
                .PropertyName = strProp
            End With
        End If

    End Sub

    ''' <summary>
    ''' Replaces the -1 written on entry with 0 in the shared buffer on any text change.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)

        'indicatie doen dat undo actie gestart
        frmLogFrame.UndoBuffer.ActionIndex = 0
    End Sub

    ''' <summary>
    ''' Records at most once per entry, and only when the text on leaving differs from the OldValue
    ''' captured in OnEnter.
    ''' </summary>
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
        If Not boolEntered Then Exit Sub
        boolEntered = False

        frmLogFrame.UndoBuffer.NewValue = Text

        'set the value to the previously set property
        If frmLogFrame.UndoBuffer.OldValue <> frmLogFrame.UndoBuffer.NewValue Then
            'text in undo buffer is changed
            ' add to undo buffer
            frmLogFrame.AddToUndoList()
        Else
            'text in buffer is the same as the original
            'no action is necessary
        End If
    End Sub

End Class

Public Class WhiteSpaceComboBoxItem

    'will contain whitespaces for item
    Private strWhiteSpace As String
    'text shown in combobox
    Private strDescription As String

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Assigns through the properties without checks, so either value may be Nothing.
    ''' </summary>
    Public Sub New(ByVal Description As String, _
                        ByVal WhiteSpace As String)
        Me.Description = Description
        Me.WhiteSpace = WhiteSpace
    End Sub

    Public Property WhiteSpace() As String
        Get
            Return strWhiteSpace
        End Get
        Set(ByVal value As String)
            strWhiteSpace = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return strDescription
        End Get
        Set(ByVal value As String)
            strDescription = value
        End Set
    End Property

    ''' <summary>
    ''' A ComboBox with no DisplayMember shows each item's ToString, which here is WhiteSpace rather
    ''' than Description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return WhiteSpace
    End Function

End Class
