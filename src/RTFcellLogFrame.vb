Public Class RTFcellLogFrame
   Inherits DataGridViewTextBoxCell


    Public Overloads Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Mono's text-box cell would put its own text box in place of the EditType editor here;
        ' its grid has already set up that editor, so Mono skips the base call.
        If Not RunsOnMono Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' The cast relies on EditType returning RTFeditingControlLogFrame.
        Dim ctl As RTFeditingControlLogFrame = CType(Me.DataGridView.EditingControl, RTFeditingControlLogFrame)

        ' Any failure, such as a Value that is not valid RTF, is swallowed and leaves the rest of
        ' the setup skipped.
        Try
            ctl.Rtf = CType(Me.Value, String)

            ' Text that holds RTF markup ("{\rtf"), or is a placeholder such as "{goal}", is cleared,
            ' so typing replaces it. Other text with braces is kept.
            If ctl.Text.Contains("{\rtf") Or (ctl.Text.StartsWith("{") And ctl.Text.EndsWith("}")) Then
                'something strange happens and we get values of rtf as part of text value - reset
                ctl.Rtf = ""
            End If

            ' Empty cells, including new rows, get the default font so the first typed text uses
            ' it.
            If ctl.Text = "" Then

                Dim fntStandard As Font = My.Settings.setDefaultFont
                ctl.Font = My.Settings.setDefaultFont
                ctl.SelectionFont = (My.Settings.setDefaultFont)

                fntStandard = Nothing

            End If

            ctl.ScrollBars = RichTextBoxScrollBars.None
            ctl.BeforeFirstStroke = True
            ' Mono's editor keeps the focus from one cell to the next, so its OnEnter, which takes
            ' the undo's old value, does not come again for this cell's text.
            If RunsOnMono Then frmLogFrame.UndoBuffer.OldValue = ctl.Rtf
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(RTFeditingControlLogFrame)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As System.Type
        Get
            'Return the type of the value that is stored in the cell.
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return String.Empty
        End Get
    End Property


End Class
