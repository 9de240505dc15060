' Designer-side half of the ImgBrows form: it declares the WithEvents menu items, text box and
' buttons, holds image-browsing state, and frees the component container on disposal.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System
Imports System.Management

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuSqj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYhxx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonQx As System.Windows.Forms.Button
    Friend WithEvents ButtonWc As System.Windows.Forms.Button
    Friend WithEvents mnuQjzbj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScdt As System.Windows.Forms.ToolStripMenuItem

    Dim ystUrl As String() '样式url
    ''' <summary>
    ''' Shared, so every ImgBrows instance sees one path, and code can read it without an instance.
    ''' </summary>
    Public Shared curSeekUrl As String '本地当前图片路径
    ''' <summary>
    ''' Created with the form, so it starts empty rather than Nothing.
    ''' </summary>
    Dim picfilelist As New ArrayList  '此目录下所有图片文件

    Dim blnImgBrowsStart As Boolean '是否已启动，防止双击叠加

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' only when the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is disposed even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
