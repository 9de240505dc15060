Imports System.Threading
Imports telvivik

''' <summary>
''' The program started in this process as Sub main starts it (once, in a fresh copy of its run folder), and the helpers
''' the tests use to let its windows run.
''' </summary>
Public Module RunningApp
    Private started As Boolean
    ''' <summary>The main window's title once the start had finished.</summary>
    Public StartTitle As String

    ''' <summary>A fresh run folder: the built program, its data and the empty folders, as the build leaves them.</summary>
    Public Function NewRunFolder() As String
        Dim src As String = Path.GetDirectoryName(GetType(RunningApp).Assembly.Location) & "/"
        Dim dir As String = Path.Combine(Path.GetTempPath(), "telvivik-run-" & Guid.NewGuid.ToString("N"))
        For Each sub_ As String In {"data", "pic", "tempImg", "image", "myImage", "d:", "g:", "E:"}
            Directory.CreateDirectory(Path.Combine(dir, sub_))
        Next
        For Each f As String In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Dim rel As String = f.Substring(src.Length).TrimStart("/"c)
            If rel.StartsWith("data/") OrElse rel.StartsWith("pic/") OrElse Not rel.Contains("/") Then
                File.Copy(f, Path.Combine(dir, rel), True)
            End If
        Next
        Process.Start("ln", "-sfn tempImg " & Path.Combine(dir, "tempimg")).WaitForExit()   'as the build leaves them
        Process.Start("ln", "-sfn myImage " & Path.Combine(dir, "myimage")).WaitForExit()
        Return dir
    End Function

    ''' <summary>Sub main's start (network check, cursor, display mode), then the splash FormMain, up to the main window.</summary>
    Public Sub Start()
        If started Then Return
        started = True
        Dim dir As String = NewRunFolder()
        Directory.SetCurrentDirectory(dir)
        SCREEN_W = Screen.PrimaryScreen.Bounds.Width
        SCREEN_H = Screen.PrimaryScreen.WorkingArea.Height
        DirPath = Directory.GetCurrentDirectory & "\"
        SjkLsWjj = Environment.GetFolderPath(Environment.SpecialFolder.InternetCache) & "\"
        For Each db As String In {"hzck", "hfck", "hyzj", "yycz", "zhck", "zhcz", "yyjz", "yyjf"}
            File.Delete(SjkLsWjj & db & ".gif")   'a fresh install has no decrypted copies yet
        Next
        BackMoveWay = BackMoveWayLb.原地不动
        ForeMoveWay = BackMoveWayLb.原地不动
        PartName = PartWay.粒子
        NetLinkYN = NetLinked()
        DhGb = LoadCursorFromFile(DirPath & "pic\gb0.ani")
        DmtmsYN = ReadXml(DirPath & "data\config.xml", "是否多媒体", "title")
        Word.ID = -1
        SjBackImg = Global.telvivik.My.Resources.Resources.telvivikFm0
        BackImg = SjBackImg
        BackImg0 = BackImg
        Dim splash As New FormMain
        splash.Show()
        Pump(Function() MeNet.Visible AndAlso MeNet.Text.EndsWith("试用版"), 60)
        StartTitle = MeNet.Text
    End Sub

    ''' <summary>Runs the windows' messages until the condition holds; False when the time runs out first.</summary>
    Public Function Pump(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While DateTime.Now < until
        Return False
    End Function

    ''' <summary>Runs a modal dialog's opener; the action sees each form that opens on top and may close it.</summary>
    Public Sub WhileModal(ByVal opener As Action, ByVal onForm As Action(Of Form))
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   If f.Modal Then onForm(f)
                               Next
                           End Sub
        t.Start()
        Try
            opener()
        Finally
            t.Stop()
        End Try
    End Sub
End Module

''' <summary>What a user does in the main window: pick a tree node, type in the box, click a label or a grid cell.</summary>
Public Module UserActions
    ''' <summary>Selects the node at the path (node texts separated by \), as a click on it does.</summary>
    Public Function PickNode(ByVal path As String) As TreeNode
        Dim nodes As TreeNodeCollection = MeNet.TreeView1.Nodes
        Dim node As TreeNode = Nothing
        For Each part As String In path.Split("\"c)
            node = nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
            If MeNet.TreeView1.SelectedNode Is node Then MeNet.TreeView1.SelectedNode = Nothing
            MeNet.TreeView1.SelectedNode = node
            nodes = node.Nodes
        Next
        Application.DoEvents()
        Return node
    End Function

    ''' <summary>Raises the control's Click as the mouse does.</summary>
    Public Sub ClickOn(ByVal c As Object)
        c.GetType.GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Types the key into the box and clicks the search label.</summary>
    Public Sub Search(ByVal key As String)
        MeNet.mnuText.Text = key
        ClickOn(MeNet.LabSeek)
    End Sub

    ''' <summary>The texts the grid shows, top to bottom, up to the first empty row.</summary>
    Public Function GridWords() As List(Of String)
        Dim words As New List(Of String)
        For Each r As DataGridViewRow In MeNet.DataGridView1.Rows
            If r.Cells(0).Value Is Nothing OrElse CStr(r.Cells(0).Value) = "" Then Exit For
            words.Add(CStr(r.Cells(0).Value))
        Next
        Return words
    End Function

    ''' <summary>Clicks the grid cell in the row, as the mouse does.</summary>
    Public Sub ClickRow(ByVal row As Integer)
        MeNet.DataGridView1.CurrentCell = MeNet.DataGridView1.Rows(row).Cells(0)
        Dim m As Reflection.MethodInfo = GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        m.Invoke(MeNet.DataGridView1, {New DataGridViewCellEventArgs(0, row)})
        Application.DoEvents()
    End Sub
End Module
