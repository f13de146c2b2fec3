' Main window of an image viewer with two tabs. On the PC tab, double-clicking a folder in the
' explorer tree starts a background thread; it picks the image files out of the folder listing and
' hands them in one batch to the first thumbnail panel. On the web tab, a worker thread asks
' Src_Google for a page of hits and downloads each thumbnail into the second panel, with Back and
' Next buttons for paging. Form1_Load first fills the shared gstOptionInf from the INI file, with
' defaults for missing or out-of-range values. giLoadFlg guards the folder read, and piExec with
' worker guards the web search. Background threads reach controls only through Invoke or
' BeginInvoke with the delegates below, and Back and Next reuse the state left by the last
' FindExec.
Imports Ent_PicPanel
Imports Ent_explorer
Imports System.Threading

Partial Public Class Form1
    ''' <summary>
    ''' Folder path of the last double-clicked folder. File names are appended to it directly with
    ''' no separator, both when listing and when opening a file.
    ''' </summary>
    Private psFullPath As String
    ''' <summary>
    ''' Folder listing read by index: (0,i) is the file name, (1,i) must be "1" for the entry to be
    ''' shown, and (2,i) is the extension. The item count is the total element count divided by 6,
    ''' so six values per item are expected.
    ''' </summary>
    Private psGetFiles(,) As String
    Private TrdRead As Thread
    ''' <summary>
    ''' One instance lives as long as the form, so Back and Next continue from the page it last
    ''' reached. FindExec copies the proxy and timeout settings into it before each search.
    ''' </summary>
    Private pclSrc_Google As New Src_Google
    ''' <summary>
    ''' Result of the last GetImages call. The worker reads it, and ExecStatus reads its ImgCount on
    ''' the UI thread.
    ''' </summary>
    Private pclImageBox As ImageBox
    ''' <summary>
    ''' Current web search thread. Each search, Back or Next replaces it, and EndExec compares
    ''' against it to tell the current worker from an aborted one.
    ''' </summary>
    Private worker As System.Threading.Thread
    ''' <summary>
    ''' True from the start of a web search until EndExec runs for the current worker. The Enter key
    ''' in the keyword box searches only while it is False.
    ''' </summary>
    Private piExec As Boolean
    ''' <summary>
    ''' Copy of the keyword taken on the UI thread, so the worker never reads the combo box itself.
    ''' </summary>
    Private psKeyWord As String
    ''' <summary>
    ''' Mode handed to GetImages: 0 for a new search, 3 when a page number is given, 1 for Next and
    ''' 2 for Back.
    ''' </summary>
    Private piFindMode As Integer

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        giLoadFlg = 0
        ' Ent_PicPanel2_MouseDown has no Handles clause, so it is attached here.
        AddHandler Ent_PicPanel2.MouseDown, AddressOf Ent_PicPanel2_MouseDown
    End Sub

#Region "画像追加"
    '別スレッドを使ってるよーだ
    Public Delegate Sub AddImage_BachDelegate(ByVal sFile() As String)
    ''' <summary>
    ''' Background threads pass these delegates to Invoke, so the matching form methods run on the
    ''' UI thread.
    ''' </summary>
    Public Delegate Sub AddImageDelegate(ByVal oImg As System.Drawing.Image, ByVal sFileNm As String)
    Public Delegate Sub AddImageForTempDelegate(ByVal oImg As System.Drawing.Image, ByVal sFileNm As String)
    Public Delegate Sub ExecStatusDelegate(ByVal iFlg As Integer)
    Public Delegate Sub DspCountDelegate(ByVal iCnt As Integer)
    Public Delegate Sub DspPageDelegate(ByVal iPage As Integer)
    Public Delegate Sub BackBtnEnabledDelegate(ByVal bBackEnabled As Boolean)
    Public Delegate Sub NextBtnEnabledDelegate(ByVal bNextEnabled As Boolean)
    Public Delegate Sub FineBtnEnabledDelegate(ByVal bFineEnabled As Boolean)
