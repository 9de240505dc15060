Partial Class FormNet
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuText As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Panel_up As System.Windows.Forms.Panel
    Friend WithEvents Panel_left As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ComBox As System.Windows.Forms.ComboBox
    Friend WithEvents RadXk As System.Windows.Forms.RadioButton
    Friend WithEvents RadYk As System.Windows.Forms.RadioButton
    Friend WithEvents LabelGxjg As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents mnuSz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSyxg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYswj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJmwj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYswjj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTqwjm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCqbj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDele As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents LabelFy As System.Windows.Forms.Label
    Friend WithEvents LabelJy As System.Windows.Forms.Label
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents LabelWj As System.Windows.Forms.Label
    Friend WithEvents MyPlay As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelFgt As System.Windows.Forms.Label
    Friend WithEvents LabSeek As System.Windows.Forms.Label
    Friend WithEvents mnuYjxtpz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelSt As System.Windows.Forms.Label
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelRight As System.Windows.Forms.Panel
    Friend WithEvents 从百度词典上取东西ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 临时用ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScbPj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
