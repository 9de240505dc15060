' Cleans phonetic entries in column 2 of the first sheet of a fixed Excel workbook through Excel
' automation, writes each trimmed value back, then saves. A second handler selects all the text of
' a menu text field. The update handler opens, edits, saves and quits Excel within one click, so
' no Excel object outlives it.
Imports System.Runtime.Remoting


Partial Public Class FormNet
    Inherits System.Windows.Forms.Form


    Private Sub mnuUpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpFile.Click
        Dim oExcel As Microsoft.Office.Interop.Excel.Application
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook
        Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim rng As Microsoft.Office.Interop.Excel.Range
        Dim i, j, k As Integer
        Dim ln As Integer
        Dim strs As String
        Dim stn As String
        Dim strn As String, stpr As Integer
        Dim coll As Collection
        Dim colalpn As Collection 'hd音标集合
        Dim colp As Collection 'hd单词集合
        Dim collpageadd As Collection 'hd新增单词集合


        oExcel = New Microsoft.Office.Interop.Excel.ApplicationClass
        oExcel.Visible = True
        ' The absolute path must exist, and the workbook opens in a visible Excel instance.
        oBook = oExcel.Workbooks.Open("E:\第二编程项目\telvivik-.Net3.0\数据库\原始数据文件\英语总单词库.xls")
        oSheet = oBook.Sheets(1)
        With oSheet
            i = .UsedRange.Rows.Count
            stpr = i.ToString
            strs = "A2:A" & i.ToString
            rng = oExcel.Range(strs)
            k = 1

            coll = New Collection 'hd单词集合
            colalpn = New Collection 'hd单词集合
            colp = New Collection 'hd单词集合
            ' Rows before this fixed start row are left untouched, and the UsedRange row count is
            ' the last row visited.
            For ln = 19794 To i
                Me.Text = ln.ToString
                ' The named workbook macro runs once per row, before that row's cell is read.
                oExcel.Run("单元格提取")
                strn = .Cells(ln, 2).value
                If strn = vbNullString Then
                    Continue For
                End If
                If strn.Length < 1 Then
                    Continue For

                Else
                    ' Rows without the marker are left unchanged.
                    j = InStr(strn, "[美]")
                    If j > 0 Then
                        ' Skips the three-character marker and the character after it.
                        stn = Mid(strn, j + 4)
                        j = InStr(stn, ",")
                        ' A comma at position 1 falls to the else branch. Example: stn "xabc,d"
                        ' gives j=5 and Mid(stn,2,3) = "abc", which drops the first character and
                        ' everything from the comma on.
                        If j > 1 Then
                            stn = Mid(stn, 2, j - 2)
                            .Cells(ln, 2).value = stn
                        Else
                            ' With no comma, only the last character is dropped; an empty rest stays empty.
                            stn = Mid(stn, 1, Math.Max(stn.Length - 1, 0))
                            .Cells(ln, 2).value = stn
                        End If

                    Else
                    End If
                End If
            Next




        End With

        MsgBox("0k=")
        ' The workbook is saved before it is closed so the rewritten cells persist.
        oBook.Save()

        oSheet = Nothing
        oBook.Close()
        oBook = Nothing
        oExcel.Quit()
        oExcel = Nothing
    End Sub


    Private Sub mnuText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuText.Click
        ' Each click selects the field's whole text.
        mnuText.SelectAll()
    End Sub

End Class
