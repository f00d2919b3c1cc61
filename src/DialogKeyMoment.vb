''' <summary>
''' Edits one key moment in a dialog, either as an exact date or as a period relative to a reference
''' moment. The constructor stores the key moment and a display text, then LoadItems binds the
''' controls through one binding source, and SelectDateSystem sets the radio buttons and date picker
''' from the Relative flag. Entering a control of the other mode flips Relative, records that switch
''' in the undo list of frmLogFrame, and refreshes the radio buttons. The date picker builds its own
''' undo entry in three steps: Enter fills the shared undo buffer with the old date, ValueChanged
''' marks it changed, and Validated writes the date back and adds the entry only when the date
''' differs.
''' </summary>
Public Class DialogKeyMoment

    ''' <summary>
    ''' All bound controls share this one binding source, so they read and write the same key
    ''' moment.
    ''' </summary>
    Dim KeyMomentBindingSource As BindingSource = New BindingSource

    Dim objCurrentKeyMoment As KeyMoment

    Dim strOutputText As String

    ''' <summary>
    ''' Set when the date picker is entered and cleared in Validated, so a Validated without a prior
    ''' Enter changes nothing.
    ''' </summary>
    Dim boolHasFocus As Boolean

    Property CurrentKeyMoment() As KeyMoment
        Get
            Return objCurrentKeyMoment
        End Get
        Set(ByVal value As KeyMoment)
            objCurrentKeyMoment = value
        End Set
    End Property

    Public Sub New(ByVal keymoment As KeyMoment, ByVal outputtext As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Must be set before LoadItems, which does nothing when the key moment is Nothing.
        CurrentKeyMoment = keymoment

        strOutputText = outputtext


        LoadItems()

    End Sub

    ''' <summary>
    ''' Call this once per dialog: a second call would add a second binding to the same control
    ''' property, which Windows Forms rejects.
    ''' </summary>
    Public Sub LoadItems()

        If CurrentKeyMoment IsNot Nothing Then


            KeyMomentBindingSource.DataSource = CurrentKeyMoment

            tbOutput.Text = strOutputText

            tbDescription.DataBindings.Add("Text", KeyMomentBindingSource, "Description")


            ntbPeriod.DataBindings.Add("Text", KeyMomentBindingSource, "Period")

            With cmbPeriodUnit
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                ' The binding stores the selected position rather than the text. For example,
                ' choosing the second unit in DurationUnitsList writes 1 to PeriodUnit.
                .DataSource = CurrentKeyMoment.DurationUnitsList     'Exceptionally, a separate list is used here
                .DataBindings.Add("SelectedIndex", KeyMomentBindingSource, "PeriodUnit")
            End With


            With cmbPeriodDirection
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = CurrentKeyMoment.DirectionValuesList    'Exceptionally, a separate list is used here
                .DataBindings.Add("SelectedIndex", KeyMomentBindingSource, "PeriodDirection")
            End With


            With cmbReferenceMoment
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                ' Unlike the two lists above, the bound value here is the Id of the chosen entry,
                ' while its Value is what the user sees.
                .DataSource = frmLogFrame.LogFrame.ReferenceMomentsList
                .ValueMember = "Id"
                .DisplayMember = "Value"
                .DataBindings.Add("SelectedValue", KeyMomentBindingSource, "ReferenceMoment")
            End With

            SelectDateSystem()

        End If

    End Sub


    Private Sub SelectDateSystem()


        If CurrentKeyMoment.Relative Then
            rbtnReferenceDate.Checked = True
            rbtnExactDate.Checked = False
        Else
            rbtnReferenceDate.Checked = False
            rbtnExactDate.Checked = True
        End If

        ShowStartDate()

    End Sub

    ''' <summary>
    ''' Shows the stored start date only for an exact-date key moment whose date lies strictly
    ''' between the Date limits; otherwise the picker shows the current time.
    ''' </summary>
    Private Sub ShowStartDate()

        If CurrentKeyMoment.Relative = False Then
            ' For example, a StartDate equal to Date.MinValue fails the first test, and the picker
            ' shows Now.
            If CurrentKeyMoment.StartDate > Date.MinValue And CurrentKeyMoment.StartDate < Date.MaxValue Then
                Dim StartDate As Date
                ' The date is turned into text and parsed back; if parsing fails, the picker keeps
                ' its current value.
                If Date.TryParse(CurrentKeyMoment.StartDate, StartDate) Then
                    dtpKeyMoment.Value = StartDate
                End If
            Else
                dtpKeyMoment.Value = Now()
            End If
        Else
            dtpKeyMoment.Value = Now()
        End If

    End Sub


#Region "Set exact date"

    Private Sub dtpKeyMoment_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpKeyMoment.Enter


        ' A relative key moment becomes exact when the picker is entered. The switch is recorded
        ' as its own undo entry before the buffer is filled again below for the date.
        If CurrentKeyMoment.Relative Then
            SetRelativeUndoBuffer()
            CurrentKeyMoment.Relative = False
        End If

        SelectDateSystem()

        With frmLogFrame.UndoBuffer
            .Guid = CurrentKeyMoment.Guid
            .ObjectType = 90
            .Item = "Key moment - date"
            ' Stays -1 unless ValueChanged sets it to 2.
            .ActionIndex = -1
            .OldValue = dtpKeyMoment.Value
            .PropertyName = "KeyMoment"
        End With

        boolHasFocus = True

    End Sub

    Private Sub dtpKeyMoment_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpKeyMoment.ValueChanged

        frmLogFrame.UndoBuffer.ActionIndex = 2

    End Sub

    Private Sub dtpKeyMoment_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles dtpKeyMoment.Leave

    End Sub

    Private Sub dtpKeyMoment_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpKeyMoment.Validated

        Dim StartDate As Date
        If boolHasFocus = False Then Exit Sub 'a picker that was never entered has no date of its own in the undo buffer

        If boolHasFocus = True Then


            ' Copies the picker's date into the key moment while the Enter flag is still set.
            If Date.TryParse(dtpKeyMoment.Value, StartDate) Then
                CurrentKeyMoment.StartDate = StartDate
            End If

            boolHasFocus = False

        End If

        With (frmLogFrame)

            .UndoBuffer.NewValue = dtpKeyMoment.Value

            ' Only a real change of date reaches the undo list; leaving the picker with the same
            ' date adds nothing.
            If .UndoBuffer.OldValue <> .UndoBuffer.NewValue Then
                .AddToUndoList()
            End If

        End With

        boolHasFocus = False

    End Sub

#End Region

#Region "Set relative period"

    Private Sub ntbPeriod_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ntbPeriod.Enter

        ' An exact-date key moment becomes relative when any period control is entered. A key
        ' moment that is already relative is left alone, and no undo entry is made.
        If CurrentKeyMoment.Relative = False Then
            SetRelativeUndoBuffer()
            CurrentKeyMoment.Relative = True
        End If

        SelectDateSystem()

    End Sub

    Private Sub cmbPeriodUnit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPeriodUnit.Enter

        If CurrentKeyMoment.Relative = False Then
            SetRelativeUndoBuffer()
            CurrentKeyMoment.Relative = True
        End If

        SelectDateSystem()

    End Sub

    Private Sub cmbDirection_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPeriodDirection.Enter

        If CurrentKeyMoment.Relative = False Then
            SetRelativeUndoBuffer()
            CurrentKeyMoment.Relative = True
        End If

        SelectDateSystem()

    End Sub

    Private Sub cmbReference_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReferenceMoment.Enter

        If CurrentKeyMoment.Relative = False Then
            SetRelativeUndoBuffer()
            CurrentKeyMoment.Relative = True
        End If

        SelectDateSystem()

    End Sub

    ''' <summary>
    ''' Reads the flag before the caller changes it, so it must run before that assignment. For
    ''' example, Relative False gives OldValue False and NewValue True.
    ''' </summary>
    Private Sub SetRelativeUndoBuffer()

        With frmLogFrame.UndoBuffer
            .Guid = CurrentKeyMoment.Guid
            .ObjectType = 90
            .Item = "Key moment - relative/exact date"
            .ActionIndex = 1
            .PropertyName = "Relative"
            If CurrentKeyMoment.Relative Then
                .OldValue = True
                .NewValue = False
            Else
                .OldValue = False
                .NewValue = True
            End If
        End With
        frmLogFrame.AddToUndoList()

    End Sub
#End Region

    ''' <summary>
    ''' OK and Cancel only set DialogResult. Edits already reached the key moment through the
    ''' bindings and the Enter handlers, and nothing here rolls them back.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
