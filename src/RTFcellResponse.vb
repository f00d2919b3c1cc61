#Region "cellResponse"
''' <summary>
''' Text cell whose value is RTF and which is edited by RTFeditingControlResponse.
''' </summary>
Public Class RTFcellResponse
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Any exception while loading the value, such as text that is not valid RTF, is swallowed.
    ''' Scroll bars and BeforeFirstStroke are then left unset.
    ''' </summary>
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Mono's text-box cell would put its own text box in place of the EditType editor here;
        ' its grid has already set up that editor, so Mono skips the base call.
        If Not RunsOnMono Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        ' populate the editing control when required
        Dim ret As RTFeditingControlResponse = CType(Me.DataGridView.EditingControl, RTFeditingControlResponse)
        Try
            ret.Rtf = CStr(Me.Value)
            ret.ScrollBars = RichTextBoxScrollBars.None
            ret.BeforeFirstStroke = True
        Catch ex As Exception
            ' ignore exception thrown by data input
        End Try
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' return the type of the editing contol that RTFcell uses
            Return GetType(RTFeditingControlResponse)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' return the type of the value that RTFcell contains
            Return GetType(String)
        End Get
    End Property

    ''' <summary>
    ''' New rows start with an empty string, not Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return [String].Empty
        End Get
    End Property

End Class
#End Region ' cellResponse