#End Region
#Region "フォームイベント"

    ''' <summary>
    ''' Each INI key is read in its own Try, so a failing key falls back to its default without
    ''' affecting the others. The sliders and panels are sized afterwards.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'オプション
        gsAppPath = Application.StartupPath
        gsINIFilePath = gsAppPath & "\" & INI_FILE

        Dim data As String


        Try
            data = clComm.GetIniData("SYSTEM", "MODE")

            ' MODE is kept only when it is numeric and not above 50. For example, "20" gives 20,
            ' while "80" and "abc" give 5. A value of 0 or below passes through unchanged.
            If data = DEF_KEY_DATA Then
                gstOptionInf.iDspKensu = 5
            Else
                If Not IsNumeric(data) Then
                    gstOptionInf.iDspKensu = 5
                ElseIf CInt(data) > 50 Then
                    gstOptionInf.iDspKensu = 5
                Else
                    gstOptionInf.iDspKensu = CInt(data)
                End If
            End If

        Catch ex As Exception
            ' An exception keeps any non-zero value already set and fills in 5 only when the count
            ' is still 0.
            If gstOptionInf.iDspKensu = 0 Then
                gstOptionInf.iDspKensu = 5
            End If
        End Try

        Try
            data = clComm.GetIniData("SYSTEM", "PROXY")

            ' Only the exact text "1" turns the proxy on.
            If data = "1" Then
                gstOptionInf.bProxyFlg = True
            Else
                gstOptionInf.bProxyFlg = False
            End If

        Catch ex As Exception
            gstOptionInf.bProxyFlg = False
        End Try

        Try
            data = clComm.GetIniData("SYSTEM", "SERVER")

            If data = DEF_KEY_DATA Then
                gstOptionInf.sIp = ""
            Else
                gstOptionInf.sIp = data
            End If
        Catch ex As Exception
            gstOptionInf.sIp = ""
        End Try

        Try
            data = clComm.GetIniData("SYSTEM", "PORT")

            ' PORT is kept as text only in the range 1 to 9999. "8080" is kept, while "0", "12345"
            ' and "x" all leave it empty.
            If data = DEF_KEY_DATA Then
                gstOptionInf.sPort = ""
            ElseIf Not IsNumeric(data) Then
                gstOptionInf.sPort = ""
            ElseIf CInt(data) <= 0 Then
                gstOptionInf.sPort = ""
            ElseIf CInt(data) > 9999 Then
                gstOptionInf.sPort = ""
            Else
                gstOptionInf.sPort = data
            End If
        Catch ex As Exception
            gstOptionInf.sPort = ""
        End Try

        Try
            data = clComm.GetIniData("SYSTEM", "TREEWD")

            ' TREEWD is kept only from 1 to one less than the form width. With an 800-pixel form,
            ' "300" is kept and "800" falls back to 152.
            If data = DEF_KEY_DATA Then
                gstOptionInf.iTreeWidth = 152
            ElseIf Not IsNumeric(data) Then
                gstOptionInf.iTreeWidth = 152
            ElseIf CInt(data) <= 0 Then
                gstOptionInf.iTreeWidth = 152
            ElseIf CInt(data) >= Me.Width Then
                gstOptionInf.iTreeWidth = 152
            Else
                gstOptionInf.iTreeWidth = CInt(data)
            End If
        Catch ex As Exception
            gstOptionInf.iTreeWidth = 152
        End Try


        'タイムアウト
        Try
            data = clComm.GetIniData("SYSTEM", "TIMEOUT")

            ' TIMEOUT is clamped rather than reset. "-5" gives 0, "1500" gives 999, and a missing
            ' or non-numeric value gives 60.
            If data = DEF_KEY_DATA Then
                gstOptionInf.iTimeOut = 60
            ElseIf Not IsNumeric(data) Then
                gstOptionInf.iTimeOut = 60
            ElseIf CInt(data) <= 0 Then
                gstOptionInf.iTimeOut = 0
            ElseIf CInt(data) > 999 Then
                gstOptionInf.iTimeOut = 999
            Else
                gstOptionInf.iTimeOut = CInt(data)
            End If

        Catch ex As Exception
            gstOptionInf.iTimeOut = 60
        End Try
        Try
            data = clComm.GetIniData("SYSTEM", "TREE")

            ' A missing TREE key counts as on. Otherwise only "1" turns it on. The same flag
            ' decides whether closing saves the tree width.
            If data = DEF_KEY_DATA Then
                gstOptionInf.bTreeFlg = True
            ElseIf data = "1" Then
                gstOptionInf.bTreeFlg = True
            Else
                gstOptionInf.bTreeFlg = False
            End If

        Catch ex As Exception
            gstOptionInf.bTreeFlg = True
        End Try

        TrackBar1.Minimum = 40
        ' The maximum is the panel's client width, so a thumbnail can grow as wide as the panel.
        ' Form1_Resize only ever raises it.
        TrackBar1.Maximum = Ent_PicPanel1.ClientSize.Width
        TrackBar1.TickFrequency = 10
        ' Mono anchors TrackBar1 before the PC tab has its size, which puts it past the tab's right
        ' edge; this puts it back at the right end of lblDir, as TrackBar2 stands in pnlFind.
        TrackBar1.Left = lblDir.Right - TrackBar1.Width - 4

        TrackBar2.Minimum = 40
        TrackBar2.Maximum = Ent_PicPanel2.ClientSize.Width
        TrackBar2.TickFrequency = 10

        ' The slider position and the panels' starting size of 160 are set separately. ImgSize
        ' follows the slider only after its first Scroll event.
        TrackBar1.Value = 100
        Ent_PicPanel1.ImgSize = 160
        Ent_PicPanel1.Initial(160)

        TrackBar2.Value = 100
        Ent_PicPanel2.ImgSize = 160
        Ent_PicPanel2.Initial(160)

        'プログレスバーの初期設定
        ProgressBar1.Maximum = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0

        ' Back and Next stay off until a finished search lets adding enable them.
        Button2.Enabled = False
        Button3.Enabled = False
        cmbFileType.SelectedIndex = 0
        cmbFileKind.SelectedIndex = 0
        cmbFileSize.SelectedIndex = 0

        'レイアウト
        SplitContainer1.SplitterDistance = gstOptionInf.iTreeWidth

    End Sub

    ''' <summary>
    ''' Closing stops both background threads. Each step has its own Try because a field may still
    ''' be Nothing or its thread already finished. The tree width is saved afterwards.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim blFlg As Boolean = False

        Try
            '動作中のスレッドを終了
            TrdRead.Abort()
        Catch ex As Exception
        End Try

        Try
            TrdRead = Nothing
        Catch ex As Exception

        End Try

        Try

            '動作中のスレッドを終了
            worker.Abort()
        Catch ex As Exception
        End Try

        Try
            worker = Nothing
        Catch ex As Exception

        End Try


        ' The width is saved only inside the same range that Form1_Load accepts, so the next start
        ' keeps it instead of falling back to 152.
        If gstOptionInf.bTreeFlg Then
            If Ent_ExpTree1.Width > 0 AndAlso Ent_ExpTree1.Width < Me.Width Then
                blFlg = clComm.SetIniString("SYSTEM", "TREEWD", Ent_ExpTree1.Width)
            End If
        End If

        GC.Collect()

    End Sub


    ''' <summary>
    ''' The maxima only grow, so after the form shrinks the current slider value stays in range.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Ent_PicPanel1.ClientSize.Width > TrackBar1.Maximum Then
            TrackBar1.Maximum = Ent_PicPanel1.ClientSize.Width
        End If
        If Ent_PicPanel2.ClientSize.Width > TrackBar2.Maximum Then
            TrackBar2.Maximum = Ent_PicPanel2.ClientSize.Width
        End If
    End Sub

