''' <summary>
''' Edits the values of the response classes handed to it. Each value is written to its class as
''' soon as the cell is left, and recorded for undo.
''' </summary>
Public Class DialogResponseClassValues

    Private objResponseClasses As ResponseClasses

    Public Sub New(ByVal responseclasses As ResponseClasses)
        InitializeComponent()
        objResponseClasses = responseclasses
        LoadItems()
    End Sub

    Public Sub LoadItems()
        dgvClassValues.Rows.Clear()
        For Each objResponseClass As ResponseClass In objResponseClasses
            dgvClassValues.Rows.Add(objResponseClass.ClassName, objResponseClass.Value)
        Next
    End Sub

    Private Sub dgvClassValues_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvClassValues.CellEndEdit
        Dim objResponseClass As ResponseClass = objResponseClasses(e.RowIndex)
        Dim objCell As DataGridViewCell = dgvClassValues.Rows(e.RowIndex).Cells(e.ColumnIndex)
        Dim sngValue As Single

        ' Text that is not a number leaves the class as it was.
        If objCell.Value IsNot Nothing AndAlso Single.TryParse(objCell.Value.ToString, sngValue) Then
            If sngValue <> objResponseClass.Value Then
                With frmLogFrame.UndoBuffer
                    .Guid = objResponseClass.Guid
                    .ObjectType = 25
                    .Item = objResponseClass.ClassName
                    .ActionIndex = 1
                    .NewValue = sngValue
                    .OldValue = objResponseClass.Value
                    .Parent = objResponseClasses
                    .Index = e.RowIndex
                    .PropertyName = "Value"
                End With
                frmLogFrame.AddToUndoList()
                objResponseClass.Value = sngValue
            End If
        End If
        objCell.Value = objResponseClass.Value
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
