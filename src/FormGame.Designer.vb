<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGame
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rnuJlzm = New System.Windows.Forms.ToolStripMenuItem()
        Me.rnuBjzm = New System.Windows.Forms.ToolStripMenuItem()
        Me.rnuScbjt = New System.Windows.Forms.ToolStripMenuItem()
        Me.rnuSccj = New System.Windows.Forms.ToolStripMenuItem()
        Me.rnuSsYp = New System.Windows.Forms.ToolStripMenuItem()
        Me.rnuGbYp = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rnuJlzm, Me.rnuBjzm, Me.rnuScbjt, Me.rnuSccj, Me.rnuSsYp, Me.rnuGbYp})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(209, 136)
        '
        'rnuJlzm
        '
        Me.rnuJlzm.Name = "rnuJlzm"
        Me.rnuJlzm.Size = New System.Drawing.Size(208, 22)
        Me.rnuJlzm.Text = "成语接龙文字添加到桌面"
        Me.rnuJlzm.Visible = False
        '
        'rnuBjzm
        '
        Me.rnuBjzm.Enabled = False
        Me.rnuBjzm.Name = "rnuBjzm"
        Me.rnuBjzm.Size = New System.Drawing.Size(208, 22)
        Me.rnuBjzm.Text = "把当前背景图存为桌面"
        '
        'rnuScbjt
        '
        Me.rnuScbjt.Enabled = False
        Me.rnuScbjt.Name = "rnuScbjt"
        Me.rnuScbjt.Size = New System.Drawing.Size(208, 22)
        Me.rnuScbjt.Text = "收藏当前背景图"
        '
        'rnuSccj
        '
        Me.rnuSccj.Enabled = False
        Me.rnuSccj.Name = "rnuSccj"
        Me.rnuSccj.Size = New System.Drawing.Size(208, 22)
        Me.rnuSccj.Text = "收藏当前词句"
        '
        'rnuSsYp
        '
        Me.rnuSsYp.Enabled = False
        Me.rnuSsYp.Name = "rnuSsYp"
        Me.rnuSsYp.Size = New System.Drawing.Size(208, 22)
        Me.rnuSsYp.Text = "搜索乐谱"
        '
        'rnuGbYp
        '
        Me.rnuGbYp.Enabled = False
        Me.rnuGbYp.Name = "rnuGbYp"
        Me.rnuGbYp.Size = New System.Drawing.Size(208, 22)
        Me.rnuGbYp.Text = "关闭乐谱"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(936, 584)
        Me.WebBrowser1.TabIndex = 1
        '
        'FormGame
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(936, 584)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ControlBox = False
        Me.Controls.Add(Me.WebBrowser1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormGame"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "多媒体窗口"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents rnuJlzm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rnuBjzm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rnuScbjt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rnuSccj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rnuSsYp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rnuGbYp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
End Class
