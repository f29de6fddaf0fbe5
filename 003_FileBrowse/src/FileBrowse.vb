Imports System.IO
Imports System.Threading
Public Class FileBrowse
    Public SelectEvent As EventHandler                  '处理事件
    Public full_path As String = ""             '节点全路径
    Private addNodeStr As String = ""
    Private rCount As Integer = 0
    Private isRun As Boolean = False
    Private nodeStr() As String
    Private mSelectPath As String
    Private desktopNode, computerNode As TreeNode

    ' 获取节点
    Public Sub GetNode(ByVal tc As TreeNodeCollection)
        Dim item As TreeNode
        For Each item In tc
            Dim hit As Boolean = False
            If isRun = True Then
                If item.Text = nodeStr(rCount) Then
                    hit = True
                    ' Children of a matched node are loaded before the recursion below, so the
                    ' next segment can be found among them; nodes that already have children keep
                    ' them.
                    If item.Nodes.Count = 0 Then
                        '添加节点
                        AddDirectories3(item)
                    End If
                    rCount += 1
                    If rCount = nodeStr.Length Then
                        isRun = False
                        rCount = 0
                    End If
                End If
            End If
            ' Only the node that took the segment is searched further (any node, before the first
            ' segment is found), so a same-named folder in another loaded branch is never taken.
            If hit Or rCount = 0 Then GetNode(item.Nodes)
            If hit Then Exit For
        Next
    End Sub

    ' 展开节点
    Public Sub ExpandNode(ByVal tc As TreeNodeCollection)
        Dim item As TreeNode
        For Each item In tc
            Dim hit As Boolean = False
            If isRun = True Then
                If item.Text = nodeStr(rCount) Then
                    hit = True
                    '展开节点
                    item.Expand()
                    rCount += 1
                    If rCount = nodeStr.Length Then
                        isRun = False
                        rCount = 0
                    End If
                End If
            End If
            ' Only the node that took the segment is searched further (any node, before the first
            ' segment is found), so a same-named folder in another loaded branch is never taken.
            If hit Or rCount = 0 Then ExpandNode(item.Nodes)
            If hit Then Exit For
        Next
    End Sub

    ' 折叠节点
    Public Sub CollapseNode()
        Dim i As Integer
        For i = 0 To computerNode.Nodes.Count - 1
            computerNode.Nodes(i).Collapse()
        Next
    End Sub

    ' 展开指定文件夹
    Public Sub ExpandTree(ByVal selectPath As String)
        mSelectPath = selectPath
        ' The thread only marshals back with Invoke, so all tree work still runs on the UI thread.
        Dim thd As New Thread(New ThreadStart(AddressOf Add_Expand_Tree))

        thd.Start()
    End Sub

    ' 添加并展开节点
    Public Sub Add_Expand_Tree()
        Me.Invoke(New EventHandler(AddressOf Add_And_Expand))
    End Sub

    Public Sub Add_And_Expand(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tc As TreeNodeCollection
        If mSelectPath = "" Then Return
        '先将节点全部关闭
        CollapseNode()
        rCount = 0
        isRun = True
        ' "C:\Windows\System32" becomes {"C:", "Windows", "System32"} and "/usr/share" becomes
        ' {"", "usr", "share"}, matched against node texts in order.
        nodeStr = mSelectPath.Split("\"c, "/"c)
        tc = Me.TreeView1.Nodes
        GetNode(tc)  '获取节点，并按路径检查没有生成的孩子节点
        ' The second pass needs the counter and flag reset again, because GetNode resets them only
        ' when every segment matched.
        rCount = 0
        isRun = True
        ExpandNode(tc)  '展开节点
    End Sub

    '控件被选择
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' Every selection clears and reloads the node's subfolders.
        AddDirectories(e.Node)
        Me.TreeView1.SelectedNode.Expand()
        ' This path keeps the "我的电脑\" prefix, unlike the path used for disk access.
        full_path = Me.TreeView1.SelectedNode.FullPath
        '触发事件
        If Not SelectEvent Is Nothing Then
            SelectEvent(sender, e)
        End If
    End Sub

    '加载控件
    Private Sub FileBrowse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim drives() As String             '驱动盘符
        Dim i As Integer
        Dim driveNode As TreeNode

        TreeView1.Nodes.Clear()
        '加入根节点-----桌面
        desktopNode = New TreeNode("桌面")
        desktopNode.SelectedImageIndex = 0
        desktopNode.ImageIndex = 0
        TreeView1.Nodes.Add(desktopNode)     '添加到树节点
        '------------------------------------------

        '加入根节点-----我的电脑
        computerNode = New TreeNode("我的电脑")
        computerNode.SelectedImageIndex = 1
        computerNode.ImageIndex = 1
        TreeView1.Nodes.Add(computerNode)     '添加到树节点
        '------------------------------------------

        '获取驱动盘
        drives = Environment.GetLogicalDrives
        computerNode.Nodes.Clear()
        For i = 0 To drives.Length - 1      '枚举所有驱动盘
            ' The trailing separator is dropped ("C:\" becomes "C:", the root "/" becomes "") so FullPath
            ' joins without a doubled separator and matches the segments of a split path.
            driveNode = New TreeNode(drives(i).Substring(0, drives(i).Length - 1))
            driveNode.SelectedImageIndex = 2
            driveNode.ImageIndex = 2
            computerNode.Nodes.Add(driveNode)       '添加到我的电脑结点下
        Next
        '-------------------------

        '展开所有节点
        For i = 0 To TreeView1.Nodes.Count - 1
            ' At load only drives exist, so this shows the drive level.
            TreeView1.Nodes(i).ExpandAll()
        Next
    End Sub

    ' 添加目录
    Public Sub AddDirectories(ByVal tnSubNode As TreeNode)
        ' Any error moves on to the next statement, so EndUpdate is still reached.
        On Error Resume Next
        Dim dInfo As DirectoryInfo, dInfoSub() As DirectoryInfo, dInfoSubSub() As DirectoryInfo  '树形节点目录信息
        Dim tnSub, TmpSub As TreeNode
        Dim i, j As Integer
        Dim sDirectory As String

        '-----------------
        '----节点到文件
        '-----------------
        '不是根节点，取得子文件信息结构
        If tnSubNode.Text = "桌面" Or tnSubNode.Text = "我的电脑" Then
            Exit Sub
        End If
        TreeView1.BeginUpdate()                               '保持界面流畅
        ' FullPath starts with "我的电脑\" (4 characters plus the separator), so cutting 5 gives the
        ' disk path, e.g. "我的电脑\C:\Windows" becomes "C:\Windows".
        sDirectory = tnSubNode.FullPath.Substring(5)          '当前目录
        ' A trailing "\" makes a bare drive such as "C:" mean the drive root, not the current
        ' folder on that drive.
        dInfo = New DirectoryInfo(sDirectory & "\")           '创建子文件夹信息结构
        dInfoSub = dInfo.GetDirectories                       '得到子文件夹
        tnSubNode.Nodes.Clear()
        For i = 0 To dInfoSub.Length - 1                       '枚举子文件夹节点
            '-----添加一级子节点
            If (dInfoSub(i).Attributes And FileAttributes.Hidden) <> FileAttributes.Hidden Then
                tnSub = New TreeNode(dInfoSub(i).Name)
                tnSub.SelectedImageIndex = 4
                tnSub.ImageIndex = 3
                tnSubNode.Nodes.Add(tnSub)                      '添加到树节点
                ' Loading one level ahead gives each shown folder an expand glyph when it has
                ' subfolders.
                dInfoSubSub = New DirectoryInfo() {}            ' a folder that denies listing shows no children
                dInfoSubSub = dInfoSub(i).GetDirectories        '得到子文件的子夹目录
                tnSub.Nodes.Clear()
                '----加入二级子节点
                For j = 0 To dInfoSubSub.Length - 1
                    TmpSub = New TreeNode(dInfoSubSub(j).Name)
                    TmpSub.SelectedImageIndex = 4
                    TmpSub.ImageIndex = 3
                    tnSub.Nodes.Add(TmpSub)                      '添加到二级节点
                Next
            End If
        Next
        TreeView1.EndUpdate()
    End Sub

    ' 目录及目录下的文件
    Public Sub AddDirectories3(ByVal tnSubNode As TreeNode)
        On Error Resume Next
        Dim dInfo As DirectoryInfo, dInfoSub() As DirectoryInfo, dInfoSubSub() As DirectoryInfo  '树形节点目录信息
        Dim tnSub, TmpSub As TreeNode
        Dim i, j As Integer
        Dim sDirectory As String

        '-----------------
        '----节点到文件
        '-----------------
        '不是根节点，取得子文件信息结构
        If tnSubNode.Text = "桌面" Or tnSubNode.Text = "我的电脑" Then
            Exit Sub
        End If
        TreeView1.BeginUpdate()                               '保持界面流畅
        sDirectory = tnSubNode.FullPath.Substring(5)          '当前目录
        dInfo = New DirectoryInfo(sDirectory & "\")           '创建子文件夹信息结构
        dInfoSub = dInfo.GetDirectories                       '得到子文件夹
        tnSubNode.Nodes.Clear()
        For i = 0 To dInfoSub.Length - 1                       '枚举子文件夹节点
            '-----添加一级子节点
            If (dInfoSub(i).Attributes And FileAttributes.Hidden) <> FileAttributes.Hidden Then
                tnSub = New TreeNode(dInfoSub(i).Name)
                tnSub.SelectedImageIndex = 4
                tnSub.ImageIndex = 3
                tnSubNode.Nodes.Add(tnSub)                      '添加到树节点
                dInfoSubSub = New DirectoryInfo() {}            ' a folder that denies listing shows no children
                dInfoSubSub = dInfoSub(i).GetDirectories        '得到子文件的子夹目录
                tnSub.Nodes.Clear()
                '----加入二级子节点
                For j = 0 To dInfoSubSub.Length - 1
                    TmpSub = New TreeNode(dInfoSubSub(j).Name)
                    TmpSub.SelectedImageIndex = 4
                    TmpSub.ImageIndex = 3
                    tnSub.Nodes.Add(TmpSub)                      '添加到二级节点
                Next
            End If
        Next


        TreeView1.EndUpdate()
    End Sub
End Class
