''' <summary>
''' The search stand-in on a loopback port, serving a folder of test images; the program reaches
''' it as its proxy (set.ini) and, for the thumbnails, through http_proxy.
''' </summary>
Public Class SearchStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly psDir As String = Path.Combine(Path.GetTempPath(), "web" & Guid.NewGuid().ToString("N"))
    Private ReadOnly pProcess As Process

    Public Sub New()
        Directory.CreateDirectory(psDir)
        ' Of the names that hold "cat", only these three match the keyword "cat": red 300 px, gray
        ' 200 px and red 48 px; the Japanese-named image and the dog give the other tests their
        ' contrast.
        SaveImage(Path.Combine(psDir, "red_cat.png"), 300, Color.Red)
        SaveImage(Path.Combine(psDir, "gray_cat.png"), 200, Color.FromArgb(128, 128, 128))
        SaveImage(Path.Combine(psDir, "cat_icon.png"), 48, Color.Red)
        SaveImage(Path.Combine(psDir, "猫.png"), 300, Color.Blue)
        SaveImage(Path.Combine(psDir, "dog.png"), 300, Color.Green)
        ' Forty-five tiny images, fish_00 to fish_44, enough to span three pages when a page holds
        ' 20 (20, 20, then 5).
        For i As Integer = 0 To 44
            SaveImage(Path.Combine(psDir, "fish_" & i.ToString("00") & ".png"), 16, Color.Orange)
        Next
        Port = FreePort()
        ' The stub gets the port and the image folder as its two arguments, both quoted; stdout is
        ' redirected so the next line can wait on it.
        pProcess = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(SearchStandIn).Assembly.Location), "SearchStub.exe") & """ " & Port & " """ & psDir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the stub writes its first line, so no search is made before the stub
        ' prints.
        pProcess.StandardOutput.ReadLine()
        ' Set for this whole process, so every later request that honours http_proxy goes to the
        ' stub.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & Port)
    End Sub

    ''' <summary>A free loopback port that set.ini's PORT can hold (1 to 9999).</summary>
    Public Shared Function FreePort() As Integer
        ' Starts at a random port from 5000 to 8999 and walks up to 9999; for example, a start of
        ' 7312 with 7312 busy tries 7313 next.
        For iPort As Integer = 5000 + New Random().Next(4000) To 9999
            Try
                Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, iPort)
                ' A port counts as free if a listener can bind it; it is released at once so the
                ' caller can use it.
                oListener.Start()
                oListener.Stop()
                Return iPort
            Catch ex As Net.Sockets.SocketException
            End Try
        Next
        ' Reached only when every port from the random start to 9999 failed to bind.
        Throw New InvalidOperationException("no free port")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The folder is removed only after the stub has been killed.
        pProcess.Kill()
        Directory.Delete(psDir, True)
    End Sub

End Class

''' <summary>The WEB tab: searches through Form1 against the stand-in.</summary>
Public Class WebTabTests
    Implements IClassFixture(Of SearchStandIn), IDisposable

    Private ReadOnly pStandIn As SearchStandIn
    Private pForm As Form1

    Public Sub New(ByVal oStandIn As SearchStandIn)
        pStandIn = oStandIn
        Open("PROXY=1", "SERVER=127.0.0.1", "PORT=" & pStandIn.Port)
    End Sub

    Private Sub Open(ByVal ParamArray sLines() As String)
        ' The old form is closed before the ini is rewritten, so the new form is the one that
        ' reads the new settings.
        If pForm IsNot Nothing Then pForm.Close()
        WriteIni(sLines)
        pForm = OpenForm1()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        pForm.Close()
        File.Delete(IniPath)
    End Sub

    ''' <summary>Starts a button's search and waits until Search is enabled again.</summary>
    Private Sub Run(ByVal oButton As ToolStripButton)
        oButton.PerformClick()
        ' Search must be disabled straight after the click, which shows the search really started
        ' before the wait begins.
        Assert.False(pForm.Button1.Enabled)
        Assert.True(Pump(Function() pForm.Button1.Enabled, 60))
    End Sub

    Private Function Search(ByVal sKeyWord As String) As Integer
        pForm.cmbKeyWord.Text = sKeyWord
        Run(pForm.Button1)
        Return ThumbCount(pForm.Ent_PicPanel2)
    End Function

    Private Function FirstUrl() As String
        ' Index 0 is the first thumbnail; the 1 is a single click, which puts that image's address
        ' in lblURL.
        ClickThumb(pForm.Ent_PicPanel2, 0, 1)
        Return pForm.lblURL.Text
    End Function

    <Fact>
    Public Sub Search_ShowsTheHitsWithCountAndPage()
        Assert.Equal(3, Search("cat"))
        Assert.Equal({"3 件", "1 ページ目"}, {pForm.lblCnt.Text, pForm.lblPage.Text})
        ' Three hits fit on one page, so neither page button may be enabled.
        Assert.False(pForm.Button2.Enabled OrElse pForm.Button3.Enabled)
        Assert.Equal(0, pForm.ProgressBar1.Maximum)
    End Sub

    <Fact>
    Public Sub Search_SendsTheFiltersAndAJapaneseKeyword()
        pForm.cmbFileKind.SelectedIndex = 2
        ' Only gray_cat is gray, so this filter choice must leave it alone among the three cats.
        Assert.Equal(1, Search("cat"))
        Assert.EndsWith("/gray_cat.png", FirstUrl())
        pForm.cmbFileKind.SelectedIndex = 0
        pForm.cmbFileSize.SelectedIndex = 1
        ' cat_icon is the only 48 px cat, the others being 300 and 200 px.
        Assert.Equal(1, Search("cat"))
        Assert.EndsWith("/cat_icon.png", FirstUrl())
        pForm.cmbFileSize.SelectedIndex = 0
        Assert.Equal(1, Search("猫"))
        ' The Japanese file name comes back percent-escaped in the URL.
        Assert.EndsWith("/" & Uri.EscapeDataString("猫.png"), FirstUrl())
    End Sub

    <Fact>
    Public Sub NextAndBack_LoadThePagesOfTheSameSearch()
        Open("MODE=1", "PROXY=1", "SERVER=127.0.0.1", "PORT=" & pStandIn.Port)
        ' Upper case still finds the fish_ files; MODE=1 makes pages of 20, so 45 images give 20,
        ' 20 and 5.
        Assert.Equal(20, Search("FISH"))
        Assert.True(pForm.Button3.Enabled)
        Assert.False(pForm.Button2.Enabled)
        Run(pForm.Button3)
        Assert.Equal({"20 件", "2 ページ目"}, {pForm.lblCnt.Text, pForm.lblPage.Text})
        ' Page 1 holds fish_00 to fish_19, so page 2 begins at fish_20.
        Assert.EndsWith("/fish_20.png", FirstUrl())
        Assert.True(pForm.Button2.Enabled AndAlso pForm.Button3.Enabled)
        Run(pForm.Button3)
        Assert.Equal({"5 件", "3 ページ目"}, {pForm.lblCnt.Text, pForm.lblPage.Text})
        Assert.False(pForm.Button3.Enabled)
        Run(pForm.Button2)
        Assert.Equal("2 ページ目", pForm.lblPage.Text)
        Assert.EndsWith("/fish_20.png", FirstUrl())
    End Sub

    <Fact>
    Public Sub Stop_EndsTheSearchAndANewOneStartsWithEnter()
        pForm.cmbKeyWord.Text = "fish"
        pForm.Button1.PerformClick()
        ' Stop as a user would: once the search has visibly begun.
        Assert.True(Pump(Function() ThumbCount(pForm.Ent_PicPanel2) > 0))
        pForm.Button5.PerformClick()
        Assert.True(Pump(Function() pForm.Button1.Enabled))
        ' Fewer than all 45 shows the stop cut the search short.
        Assert.True(ThumbCount(pForm.Ent_PicPanel2) < 45)
        pForm.cmbKeyWord.Text = "cat"
        ' Enter in the keyword box must start a search just as the Search button does.
        CallProtected(pForm.cmbKeyWord, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Enter)))
        Assert.False(pForm.Button1.Enabled)
        Assert.True(Pump(Function() pForm.Button1.Enabled AndAlso pForm.lblCnt.Text = "3 件"))
    End Sub

    <Fact>
    Public Sub Stop_WhileThePageIsRequested_ShowsNoErrorAndEnablesSearch()
        ' A server that takes the request and never answers keeps the worker in GetResponse.
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, SearchStandIn.FreePort())
        oListener.Start()
        Open("PROXY=1", "SERVER=127.0.0.1", "PORT=" & CType(oListener.LocalEndpoint, Net.IPEndPoint).Port)
        ' Completes once the program has connected, which proves the request is in flight before
        ' Stop.
        Dim oAccept = oListener.AcceptTcpClientAsync()
        pForm.cmbKeyWord.Text = "cat"
        pForm.Button1.PerformClick()
        Assert.True(Pump(Function() oAccept.IsCompleted))
        ' An error box is answered, so that the test fails on it rather than waits; once this
        ' form has closed, the handler answers no other test's box.
        Dim bBox As Boolean = False
        OnNextDialog(Function(f) pForm.Visible AndAlso f.GetType().Name = "MessageBoxForm",
                     Sub(m)
                         bBox = True
                         m.DialogResult = DialogResult.OK
                     End Sub)
        pForm.Button5.PerformClick()
        Assert.True(Pump(Function() pForm.Button1.Enabled))
        Assert.False(bBox)
        Assert.Equal("", pForm.lblCnt.Text)
        ' The stopped request gives up its connection, which the next search would wait for.
        Dim oStream = oAccept.Result.GetStream()
        oStream.ReadTimeout = 5000
        Do
        Loop While oStream.Read(New Byte(1023) {}, 0, 1024) > 0
        oListener.Stop()
    End Sub

    <Fact>
    Public Sub WebThumbnail_ClickShowsItsUrlAndDoubleClickOpensIt()
        Search("cat_icon")
        Assert.Equal("http://127.0.0.1:" & pStandIn.Port & "/img/0/cat_icon.png", FirstUrl())
        ' Mono's Process.Start can't hand a URL to a default program, and says so.
        Dim oSaid = AnswerMessageBox(DialogResult.OK)
        ' Two clicks, a double-click, try to open the URL.
        ClickThumb(pForm.Ent_PicPanel2, 0, 2)
        Assert.True(Pump(Function() oSaid.Value <> ""))
        Assert.Equal(New ComponentModel.Win32Exception(2).Message, oSaid.Value)
    End Sub

    <Fact>
    Public Sub EmptyKeyword_DoesNothing()
        pForm.cmbKeyWord.Text = "  "
        pForm.Button1.PerformClick()
        ' A blank keyword must not disable Search, so no search began.
        Assert.True(pForm.Button1.Enabled)
        Assert.Equal("", pForm.lblCnt.Text)
    End Sub

    <Fact>
    Public Sub StoppedStandIn_SaysItCannotConnectAndShowsNoHits()
        ' A freshly found free port has no listener, so the connection must fail.
        Open("PROXY=1", "SERVER=127.0.0.1", "PORT=" & SearchStandIn.FreePort())
        Dim oSaid = AnswerMessageBox(DialogResult.OK)
        Assert.Equal(0, Search("cat"))
        Assert.Equal({"サーバへ接続できませんでした", "0 件"}, {oSaid.Value, pForm.lblCnt.Text})
    End Sub

End Class
