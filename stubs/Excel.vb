' Stand-ins for two COM servers that the reports reach through CreateObject and that do not exist
' here: "Excel.Application" (a workbook file opened, its first sheet's cells cleared and written,
' saved) and "Scripting.FileSystemObject" (CopyFile). Only the members the reports call. The
' workbook is kept as tab-separated text (one line a row, UTF-8), which a spreadsheet opens.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Text

<ProgId("Excel.Application")>
Public Class ExcelApplication
    Public ReadOnly Property Workbooks As New ExcelWorkbooks
    Public Property DisplayAlerts As Boolean = True

    Public Sub Quit()
    End Sub
End Class

Public Class ExcelWorkbooks
    Private ReadOnly books As New List(Of ExcelWorkbook)

    Default Public ReadOnly Property Item(ByVal index As Integer) As ExcelWorkbook
        Get
            Return books(index - 1)
        End Get
    End Property

    Public Function Open(ByVal filename As String) As ExcelWorkbook
        Dim book As New ExcelWorkbook(Me, filename)
        books.Add(book)
        Return book
    End Function

    Friend Sub Remove(ByVal book As ExcelWorkbook)
        books.Remove(book)
    End Sub
End Class

''' <summary>A workbook file with one sheet.</summary>
Public Class ExcelWorkbook
    Private ReadOnly owner As ExcelWorkbooks
    Private ReadOnly filename As String
    Private ReadOnly sheet As New ExcelWorksheet

    Friend Sub New(ByVal owner As ExcelWorkbooks, ByVal filename As String)
        Me.owner = owner
        Me.filename = filename
        Dim lines As String() = File.ReadAllLines(filename, Encoding.UTF8)
        For row As Integer = 1 To lines.Length
            Dim values As String() = lines(row - 1).Split(ControlChars.Tab)
            For col As Integer = 1 To values.Length
                If values(col - 1) <> "" Then sheet.Cells(row, col).Value = values(col - 1)
            Next
        Next
    End Sub

    Public ReadOnly Property Worksheets(ByVal index As Integer) As ExcelWorksheet
        Get
            Return sheet
        End Get
    End Property

    Public Sub Save()
        Dim text As New StringBuilder
        For Each row As String() In sheet.Cells.Rows()
            text.Append(String.Join(ControlChars.Tab, row)).Append(ControlChars.Lf)
        Next
        File.WriteAllText(filename, text.ToString(), Encoding.UTF8)
    End Sub

    Public Sub Close()
        owner.Remove(Me)
    End Sub
End Class

Public Class ExcelWorksheet
    Public ReadOnly Property Cells As New ExcelRange
End Class

''' <summary>The cells of a sheet: Cells(row, column) and Cells.Clear().</summary>
Public Class ExcelRange
    Private ReadOnly values As New Dictionary(Of Tuple(Of Integer, Integer), ExcelCell)

    Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As ExcelCell
        Get
            Dim key = Tuple.Create(row, column)
            If Not values.ContainsKey(key) Then values(key) = New ExcelCell
            Return values(key)
        End Get
    End Property

    Public Sub Clear()
        values.Clear()
    End Sub

    ''' <summary>The texts of the filled cells, a row up to its last filled cell, from row 1.</summary>
    Friend Function Rows() As String()()
        Dim filled = values.Where(Function(v) v.Value.Value IsNot Nothing).ToList()
        Dim lastrow As Integer = filled.Select(Function(v) v.Key.Item1).DefaultIfEmpty(0).Max()
        Dim result(lastrow - 1)() As String
        For row As Integer = 1 To lastrow
            Dim r As Integer = row
            Dim inrow = filled.Where(Function(v) v.Key.Item1 = r).ToList()
            result(r - 1) = New String(inrow.Select(Function(v) v.Key.Item2).DefaultIfEmpty(0).Max() - 1) {}
            For Each v In inrow
                result(r - 1)(v.Key.Item2 - 1) = CStr(v.Value.Value)
            Next
        Next
        Return result
    End Function
End Class

Public Class ExcelCell
    Private cellvalue As Object

    ''' <summary>As in Excel, a leading apostrophe marks text and is not part of the value.</summary>
    Public Property Value As Object
        Get
            Return cellvalue
        End Get
        Set(ByVal v As Object)
            If TypeOf v Is String AndAlso CStr(v).StartsWith("'") Then v = CStr(v).Substring(1)
            cellvalue = v
        End Set
    End Property
End Class

<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    Public Sub CopyFile(ByVal source As String, ByVal destination As String, Optional ByVal overwritefiles As Boolean = True)
        File.Copy(source, destination, overwritefiles)
    End Sub
End Class