#End Region

#Region "メニューイベント"
    Private Sub mnuOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOption.Click
        'オプション
        Dim dlg As New frmProk
        ' The flag is cleared before the dialog opens, so only a True set while the dialog was
        ' open triggers the reset below.
        gbReLoadFlg = False

        dlg.ShowDialog()
        If gbReLoadFlg = True Then
            gbReLoadFlg = False
            ' The aborted worker clears piExec itself as it ends, so Enter starts a search again.
            If piExec = True Then
                Try
                    worker.Abort()
                Catch ex As Exception
                End Try
            End If
            ' The buttons return to their idle state, so a new search must run before Back or Next
            ' can be used again.
            Me.Button1.Enabled = True
            Me.Button5.Enabled = True
            Me.Button2.Enabled = False
            Me.Button3.Enabled = False
        End If

    End Sub

    Private Sub mnuReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReload.Click
        ' giLoadFlg 0 means no folder read is running. Reload and Clear are ignored while files
        ' are being read.
        If giLoadFlg = 0 Then
            Call initExec()
        End If
    End Sub

    Private Sub mnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        If giLoadFlg = 0 Then
            Ent_PicPanel1.Clear()
        End If
    End Sub

    Private Sub mnuStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStop.Click
        '読込みを中止
        If giLoadFlg <> 1 Then

        Else
            If MsgBox("読込みを中止しますか" _
                     , MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, gCon_MsgTitle) = MsgBoxResult.Yes Then
                Try
                    TrdRead.Abort()
                Catch ex As Exception
                End Try

                Try
                    TrdRead = Nothing
                Catch ex As Exception

                End Try
                GC.Collect()
            End If
        End If


    End Sub

    Private Sub mnuTopMost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTopMost.Click
        ' Toggles TopMost and the menu check mark together, so the two always agree.
        Dim ex As Exception
        Try

            '常に最前面に表示
            If mnuTopMost.Checked = False Then
                '最前面設定
                Me.TopMost = True
                mnuTopMost.Checked = True
            Else
                '最前面解除
                Me.TopMost = False
                mnuTopMost.Checked = False
            End If


        Catch ex
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    Private Sub mnuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnd.Click
        'ｱﾌﾟﾘｹｰｼｮﾝを閉じる
        Me.Close()
    End Sub

