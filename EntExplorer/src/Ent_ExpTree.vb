''' <summary>
''' Folder tree: a top node for the computer with the drives under it. A folder's subfolders are
''' read when it is first expanded, and a double-click on a folder raises ExpTreeDoubleClick.
''' </summary>
Public Class Ent_ExpTree

    ''' <summary>
    ''' pstrFullPath ends in the directory separator. pstrGetFiles has a column for each entry of
    ''' the folder: row 0 its name, row 1 "1" for a file and "0" for a folder, row 2 its extension
    ''' with the dot, rows 3 to 5 its size, last write time and attributes. It is Nothing when the
    ''' folder can't be listed, and pblExistFlg is False when the folder no longer exists.
    ''' </summary>
    Public Event ExpTreeDoubleClick(ByRef pstrFullPath As String, ByVal pstrGetFiles(,) As String, ByVal pblExistFlg As Boolean)

    Private Sub Ent_ExpTree_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetMyPC()
    End Sub

    Public Sub SetMyPC()
        Dim oPC As TreeNode

        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()
        oPC = TreeView1.Nodes.Add("マイコンピュータ")
        For Each sDrive As String In Directory.GetLogicalDrives()
            AddDirNode(oPC.Nodes, sDrive, sDrive)
        Next
        oPC.Expand()
        TreeView1.EndUpdate()
    End Sub

    Private Sub AddDirNode(ByVal oNodes As TreeNodeCollection, ByVal sText As String, ByVal sPath As String)
        Dim oNode As TreeNode = oNodes.Add(sText)
        oNode.Tag = sPath
        ' An empty child without a path lets the folder be expanded before it is read.
        oNode.Nodes.Add("")
    End Sub

    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        Dim sDirs() As String

        If e.Node.Nodes.Count <> 1 OrElse e.Node.Nodes(0).Tag IsNot Nothing Then Exit Sub
        e.Node.Nodes.Clear()
        Try
            sDirs = Directory.GetDirectories(e.Node.Tag)
            Array.Sort(sDirs)
            For Each sDir As String In sDirs
                AddDirNode(e.Node.Nodes, Path.GetFileName(sDir), sDir)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        Dim sPath As String

        If e.Node.Tag Is Nothing Then Exit Sub
        sPath = e.Node.Tag
        If Not sPath.EndsWith(Path.DirectorySeparatorChar) Then sPath &= Path.DirectorySeparatorChar
        If Directory.Exists(sPath) Then
            RaiseEvent ExpTreeDoubleClick(sPath, GetFiles(sPath), True)
        Else
            RaiseEvent ExpTreeDoubleClick(sPath, Nothing, False)
        End If
    End Sub

    Private Function GetFiles(ByVal sPath As String) As String(,)
        Dim oInfos() As FileSystemInfo

        Try
            oInfos = New DirectoryInfo(sPath).GetFileSystemInfos()
            Array.Sort(oInfos, Function(a, b) String.Compare(a.Name, b.Name))
            Dim sFiles(5, oInfos.Length - 1) As String
            For i As Integer = 0 To oInfos.Length - 1
                If TypeOf oInfos(i) Is FileInfo Then
                    sFiles(1, i) = "1"
                    sFiles(3, i) = CType(oInfos(i), FileInfo).Length.ToString
                Else
                    sFiles(1, i) = "0"
                    sFiles(3, i) = "0"
                End If
                sFiles(0, i) = oInfos(i).Name
                sFiles(2, i) = oInfos(i).Extension
                sFiles(4, i) = oInfos(i).LastWriteTime.ToString
                sFiles(5, i) = oInfos(i).Attributes.ToString
            Next
            Return sFiles
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
