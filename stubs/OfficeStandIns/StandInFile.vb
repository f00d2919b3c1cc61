' Stand-in for Microsoft Office (not the real Excel or Word): where the stand-ins write their files.
Imports System.IO

Friend Module StandInFile

    ''' <summary>
    ''' The folder named by LOGFRAMER_OFFICE_DIR, else the temp folder.
    ''' </summary>
    Friend Function Folder() As String
        Dim strFolder As String = Environment.GetEnvironmentVariable("LOGFRAMER_OFFICE_DIR")
        If String.IsNullOrEmpty(strFolder) Then strFolder = Path.GetTempPath()
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ''' <summary>
    ''' A name not yet taken in the folder: Book1.txt, Book2.txt ... or Document1.txt ...
    ''' </summary>
    Friend Function NewFileName(ByVal strBaseName As String) As String
        Dim i As Integer = 1
        Dim strPath As String
        Do
            strPath = Path.Combine(Folder(), strBaseName & i.ToString & ".txt")
            i += 1
        Loop While File.Exists(strPath)
        Return strPath
    End Function

    ''' <summary>
    ''' A cell on one line: backslash, tab and line breaks are written as \\, \t, \r and \n.
    ''' </summary>
    Friend Function Escape(ByVal strText As String) As String
        If strText Is Nothing Then Return ""
        Return strText.Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Friend Function Unescape(ByVal strText As String) As String
        Dim sb As New Text.StringBuilder
        Dim i As Integer = 0
        While i < strText.Length
            If strText(i) = "\"c And i < strText.Length - 1 Then
                i += 1
                Select Case strText(i)
                    Case "t"c : sb.Append(vbTab)
                    Case "r"c : sb.Append(vbCr)
                    Case "n"c : sb.Append(vbLf)
                    Case Else : sb.Append(strText(i))
                End Select
            Else
                sb.Append(strText(i))
            End If
            i += 1
        End While
        Return sb.ToString
    End Function

End Module
