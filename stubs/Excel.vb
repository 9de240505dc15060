' Stand-in for Microsoft Excel (a host program, reached through Microsoft.Office.Interop.Excel) for the developer menu excel处理.
' A workbook is a tab-separated text file at the path given: a line is a row, a tab separates the cells. Run(macro) does nothing.
Imports System.IO

Namespace Global.Microsoft.Office.Interop.Excel
    Public Class Application
        Public Visible As Boolean
        Public ReadOnly Workbooks As New Workbooks
        Private ReadOnly sheetless As New Worksheet

        Public Function Range(ByVal address As String) As Range
            ' The address is ignored and the cell belongs to no workbook, unlike Excel, where the
            ' address names cells of the active sheet.
            Return New Range(sheetless, 1, 1)
        End Function

        Public Sub Run(ByVal macro As String)
        End Sub

        Public Sub Quit()
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Public Function Open(ByVal path As String) As Workbook
            Return New Workbook(path)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly path As String
        Private ReadOnly sheet As New Worksheet

        Friend Sub New(ByVal file As String)
            path = file
            For Each line As String In System.IO.File.ReadAllLines(file)
                sheet.Rows.Add(New List(Of String)(line.Split(ControlChars.Tab)))
            Next
        End Sub

        Public ReadOnly Property Sheets(ByVal index As Integer) As Worksheet
            Get
                ' Any index gives the one sheet, unlike Excel, which fails on an index past the
                ' last sheet.
                Return sheet
            End Get
        End Property

        Public Sub Save()
            Dim lines As New List(Of String)
            For Each row As List(Of String) In sheet.Rows
                lines.Add(String.Join(ControlChars.Tab, row))
            Next
            System.IO.File.WriteAllLines(path, lines)
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class Worksheet
        Friend ReadOnly Rows As New List(Of List(Of String))

        Public ReadOnly Property UsedRange() As Range
            Get
                Return New Range(Me, 1, 1)
            End Get
        End Property

        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(Me, 1, 1)
            End Get
        End Property
    End Class

    ''' <summary>One cell of a sheet, or (as UsedRange) the sheet's used rows.</summary>
    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly row, col As Integer

        Friend Sub New(ByVal owner As Worksheet, ByVal r As Integer, ByVal c As Integer)
            sheet = owner : row = r : col = c
        End Sub

        Public ReadOnly Property Rows() As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts rows for any range, even a single cell, unlike Excel, where Count counts
                ' cells.
                Return sheet.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal r As Integer, ByVal c As Integer) As Range
            Get
                Return New Range(sheet, r, c)
            End Get
        End Property

        Public Property value() As Object
            Get
                If row > sheet.Rows.Count OrElse col > sheet.Rows(row - 1).Count Then Return Nothing
                Return sheet.Rows(row - 1)(col - 1)
            End Get
            Set(ByVal v As Object)
                While sheet.Rows.Count < row
                    sheet.Rows.Add(New List(Of String))
                End While
                While sheet.Rows(row - 1).Count < col
                    sheet.Rows(row - 1).Add("")
                End While
                sheet.Rows(row - 1)(col - 1) = CStr(v)
            End Set
        End Property
    End Class
End Namespace
