' Keeps a combo box of movement-effect names in step with a menu item whose text picks the
' background or foreground layer, and mirrors the web browser's load progress onto a progress bar
' on MeNet.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.ControlChars
Imports System.Timers
Imports System.Convert
Imports Microsoft.Office.Interop
Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any text other than 背景 or 前景 leaves the combo box items and text untouched.
    ''' </summary>
    Private Sub mnuBjQj_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBjQj.TextChanged
        Dim BackMoveWayDesc() As String = {"原地不动", "自左向右", "自右向左", "自上向下", "自下向上", "圆形展开", "方形展开", "左右展开", "上下展开", _
        "上下翻转", "左右对接", "站立", "开门", "淡入"}
        Dim ForeMoveWayDesc() As String = {"原地不动", "自左向右", "自右向左", "自上向下", "自下向上", "缓入", "缓降"}
        If mnuBjQj.Text = "背景" Then
            mnuComb.Items.Clear()
            mnuComb.Items.AddRange(BackMoveWayDesc)
            ' The combo text becomes the stored setting's enum member name, which shows as a list
            ' entry only where that name matches one.
            If BackMoveWay <> BackMoveWayLb.原地不动 Then
                mnuComb.Text = BackMoveWay.ToString()
            Else
                mnuComb.Text = "原地不动"
            End If
        ElseIf mnuBjQj.Text = "前景" Then
            mnuComb.Items.Clear()
            mnuComb.Items.AddRange(ForeMoveWayDesc)
            If ForeMoveWay <> BackMoveWayLb.原地不动 Then
                mnuComb.Text = ForeMoveWay.ToString()
            Else
                mnuComb.Text = "原地不动"
            End If
        End If
    End Sub
    Private Sub WebBrowser1_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs) Handles WebBrowser1.ProgressChanged
        Try
            ' Scales progress to the bar's maximum, e.g. 50 of 200 with maximum 100 gives 25; a
            ' negative current or zero maximum resets to 0, and any exception leaves the bar
            ' unchanged.
            If e.CurrentProgress >= 0 And e.MaximumProgress > 0 Then
                MeNet.ProgressBar1.Value = CInt((e.CurrentProgress / e.MaximumProgress) * MeNet.ProgressBar1.Maximum)
            Else
                MeNet.ProgressBar1.Value = 0
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub mnuComb2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuComb2.Click

    End Sub
    Private Sub mnuBjQj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBjQj.Click

    End Sub
End Class