#End Region

#Region "PCModule"

    ''' <summary>
    ''' A double-click is refused while a read runs. When pblExistFlg is False, a reload is offered
    ''' instead of a read. Otherwise giLoadFlg is set to 1 before the thread starts, so a second
    ''' double-click is refused. The Catch block resets the flag if the start fails.
    ''' </summary>
    Private Sub Ent_ExpTree1_ExpTreeDoubleClick(ByRef pstrFullPath As String, ByVal pstrGetFiles(,) As String, ByVal pblExistFlg As Boolean) Handles Ent_ExpTree1.ExpTreeDoubleClick

        Try


            If giLoadFlg <> 0 Then
                MsgBox("ファイルを読込み中です", MsgBoxStyle.Exclamation, gCon_MsgTitle)
                Exit Sub
            End If

            If pblExistFlg = False Then
                If MsgBox("ﾃﾞｨﾚｸﾄﾘ構成が変更されています。" + vbCrLf + "ﾘﾛｰﾄﾞしますか" _
                    , MsgBoxStyle.Question Or MsgBoxStyle.YesNo, gCon_MsgTitle) = MsgBoxResult.Yes Then
                    Call initExec()
                End If
                Exit Sub
            End If

            ' A Nothing listing returns before any state changes, so giLoadFlg stays 0.
            If pstrGetFiles Is Nothing Then Exit Sub
            psGetFiles = Nothing
            psGetFiles = pstrGetFiles
            giLoadFlg = 1
            psFullPath = ""
            lblDir.Text = pstrFullPath
            psFullPath = pstrFullPath


            ' The panel is cleared on the UI thread before the thread starts, so the batch lands
            ' in an empty panel.
            Ent_PicPanel1.Clear()
            TrdRead = New System.Threading.Thread(AddressOf ThrReadFile)
            ' As a background thread it does not keep the process alive once the form has closed.
            TrdRead.IsBackground = True
            TrdRead.Priority = System.Threading.ThreadPriority.Highest
            TrdRead.Start()

        Catch ex As Exception
            giLoadFlg = 0
            MsgBox(ex.Message, MsgBoxStyle.Critical, gCon_MsgTitle)
            Exit Sub
        End Try

    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Ent_PicPanel1.ImgSize = TrackBar1.Value
    End Sub

#Region "スレッド実行メソッド"
    ''' <summary>
    ''' Runs on the UI thread through Invoke and adds every collected path to panel 1 in a single
    ''' call.
    ''' </summary>
    Private Sub AddPictImage_Bach(ByVal sFile() As String)
        Try
            Ent_PicPanel1.AddItem_Bach(sFile)
        Catch ex As Exception
            MsgBox("AddPictImage_Bach:" & ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Adds one image that is already loaded, together with its file name, to panel 1 on the UI
    ''' thread.
    ''' </summary>
    Private Sub AddPictImageForTemp(ByVal oImg As System.Drawing.Image, ByVal sFile As String)
        Try
            Ent_PicPanel1.AddItem(oImg, sFile)
        Catch ex As Exception
            MsgBox("AddPictImage_Bach:" & ex.Message)
            Exit Sub
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Trace: with the rows ("a.JPG","1",".JPG"), ("b.txt","1",".txt") and ("sub","0",""), only the
    ''' first passes. That gives one full path, psFullPath &amp; "a.JPG", and giStatus becomes 1.
    ''' </summary>
    Private Sub ThrReadFile()
        Dim i As Integer
        Dim psGetFileFullPath() As String = Nothing

        Try
            'リスト追加用デリゲート
            Dim Add_Image_Bach As New AddImage_BachDelegate(AddressOf AddPictImage_Bach)

            '画像一件分の値を取得
            'ヒット件数分ループ
            giImgCnt = CInt(Me.psGetFiles.Length / 6)
            giStatus = 0
            For i = 0 To giImgCnt - 1
                ' Rows whose flag is not "1" are skipped. The extension is lower-cased, so ".JPG"
                ' matches. The empty branches mean accepted, and only the Else branch skips.
                If psGetFiles(1, i) = "1" Then
                    If psGetFiles(2, i).ToLower = ".jpg" Then
                    ElseIf psGetFiles(2, i).ToLower = ".jpeg" Then
                    ElseIf psGetFiles(2, i).ToLower = ".bmp" Then
                    ElseIf psGetFiles(2, i).ToLower = ".gif" Then
                    ElseIf psGetFiles(2, i).ToLower = ".tif" Then
                    ElseIf psGetFiles(2, i).ToLower = ".tiff" Then
                    ElseIf psGetFiles(2, i).ToLower = ".png" Then
                    Else
                        Continue For
                    End If

                    ' The array grows by one element per hit. giStatus is both the next index and
                    ' the running count.
                    ReDim Preserve psGetFileFullPath(giStatus)
                    psGetFileFullPath(giStatus) = psFullPath & psGetFiles(0, i)
                    giStatus = giStatus + 1
                End If

            Next i

            ' When nothing matched, no Invoke happens and the panel stays empty. Invoke waits
            ' until the UI thread has added the whole batch.
            If giStatus > 0 Then
                Ent_PicPanel1.Invoke(Add_Image_Bach, New Object() {psGetFileFullPath})
            End If

        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, gCon_MsgTitle)
        Finally
            giLoadFlg = 0
            GC.Collect()
        End Try

    End Sub

    ''' <summary>
    ''' A single click shows the selected name in lblDir. A left double-click opens the file with
    ''' its default program, but only if it exists at psFullPath joined with that name.
    ''' </summary>
    Private Sub Ent_PicPanel1_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Ent_PicPanel1.MouseDown
        Dim psWork As String = ""
        Dim psFilePath As String = ""

        Try

            psWork = ""
            psWork = Ent_PicPanel1.SelectedFielPath
            If psWork <> "" Then
                lblDir.Text = psWork
            End If
            If e.Clicks = 2 Then
                If e.Button = MouseButtons.Left Then

                    psFilePath = ""
                    psFilePath = Ent_PicPanel1.SelectedFielPath

                    If psFilePath <> "" Then
                        If psFullPath <> "" Then
                            If System.IO.File.Exists(psFullPath + psWork) Then
                                Process.Start(psFullPath + psWork)
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, gCon_MsgTitle)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the label and panel 1, then refills the explorer tree through SetMyPC.
    ''' </summary>
    Private Sub initExec()
        Me.lblDir.Text = ""
        Ent_PicPanel1.Clear()
        Ent_ExpTree1.SetMyPC()
    End Sub

