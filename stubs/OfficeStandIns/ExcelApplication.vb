' Stand-in for Microsoft Excel (not the real Excel, which these machines lack). It keeps what the
' program hands it and writes each new workbook's sheet as tab-separated rows to a text file in
' LOGFRAMER_OFFICE_DIR (else the temp folder) when the application is made visible; Workbooks.Open
' reads such a file back. Only the members the program calls are here.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")> _
Public Class ExcelApplication
    Private objWorkbooks As New Workbooks
    Private boolVisible As Boolean

    Public ReadOnly Property Workbooks() As Workbooks
        Get
            Return objWorkbooks
        End Get
    End Property

    ''' <summary>
    ''' Making the application visible writes every workbook made by Workbooks.Add to its file.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Return boolVisible
        End Get
        Set(ByVal value As Boolean)
            boolVisible = value
            If value Then
                For Each objBook As Workbook In objWorkbooks.List
                    If Not objBook.Opened Then objBook.Save()
                Next
            End If
        End Set
    End Property

    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Friend List As New List(Of Workbook)

    Public Function Add() As Workbook
        Dim objBook As New Workbook
        List.Add(objBook)
        Return objBook
    End Function

    ''' <summary>
    ''' Reads a tab-separated file (as the stand-in writes it) into the workbook's sheet.
    ''' </summary>
    Public Function Open(ByVal Filename As String) As Workbook
        Dim objBook As New Workbook
        Dim intRow As Integer = 0
        objBook.Opened = True
        objBook.FileName = Filename
        For Each strLine As String In File.ReadAllLines(Filename)
            If intRow = 0 And strLine.StartsWith(Workbook.Header) Then Continue For
            intRow += 1
            Dim strCells() As String = strLine.Split(ControlChars.Tab)
            For intCol As Integer = 0 To strCells.Length - 1
                If strCells(intCol) <> "" Then objBook.ActiveSheet.Cells(intRow, intCol + 1).Value = Unescape(strCells(intCol))
            Next
        Next
        List.Add(objBook)
        Return objBook
    End Function
End Class

Public Class Workbook
    Friend Const Header As String = "Stand-in for Microsoft Excel"
    Friend Opened As Boolean
    Friend FileName As String
    Private objSheet As New Worksheet

    Public ReadOnly Property ActiveSheet() As Worksheet
        Get
            Return objSheet
        End Get
    End Property

    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
    End Sub

    Friend Sub Save()
        If FileName Is Nothing Then FileName = NewFileName("Book")
        Dim sb As New Text.StringBuilder
        sb.AppendLine(Header & " (not the real Excel): the first sheet, one row a line, cells separated by tabs.")
        For intRow As Integer = 1 To objSheet.RowCount
            Dim strCells(objSheet.ColumnCount - 1) As String
            For intCol As Integer = 1 To objSheet.ColumnCount
                Dim objValue As Object = objSheet.Cells(intRow, intCol).Value
                If objValue IsNot Nothing Then strCells(intCol - 1) = Escape(objValue.ToString)
            Next
            sb.AppendLine(String.Join(ControlChars.Tab, strCells))
        Next
        File.WriteAllText(FileName, sb.ToString)
        Console.WriteLine(FileName)
    End Sub
End Class

Public Class Worksheet
    Private dictCells As New Dictionary(Of String, Range)
    Friend RowCount As Integer
    Friend ColumnCount As Integer

    Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
        Get
            Dim strKey As String = RowIndex.ToString & "," & ColumnIndex.ToString
            If Not dictCells.ContainsKey(strKey) Then
                dictCells.Add(strKey, New Range)
                If RowIndex > RowCount Then RowCount = RowIndex
                If ColumnIndex > ColumnCount Then ColumnCount = ColumnIndex
            End If
            Return dictCells(strKey)
        End Get
    End Property

    ''' <summary>
    ''' From cell (1, 1) to the last row and column that were used.
    ''' </summary>
    Public ReadOnly Property UsedRange() As Range
        Get
            Return New Range(RowCount, ColumnCount)
        End Get
    End Property
End Class

Public Class Range
    Private objValue As Object
    Private intRows As Integer = 1
    Private intColumns As Integer = 1

    Public Sub New()
    End Sub

    Friend Sub New(ByVal rows As Integer, ByVal columns As Integer)
        intRows = rows
        intColumns = columns
    End Sub

    Public Property Value() As Object
        Get
            Return objValue
        End Get
        Set(ByVal value As Object)
            objValue = value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return intRows * intColumns
        End Get
    End Property

    Public ReadOnly Property Rows() As Range
        Get
            Return New Range(intRows, 1)
        End Get
    End Property
End Class
