''' <summary>The PC tab: the folder tree, a folder's thumbnails and the File and Window menus.</summary>
Public Class PcTabTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own fresh temp folder.
    ''' </summary>
    Private ReadOnly psDir As String = Path.Combine(Path.GetTempPath(), "pc" & Guid.NewGuid().ToString("N"))
    Private ReadOnly pForm As Form1

    ''' <summary>
    ''' The fixture holds images of 120, 80 and 60 pixels, a text file and an empty folder named
    ''' sub. Deleting set.ini makes Form1 load its defaults.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(psDir, "sub"))
        SaveImage(Path.Combine(psDir, "a.png"), 120, Color.Red)
        ' SaveImage always writes PNG data, so b.JPG and c.gif hold PNG bytes. The count of three
        ' relies on files being picked by extension regardless of case.
        SaveImage(Path.Combine(psDir, "b.JPG"), 80, Color.Green)
        SaveImage(Path.Combine(psDir, "c.gif"), 60, Color.Blue)
        File.WriteAllText(Path.Combine(psDir, "notes.txt"), "not an image")
        File.Delete(IniPath)
        pForm = OpenForm1()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not pForm.IsDisposed Then pForm.Close()
        pForm.Dispose()
        File.Delete(IniPath)
        Directory.Delete(psDir, True)
    End Sub

    Private ReadOnly Property Tree As TreeView
        Get
            Return pForm.Ent_ExpTree1.Controls(0)
        End Get
    End Property

    ''' <summary>Expands the tree down to the folder, as a user clicks the plus signs.</summary>
    Private Function NodeOf(ByVal sPath As String) As TreeNode
        ' Tree.Nodes(0) holds one child per drive, with the drive's path as its Tag. Each path
        ' part is then matched by Text after expanding its parent, which reads that parent's
        ' subfolders. For example, "/tmp/pcX" expands "/" and then "tmp".
        Dim oNode As TreeNode = Tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = "/")
        For Each sPart As String In sPath.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            oNode.Expand()
            oNode = oNode.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = sPart)
        Next
        Return oNode
    End Function

    Private Sub DoubleClick(ByVal oNode As TreeNode)
        ' A left double-click is raised through the protected handler because no real mouse input
        ' reaches the form.
        CallProtected(Tree, "OnNodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(oNode, MouseButtons.Left, 2, 0, 0))
    End Sub

    Private Sub LoadFolder()
        DoubleClick(NodeOf(psDir))
        ' The load counts as finished when three thumbnails exist and giLoadFlg is back to 0. The
        ' assert fails after Pump's 20-second default.
        Assert.True(Pump(Function() ThumbCount(pForm.Ent_PicPanel1) = 3 AndAlso giLoadFlg = 0))
    End Sub

    <Fact>
    Public Sub Tree_FillsAtStartAndExpandsOneLevelOnDemand()
        Assert.Equal(Directory.GetLogicalDrives(), Tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) CStr(n.Tag)).ToArray())
        Dim oNode As TreeNode = NodeOf(psDir)
        ' An unexpanded folder holds one placeholder node with no Tag, so its plus sign shows
        ' before its subfolders are read.
        Assert.Equal(1, oNode.Nodes.Count)
        Assert.Null(oNode.Nodes(0).Tag)
        oNode.Expand()
        Assert.Equal({"sub"}, oNode.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        ' The folder is deleted after the first expand, so the second expand shows that subfolders
        ' are read each time a node opens.
        Directory.Delete(Path.Combine(psDir, "sub"))
        oNode.Nodes(0).Expand()
        Assert.Equal(0, oNode.Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub DoubleClickFolder_ShowsThumbnailsOfItsImagesOnly()
        ' This leftover thumbnail must be cleared by the load, or the count would be 4.
        pForm.Ent_PicPanel1.AddItem(New Bitmap(10, 10), "old")
        ' A file that is no image is reported, and the images after it still load.
        File.WriteAllText(Path.Combine(psDir, "0bad.png"), "not an image")
        Dim oSaid = AnswerMessageBox(DialogResult.OK)
        LoadFolder()
        ' The label shows the folder with a trailing slash.
        Assert.Equal(psDir & "/", pForm.lblDir.Text)
        Assert.Equal(3, ThumbCount(pForm.Ent_PicPanel1))
        Assert.NotEqual("", oSaid.Value)
    End Sub

    <Fact>
    Public Sub Thumbnail_ClickShowsItsNameAndDoubleClickOpensIt()
        LoadFolder()
        ' Column 1 of the first row is the second image in name order, b.JPG.
        ClickThumb(pForm.Ent_PicPanel1, 1, 1)
        Assert.Equal("b.JPG", pForm.lblDir.Text)
        ' Mono's Process.Start can't hand a document to a default program, and says so.
        Dim oSaid = AnswerMessageBox(DialogResult.OK)
        ' On a case-sensitive file system the thumbnail's path b.JPG is gone after this rename.
        ' The test expects the double-click then to show no message.
        File.Move(Path.Combine(psDir, "b.JPG"), Path.Combine(psDir, "b.jpg"))
        ClickThumb(pForm.Ent_PicPanel1, 1, 2)
        Assert.Equal("", oSaid.Value)
        File.Move(Path.Combine(psDir, "b.jpg"), Path.Combine(psDir, "b.JPG"))
        ClickThumb(pForm.Ent_PicPanel1, 1, 2)
        Assert.True(Pump(Function() oSaid.Value <> ""))
        ' With the file back in place, the start is attempted, and the message shown is the text
        ' of Win32 error 5.
        Assert.Equal(New ComponentModel.Win32Exception(5).Message, oSaid.Value)
    End Sub

    <Fact>
    Public Sub TrackBars_ResizeTheThumbnails()
        ' The bar must lie fully inside the tab page: its right edge falls between its own width
        ' and the page's width.
        Assert.InRange(pForm.TrackBar1.Right, pForm.TrackBar1.Width, pForm.TabPage3.ClientSize.Width)
        pForm.TrackBar1.Value = 60
        ' Setting Value raises ValueChanged but not Scroll, so OnScroll is called as a user's drag
        ' would.
        CallProtected(pForm.TrackBar1, "OnScroll", EventArgs.Empty)
        pForm.TrackBar2.Value = 70
        CallProtected(pForm.TrackBar2, "OnScroll", EventArgs.Empty)
        Assert.Equal({60, 70}, {pForm.Ent_PicPanel1.ImgSize, pForm.Ent_PicPanel2.ImgSize})
    End Sub

    <Fact>
    Public Sub DeletedFolder_AsksAndReloadsTheTree()
        ' The node is found, and its parent expanded, before the folder goes, so the tree still
        ' shows a folder that no longer exists.
        Dim oNode As TreeNode = NodeOf(Path.Combine(psDir, "sub"))
        Directory.Delete(Path.Combine(psDir, "sub"))
        Dim oSaid = AnswerMessageBox(DialogResult.Yes)
        DoubleClick(oNode)
        Assert.StartsWith("ﾃﾞｨﾚｸﾄﾘ構成が変更されています。", oSaid.Value)
        ' After the Yes answer the tree is rebuilt. The old node is detached, and the first drive
        ' is back to its single placeholder.
        Assert.Null(oNode.TreeView)
        Assert.Equal(1, Tree.Nodes(0).Nodes(0).Nodes.Count)
    End Sub

    <Fact>
    Public Sub Menus_ClearReloadStopTopMostAndExit()
        LoadFolder()
        pForm.mnuClear.PerformClick()
        Assert.Equal(0, ThumbCount(pForm.Ent_PicPanel1))

        LoadFolder()
        Dim oOld As TreeNode = NodeOf(psDir)
        ' Reload clears the thumbnails and the label and rebuilds the tree, so nodes taken before
        ' it are detached.
        pForm.mnuReload.PerformClick()
        Assert.Equal(0, ThumbCount(pForm.Ent_PicPanel1))
        Assert.Equal("", pForm.lblDir.Text)
        Assert.Null(oOld.TreeView)

        Dim oSaid = AnswerMessageBox(DialogResult.No)
        ' Setting the flag to 1 fakes a running load, so Stop asks its question. The flag is reset
        ' so later steps see no load.
        giLoadFlg = 1
        pForm.mnuStop.PerformClick()
        giLoadFlg = 0
        Assert.Equal("読込みを中止しますか", oSaid.Value)

        pForm.mnuTopMost.PerformClick()
        Assert.True(pForm.TopMost AndAlso pForm.mnuTopMost.Checked)
        pForm.mnuTopMost.PerformClick()
        Assert.False(pForm.TopMost OrElse pForm.mnuTopMost.Checked)

        pForm.mnuEnd.PerformClick()
        ' Exit closes the window; Pump waits until it is hidden.
        Assert.True(Pump(Function() Not pForm.Visible))
    End Sub

End Class