#End Region

#Region "WebModule"

#Region "画面操作"

    Private Sub TrackBar2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll
        Ent_PicPanel2.ImgSize = TrackBar2.Value
    End Sub

#End Region

#Region "画像追加"
    ''' <summary>
    ''' Called on the UI thread through AddImageDelegate, once for each downloaded image.
    ''' </summary>
    Private Sub AddPictImage(ByVal img As System.Drawing.Image, ByVal sFileName As String)

        Try

            Ent_PicPanel2.AddItem(img, sFileName)

        Catch ex As Exception
            MsgBox("AddPictImage:" & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Trace with ImgCount 3: the call before the loop sets Maximum to 3. The three calls inside
    ''' the loop move Value to 1, 2 and 3. The call after the loop sees Value 3 ≥ 3 and returns the
    ''' bar to idle. Any non-zero flag resets the bar at once.
    ''' </summary>
    Private Sub ExecStatus(ByVal iFlg As Integer)
        '実行中または、完了に関る処理
        If iFlg = 0 Then
            'ProgressBar1
            If ProgressBar1.Maximum = 0 AndAlso ProgressBar1.Value = 0 Then
                ProgressBar1.Maximum = pclImageBox.ImgCount
                ProgressBar1.Minimum = 0
                ProgressBar1.Step = 1
            ElseIf ProgressBar1.Value >= pclImageBox.ImgCount Then
                ProgressBar1.Maximum = 0
                ProgressBar1.Minimum = 0
                ProgressBar1.Value = 0
            Else
                ProgressBar1.Value = ProgressBar1.Value + 1
            End If
        Else
            ProgressBar1.Maximum = 0
            ProgressBar1.Minimum = 0
            ProgressBar1.Value = 0
        End If

    End Sub
    ''' <summary>
    ''' Runs on the worker thread and uses no form state. Any failure is swallowed and Nothing is
    ''' returned, so adding skips that item.
    ''' </summary>
    Shared Function downloadImage(ByVal url As String) As System.Drawing.Image
        Dim image As System.Drawing.Image = Nothing
        Dim stream As System.IO.Stream = Nothing
        Dim client As System.Net.WebClient = Nothing
        Try
            client = New System.Net.WebClient
            stream = client.OpenRead(url)
            ' An image keeps reading the stream it was made from, so it gets a copy in memory
            ' that stays open after the download stream is closed below.
            Dim oMemStream As New System.IO.MemoryStream
            stream.CopyTo(oMemStream)
            image = System.Drawing.Image.FromStream(oMemStream)
        Catch e As System.Exception
        Finally
            '開いているストリームを閉じる
            If Not stream Is Nothing Then
                stream.Close()
            End If
            'WebClient を破棄する
            If Not client Is Nothing Then
                client.Dispose()
            End If
        End Try
        Return image
    End Function

    ''' <summary>
    ''' These three setters run on the UI thread, called through their delegates from adding and
    ''' EndExec.
    ''' </summary>
    Private Sub BackBtnEnabled(ByVal bBackEnabled As Boolean)

        Try

            Button2.Enabled = bBackEnabled

        Catch ex As Exception
            MsgBox("BackBtnEnabled:" & ex.Message)
            Exit Sub
        End Try

    End Sub
    Private Sub NextBtnEnabled(ByVal bNextEnabled As Boolean)

        Try

            Button3.Enabled = bNextEnabled

        Catch ex As Exception
            MsgBox("NextBtnEnabled:" & ex.Message)
            Exit Sub
        End Try

    End Sub
    Private Sub FindBtnEnabled(ByVal bFindEnabled As Boolean)

        Try

            Button1.Enabled = bFindEnabled

        Catch ex As Exception
            MsgBox("FindBtnEnabled:" & ex.Message)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Shows how many images were actually downloaded, not how many hits were found.
    ''' </summary>
    Private Sub DspCount(ByVal iCnt As Integer)

        Try
            lblCnt.Text = CStr(iCnt) & " 件"
        Catch ex As Exception
            MsgBox("DspCount:" & ex.Message)
            Exit Sub
        End Try

    End Sub

    Private Sub DspPage(ByVal iPage As Integer)

        Try
            lblPage.Text = CStr(iPage) & " ページ目"
        Catch ex As Exception
            MsgBox("DspCount:" & ex.Message)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Toggles pnlFind between a height of 58 and 114. Any height other than 58 goes back to 58.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If pnlFind.Height = 58 Then
            pnlFind.Height = 114

        Else
            pnlFind.Height = 58


        End If


    End Sub

    Function InputNumCheck(ByVal sCheck As String) As Boolean

        ' This returns True only for a positive whole number within Integer range without ".", "+",
        ' "," or "\". "12" gives True, while "1.5", "+3", "0", "-5" and "9e9" give False.
        InputNumCheck = False

        If Not IsNumeric(sCheck) Then
            Return False
        End If

        If sCheck.IndexOf(".") > -1 Then
        ElseIf sCheck.IndexOf("+") > -1 Then
        ElseIf sCheck.IndexOf(",") > -1 Then
        ElseIf sCheck.IndexOf("\") > -1 Then
        ElseIf CLng(sCheck) <= 0 OrElse CLng(sCheck) > Integer.MaxValue Then
        Else
            Return True
        End If

    End Function


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        FindExec()
    End Sub

    ''' <summary>
    ''' Validates the keyword and the page box, copies the filter choices into gstOptionInf, stops
    ''' any running worker, then starts a new one. An empty keyword returns silently.
    ''' </summary>
    Private Sub FindExec()

        Try

            '検索ワード入力チェック
            If cmbKeyWord.Text.Trim = "" Then
                Exit Sub
            End If

            'ページ入力チェック
            If chkPage.Checked = True Then
                If txtPage.Text.Trim = "" Then
                    MessageBox.Show("ページ指定の入力が不正です", gCon_MsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtPage.Focus()
                    Exit Sub
                End If
                '入力チェック
                If Not InputNumCheck(txtPage.Text.Trim) Then
                    MessageBox.Show("ページ指定の入力が不正です", gCon_MsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtPage.Focus()
                    Exit Sub
                End If

                gstOptionInf.bPageSitei = True
                gstOptionInf.iSiteiPage = CInt(txtPage.Text.Trim)

            Else
                gstOptionInf.bPageSitei = False
                gstOptionInf.iSiteiPage = 0
            End If

            '画像の大きさ
            'cmbFileSize
            Select Case cmbFileSize.SelectedIndex
                ' Indexes 0 to 3 are copied as they are. No selection (-1) or any other index
                ' gives 0.
                Case 0
                    gstOptionInf.iSizeMode = 0
                Case 1
                    gstOptionInf.iSizeMode = 1
                Case 2
                    gstOptionInf.iSizeMode = 2
                Case 3
                    gstOptionInf.iSizeMode = 3
                Case Else
                    gstOptionInf.iSizeMode = 0
            End Select
            'cmbFileType
            '今は常に0で・・すべて
            gstOptionInf.iFileType = 0
            'cmbFileKind
            Select Case cmbFileKind.SelectedIndex
                Case 0
                    gstOptionInf.iFileKind = 0
                Case 1
                    gstOptionInf.iFileKind = 1
                Case 2
                    gstOptionInf.iFileKind = 2
                Case 3
                    gstOptionInf.iFileKind = 3
                Case Else
                    gstOptionInf.iFileKind = 0
            End Select
            '現在WEbタブ実行中なら一旦スレッドを停止する
            If piExec Then
                ' The old worker is aborted and given 500 ms to end. Its EndExec will find a
                ' different worker and leave piExec alone.
                Try
                    worker.Abort()
                    System.Threading.Thread.Sleep(500)
                Catch ex As Exception
                End Try
            End If

            piFindMode = 0

            Button1.Enabled = False '検索ボタン
            Button2.Enabled = False '戻るボタン
            Button3.Enabled = False '次ボタン

            'プログレスバーの初期設定
            ProgressBar1.Maximum = 0
            ProgressBar1.Minimum = 0
            ProgressBar1.Value = 0

            ' piExec is set before the thread starts, so the Enter key cannot start a second
            ' search.
            piExec = True 'スレッド実行中フラグ

            '画像検索用オブジェクト
            pclSrc_Google.UseProxy = gstOptionInf.bProxyFlg
            pclSrc_Google.ProxyIP = gstOptionInf.sIp
            pclSrc_Google.ProxyPort = gstOptionInf.sPort
            pclSrc_Google.TimeOut = gstOptionInf.iTimeOut
            pclSrc_Google.ReadImgCntMode = gstOptionInf.iDspKensu

            Ent_PicPanel2.Clear()
            lblURL.Text = ""


            psKeyWord = cmbKeyWord.Text

            If chkPage.Checked = True Then
                ' Mode 3 replaces 0 when a page number is given.
                piFindMode = 3
            End If

            worker = New System.Threading.Thread(AddressOf Me.adding)
            worker.Name = "AddImage"
            worker.IsBackground = True
            worker.Start()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Aborting ends adding through ThreadAbortException. Its Finally queues EndExec, which turns
    ''' the Search button back on.
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        '中止押下時

        If piExec = True Then
            Try
                worker.Abort()
            Catch ex As Exception
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Back sets mode 2 and reuses psKeyWord and the pclSrc_Google instance from the last search.
    ''' The keyword box is not read again.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try

            If piExec = True Then
                Try
                    worker.Abort()
                Catch ex As Exception
                End Try
            End If

            piExec = True 'スレッド実行中フラグ

            Button1.Enabled = False '検索ボタン
            Button2.Enabled = False '戻るボタン
            Button3.Enabled = False '次ボタン
            piFindMode = 2

            Ent_PicPanel2.Clear()

            worker = New System.Threading.Thread(AddressOf Me.adding)
            worker.Name = "AddImage"
            worker.IsBackground = True
            worker.Start()


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Next works like Back but with mode 1.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try

            If piExec = True Then
                Try
                    worker.Abort()
                Catch ex As Exception
                End Try
            End If
            piExec = True 'スレッド実行中フラグ
            piFindMode = 1
            Button1.Enabled = False '検索ボタン
            Button2.Enabled = False '戻るボタン
            Button3.Enabled = False '次ボタン
            Ent_PicPanel2.Clear()


            worker = New System.Threading.Thread(AddressOf Me.adding)
            worker.Name = "AddImage"
            worker.IsBackground = True
            worker.Start()


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The search worker: fetches the hits of the page that piFindMode asks for, then each
    ''' thumbnail, and shows them with the count, the page and the Back/Next buttons.
    ''' </summary>
    Private Sub adding()
        Dim i As Integer
        Dim iCnt As Integer = 0
        Dim oImg As System.Drawing.Image
        Dim dlgExecStatus As New ExecStatusDelegate(AddressOf ExecStatus)

        Try
            ' GetImages runs here on the worker, off the UI thread. The first ExecStatus call then
            ' sets the progress maximum to the hit count.
            pclImageBox = pclSrc_Google.GetImages(psKeyWord, piFindMode)
            Me.Invoke(dlgExecStatus, New Object() {0})
            For i = 0 To pclImageBox.ImgCount - 1
                ' The default indexer gives the download address, and LIURL(i) gives the text
                ' stored with the thumbnail. A failed download still advances the bar but is not
                ' counted.
                oImg = downloadImage(pclImageBox(i))
                If Not oImg Is Nothing Then
                    Me.Invoke(New AddImageDelegate(AddressOf AddPictImage), New Object() {oImg, pclImageBox.LIURL(i)})
                    iCnt += 1
                End If
                Me.Invoke(dlgExecStatus, New Object() {0})
            Next
            Me.Invoke(dlgExecStatus, New Object() {0})
            Me.Invoke(New DspCountDelegate(AddressOf DspCount), New Object() {iCnt})
            Me.Invoke(New DspPageDelegate(AddressOf DspPage), New Object() {pclSrc_Google.CurrentPage})
            ' Back is on only past page 1, so page 1 leaves it off. Next follows NextData.
            Me.Invoke(New BackBtnEnabledDelegate(AddressOf BackBtnEnabled), New Object() {pclSrc_Google.CurrentPage > 1})
            Me.Invoke(New NextBtnEnabledDelegate(AddressOf NextBtnEnabled), New Object() {pclSrc_Google.NextData})
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
        Finally
            Try
                ' BeginInvoke queues EndExec without waiting and passes this thread so EndExec can
                ' recognize it. The Try covers the call failing while the form closes.
                Me.BeginInvoke(New EndExecDelegate(AddressOf EndExec), New Object() {Thread.CurrentThread})
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Private Delegate Sub EndExecDelegate(ByVal oWorker As Thread)
    ''' <summary>
    ''' Back, Next and a new search start their worker before the aborted one's end reaches the
    ''' UI thread, so only the current worker clears piExec and enables the Search button.
    ''' </summary>
    Private Sub EndExec(ByVal oWorker As Thread)
        If worker Is oWorker Then
            piExec = False
            FindBtnEnabled(True)
        End If
    End Sub

    ''' <summary>
    ''' Shows the selected string in lblURL. A left double-click hands that string to Process.Start.
    ''' </summary>
    Private Sub Ent_PicPanel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim psWork As String = ""

        Try
            psWork = Ent_PicPanel2.SelectedFielPath
            If psWork <> "" Then
                lblURL.Text = psWork
                If e.Clicks = 2 AndAlso e.Button = MouseButtons.Left Then
                    Process.Start(psWork)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, gCon_MsgTitle)
        End Try
    End Sub

    Private Sub mnuVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVer.Click
        Dim dlg As New frmVersion

        dlg.ShowDialog()
    End Sub

    Private Sub cmbKeyWord_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbKeyWord.KeyPress
        ' Enter searches only while idle. Button1 has no such check and aborts a running search in
        ' FindExec instead.
        If e.KeyChar = ChrW(Keys.Enter) AndAlso piExec = False Then
            Call FindExec()
        End If
    End Sub

#End Region


#End Region

    Private Sub Ent_ExpTree1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ent_ExpTree1.Load

    End Sub

End Class
