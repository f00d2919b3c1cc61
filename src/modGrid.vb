''' <summary>
''' Computes a grid cell height in pixels from the saved default font's line height plus 9.
''' </summary>
Module modGrid

#Region "Grid"
    Function NewCellHeight() As Integer
        Using myfont As New Font(My.Settings.setDefaultFont.FontFamily.Name, _
         My.Settings.setDefaultFont.SizeInPoints)
            Return myfont.Height + 9
        End Using
    End Function
#End Region
End Module
