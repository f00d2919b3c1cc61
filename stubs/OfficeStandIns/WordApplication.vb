' Stand-in for Microsoft Word (not the real Word, which these machines lack). It keeps the
' paragraphs and tables the program hands it and writes each document as plain text (a paragraph a
' line, a table row a line with its cells separated by tabs) to a text file in LOGFRAMER_OFFICE_DIR
' (else the temp folder) when the application is made visible. Only the members the program calls
' are here.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("Word.Application")> _
Public Class WordApplication
    Private objDocuments As New Documents
    Private boolVisible As Boolean

    Public ReadOnly Property Documents() As Documents
        Get
            Return objDocuments
        End Get
    End Property

    ''' <summary>
    ''' Making the application visible writes every document to its file.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Return boolVisible
        End Get
        Set(ByVal value As Boolean)
            boolVisible = value
            If value Then
                For Each objDocument As Document In objDocuments.List
                    objDocument.Save()
                Next
            End If
        End Set
    End Property
End Class

Public Class Documents
    Friend List As New List(Of Document)

    Public Function Add() As Document
        Dim objDocument As New Document
        List.Add(objDocument)
        Return objDocument
    End Function
End Class

''' <summary>
''' The document's blocks in order: paragraphs (StringBuilder) and tables. Like a new Word document
''' it starts with one empty paragraph, and the last block is always a paragraph.
''' </summary>
Public Class Document
    Friend Blocks As New List(Of Object)
    Private objTables As New Tables(Me)
    Private strFileName As String

    Public Sub New()
        Blocks.Add(New Text.StringBuilder)
    End Sub

    ''' <summary>
    ''' The whole document; text inserted after it goes to the end of the last paragraph.
    ''' </summary>
    Public ReadOnly Property Content() As WordRange
        Get
            Return New WordRange(Me)
        End Get
    End Property

    Public ReadOnly Property Tables() As Tables
        Get
            Return objTables
        End Get
    End Property

    Friend ReadOnly Property LastParagraph() As Text.StringBuilder
        Get
            Return Blocks(Blocks.Count - 1)
        End Get
    End Property

    Friend Sub Save()
        If strFileName Is Nothing Then strFileName = NewFileName("Document")
        Dim sb As New Text.StringBuilder
        sb.AppendLine("Stand-in for Microsoft Word (not the real Word): the document's paragraphs one a line, its tables one row a line with cells separated by tabs.")
        For Each objBlock As Object In Blocks
            If TypeOf objBlock Is Table Then
                For Each strRow As String() In CType(objBlock, Table).Rows
                    Dim strCells(strRow.Length - 1) As String
                    For i As Integer = 0 To strRow.Length - 1
                        strCells(i) = Escape(strRow(i))
                    Next
                    sb.AppendLine(String.Join(ControlChars.Tab, strCells))
                Next
            Else
                sb.AppendLine(Escape(objBlock.ToString))
            End If
        Next
        File.WriteAllText(strFileName, sb.ToString)
        Console.WriteLine(strFileName)
    End Sub
End Class

Public Class WordRange
    Private objDocument As Document

    Friend Sub New(ByVal document As Document)
        objDocument = document
    End Sub

    Public Sub InsertAfter(ByVal Text As String)
        objDocument.LastParagraph.Append(Text)
    End Sub

    Public Sub InsertParagraphAfter()
        objDocument.Blocks.Add(New Text.StringBuilder)
    End Sub

    ''' <summary>
    ''' The stand-in's ranges always stand at the end of the document.
    ''' </summary>
    Public Sub Collapse(Optional ByVal Direction As Object = Nothing)
    End Sub
End Class

Public Class Tables
    Private objDocument As Document

    Friend Sub New(ByVal document As Document)
        objDocument = document
    End Sub

    ''' <summary>
    ''' Adds the table at the end of the document. An empty last paragraph becomes the table, as in
    ''' Word, and a new empty paragraph follows it.
    ''' </summary>
    Public Function Add(ByVal Range As Object, ByVal NumRows As Integer, ByVal NumColumns As Integer) As Table
        Dim objTable As New Table(NumRows, NumColumns)
        If objDocument.LastParagraph.Length = 0 Then objDocument.Blocks.RemoveAt(objDocument.Blocks.Count - 1)
        objDocument.Blocks.Add(objTable)
        objDocument.Blocks.Add(New Text.StringBuilder)
        Return objTable
    End Function
End Class

Public Class Table
    Friend Rows As New List(Of String())

    Friend Sub New(ByVal NumRows As Integer, ByVal NumColumns As Integer)
        For i As Integer = 1 To NumRows
            Rows.Add(New String(NumColumns - 1) {})
        Next
    End Sub

    Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
        Return New Cell(Me, Row, Column)
    End Function
End Class

Public Class Cell
    Private objRange As CellRange

    Friend Sub New(ByVal table As Table, ByVal row As Integer, ByVal column As Integer)
        objRange = New CellRange(table, row, column)
    End Sub

    Public ReadOnly Property Range() As CellRange
        Get
            Return objRange
        End Get
    End Property
End Class

Public Class CellRange
    Private objTable As Table
    Private intRow As Integer
    Private intColumn As Integer

    Friend Sub New(ByVal table As Table, ByVal row As Integer, ByVal column As Integer)
        objTable = table
        intRow = row
        intColumn = column
    End Sub

    Public Property Text() As String
        Get
            Return objTable.Rows(intRow - 1)(intColumn - 1)
        End Get
        Set(ByVal value As String)
            objTable.Rows(intRow - 1)(intColumn - 1) = value
        End Set
    End Property
End Class
