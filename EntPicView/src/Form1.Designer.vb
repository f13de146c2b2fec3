Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReload = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStop = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.ウィンドウWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTopMost = New System.Windows.Forms.ToolStripMenuItem
        Me.設定TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVer = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblURL = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblPage = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblCnt = New System.Windows.Forms.ToolStripStatusLabel
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.cmbKeyWord = New System.Windows.Forms.ToolStripComboBox
        Me.Button1 = New System.Windows.Forms.ToolStripButton
        Me.Button5 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.Button2 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.Button3 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.cmbFileSize = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.cmbFileType = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.cmbFileKind = New System.Windows.Forms.ToolStripComboBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Ent_PicPanel1 = New Ent_PicPanel.Ent_PicPanel
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.lblDir = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Ent_PicPanel2 = New Ent_PicPanel.Ent_PicPanel
        Me.pnlFind = New System.Windows.Forms.Panel
        Me.ProgressBar1sssss = New System.Windows.Forms.ProgressBar
        Me.TrackBar2 = New System.Windows.Forms.TrackBar
        Me.txtPage = New System.Windows.Forms.TextBox
        Me.chkPage = New System.Windows.Forms.CheckBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Ent_ExpTree1 = New Ent_explorer.Ent_ExpTree
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.pnlFind.SuspendLayout()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.ウィンドウWToolStripMenuItem, Me.設定TToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(744, 24)
        Me.MenuStrip1.TabIndex = 21
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReload, Me.mnuClear, Me.mnuStop, Me.ToolStripSeparator1, Me.mnuEnd})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        'mnuReload
        '
        Me.mnuReload.Image = CType(resources.GetObject("mnuReload.Image"), System.Drawing.Image)
        Me.mnuReload.Name = "mnuReload"
        Me.mnuReload.Size = New System.Drawing.Size(213, 22)
        Me.mnuReload.Text = "ﾃﾞｨﾚｸﾄﾘ再読込み[PCタブ](&R)"
        Me.mnuReload.ToolTipText = "ｴｸｽﾌﾟﾛｰﾗ部を再読込みします"
        '
        'mnuClear
        '
        Me.mnuClear.Image = CType(resources.GetObject("mnuClear.Image"), System.Drawing.Image)
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.Size = New System.Drawing.Size(213, 22)
        Me.mnuClear.Text = "画像のクリア[PCタブ](&D)"
        Me.mnuClear.ToolTipText = "PCタブに表示されている画像をクリアします"
        '
        'mnuStop
        '
        Me.mnuStop.Image = CType(resources.GetObject("mnuStop.Image"), System.Drawing.Image)
        Me.mnuStop.Name = "mnuStop"
        Me.mnuStop.Size = New System.Drawing.Size(213, 22)
        Me.mnuStop.Text = "読込み中止[PCタブ](&C)"
        Me.mnuStop.ToolTipText = "PCタブでの画像読込みを中止します"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(210, 6)
        '
        'mnuEnd
        '
        Me.mnuEnd.Name = "mnuEnd"
        Me.mnuEnd.Size = New System.Drawing.Size(213, 22)
        Me.mnuEnd.Text = "終了(&E)"
        Me.mnuEnd.ToolTipText = "アプリケーションを終了します"
        '
        'ウィンドウWToolStripMenuItem
        '
        Me.ウィンドウWToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTopMost})
        Me.ウィンドウWToolStripMenuItem.Name = "ウィンドウWToolStripMenuItem"
        Me.ウィンドウWToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.ウィンドウWToolStripMenuItem.Text = "ウィンドウ(&W)"
        '
        'mnuTopMost
        '
        Me.mnuTopMost.Name = "mnuTopMost"
        Me.mnuTopMost.Size = New System.Drawing.Size(176, 22)
        Me.mnuTopMost.Text = "常に最前面に表示(&A)"
        Me.mnuTopMost.ToolTipText = "ｱﾌﾟﾘｹｰｼｮﾝを常に最前面に表示します"
        '
        '設定TToolStripMenuItem
        '
        Me.設定TToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOption})
        Me.設定TToolStripMenuItem.Name = "設定TToolStripMenuItem"
        Me.設定TToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.設定TToolStripMenuItem.Text = "設定(&T)"
        '
        'mnuOption
        '
        Me.mnuOption.Image = CType(resources.GetObject("mnuOption.Image"), System.Drawing.Image)
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Size = New System.Drawing.Size(129, 22)
        Me.mnuOption.Text = "オプション(&O)"
        Me.mnuOption.ToolTipText = "各種設定をおこないます"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVer})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'mnuVer
        '
        Me.mnuVer.Name = "mnuVer"
        Me.mnuVer.Size = New System.Drawing.Size(131, 22)
        Me.mnuVer.Text = "バージョン(&V)"
        Me.mnuVer.ToolTipText = "バージョン情報を表示します"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblURL, Me.lblPage, Me.lblCnt, Me.ProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 544)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(744, 22)
        Me.StatusStrip1.TabIndex = 23
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusLabel1.Image = CType(resources.GetObject("ToolStripStatusLabel1.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(25, 17)
        '
        'lblURL
        '
        Me.lblURL.AutoSize = False
        Me.lblURL.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblURL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(442, 17)
        Me.lblURL.Spring = True
        Me.lblURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblURL.ToolTipText = "WEBタブで現在選択されている画像のURL"
        '
        'lblPage
        '
        Me.lblPage.AutoSize = False
        Me.lblPage.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(80, 17)
        Me.lblPage.ToolTipText = "WEBタブ上の現在のページ番号"
        '
        'lblCnt
        '
        Me.lblCnt.AutoSize = False
        Me.lblCnt.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblCnt.Image = CType(resources.GetObject("lblCnt.Image"), System.Drawing.Image)
        Me.lblCnt.Name = "lblCnt"
        Me.lblCnt.Size = New System.Drawing.Size(80, 17)
        Me.lblCnt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCnt.ToolTipText = "WEBタブ上の画像表示件数"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.ProgressBar1.Maximum = 0
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.ToolTipText = "検索実行中に進捗を表示します"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbKeyWord, Me.Button1, Me.Button5, Me.ToolStripSeparator2, Me.Button2, Me.ToolStripSeparator3, Me.Button3, Me.ToolStripSeparator6, Me.cmbFileSize, Me.ToolStripSeparator4, Me.cmbFileType, Me.ToolStripSeparator5, Me.cmbFileKind})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(744, 25)
        Me.ToolStrip1.TabIndex = 24
        Me.ToolStrip1.TabStop = True
        '
        'cmbKeyWord
        '
        Me.cmbKeyWord.AutoSize = False
        Me.cmbKeyWord.MaxLength = 1000
        Me.cmbKeyWord.Name = "cmbKeyWord"
        Me.cmbKeyWord.Size = New System.Drawing.Size(220, 20)
        Me.cmbKeyWord.ToolTipText = "画像検索したいキーワードを入力します"
        '
        'Button1
        '
        Me.Button1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(23, 22)
        Me.Button1.Text = "検索"
        Me.Button1.ToolTipText = "検索を実行します"
        '
        'Button5
        '
        Me.Button5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(23, 22)
        Me.Button5.Text = "中止"
        Me.Button5.ToolTipText = "検索を中止します"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'Button2
        '
        Me.Button2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(30, 22)
        Me.Button2.Text = "戻る"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'Button3
        '
        Me.Button3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(31, 22)
        Me.Button3.Text = "次へ"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'cmbFileSize
        '
        Me.cmbFileSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileSize.Items.AddRange(New Object() {"サイズ ： すべて", "サイズ ： 小", "サイズ ： 中", "サイズ ： 大"})
        Me.cmbFileSize.Name = "cmbFileSize"
        Me.cmbFileSize.Size = New System.Drawing.Size(110, 25)
        Me.cmbFileSize.ToolTipText = "検索する画像のサイズを指定します"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'cmbFileType
        '
        Me.cmbFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileType.Items.AddRange(New Object() {"タイプ ： すべて", "タイプ ： JPG", "タイプ ： GIF", "タイプ ： PNG"})
        Me.cmbFileType.Name = "cmbFileType"
        Me.cmbFileType.Size = New System.Drawing.Size(110, 25)
        Me.cmbFileType.ToolTipText = "検索する画像のタイプを指定します"
        Me.cmbFileType.Visible = False
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'cmbFileKind
        '
        Me.cmbFileKind.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFileKind.Items.AddRange(New Object() {"種類 ： すべて", "種類 ： 白黒", "種類 ： ｸﾞﾚｰｽｹｰﾙ", "種類 ： ﾌﾙｶﾗｰ"})
        Me.cmbFileKind.Name = "cmbFileKind"
        Me.cmbFileKind.Size = New System.Drawing.Size(130, 25)
        Me.cmbFileKind.ToolTipText = "検索する画像の種類を指定します"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(542, 495)
        Me.TabControl1.TabIndex = 27
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Ent_PicPanel1)
        Me.TabPage3.Controls.Add(Me.TrackBar1)
        Me.TabPage3.Controls.Add(Me.lblDir)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(534, 470)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "PC"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Ent_PicPanel1
        '
        Me.Ent_PicPanel1.AutoScroll = True
        Me.Ent_PicPanel1.AutoScrollMinSize = New System.Drawing.Size(0, 1)
        Me.Ent_PicPanel1.BackColor = System.Drawing.Color.LightGray
        Me.Ent_PicPanel1.BGColor = System.Drawing.Color.LightGray
        Me.Ent_PicPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Ent_PicPanel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ent_PicPanel1.ImgSize = 160
        Me.Ent_PicPanel1.Location = New System.Drawing.Point(3, 32)
        Me.Ent_PicPanel1.Name = "Ent_PicPanel1"
        Me.Ent_PicPanel1.Size = New System.Drawing.Size(528, 435)
        Me.Ent_PicPanel1.TabIndex = 17
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TrackBar1.LargeChange = 2
        Me.TrackBar1.Location = New System.Drawing.Point(430, 4)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(100, 24)
        Me.TrackBar1.TabIndex = 15
        Me.TrackBar1.TabStop = False
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'lblDir
        '
        Me.lblDir.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lblDir.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDir.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDir.Location = New System.Drawing.Point(3, 3)
        Me.lblDir.Name = "lblDir"
        Me.lblDir.Size = New System.Drawing.Size(528, 29)
        Me.lblDir.TabIndex = 14
        Me.lblDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Ent_PicPanel2)
        Me.TabPage4.Controls.Add(Me.pnlFind)
        Me.TabPage4.Location = New System.Drawing.Point(4, 21)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(534, 470)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "WEB"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Ent_PicPanel2
        '
        Me.Ent_PicPanel2.AutoScroll = True
        Me.Ent_PicPanel2.AutoScrollMinSize = New System.Drawing.Size(0, 1)
        Me.Ent_PicPanel2.BackColor = System.Drawing.Color.LightGray
        Me.Ent_PicPanel2.BGColor = System.Drawing.Color.LightGray
        Me.Ent_PicPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Ent_PicPanel2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ent_PicPanel2.ImgSize = 160
        Me.Ent_PicPanel2.Location = New System.Drawing.Point(3, 33)
        Me.Ent_PicPanel2.Name = "Ent_PicPanel2"
        Me.Ent_PicPanel2.Size = New System.Drawing.Size(528, 434)
        Me.Ent_PicPanel2.TabIndex = 2
        '
        'pnlFind
        '
        Me.pnlFind.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlFind.Controls.Add(Me.ProgressBar1sssss)
        Me.pnlFind.Controls.Add(Me.TrackBar2)
        Me.pnlFind.Controls.Add(Me.txtPage)
        Me.pnlFind.Controls.Add(Me.chkPage)
        Me.pnlFind.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFind.Location = New System.Drawing.Point(3, 3)
        Me.pnlFind.Name = "pnlFind"
        Me.pnlFind.Size = New System.Drawing.Size(528, 30)
        Me.pnlFind.TabIndex = 1
        '
        'ProgressBar1sssss
        '
        Me.ProgressBar1sssss.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1sssss.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ProgressBar1sssss.ForeColor = System.Drawing.Color.Blue
        Me.ProgressBar1sssss.Location = New System.Drawing.Point(95, 3)
        Me.ProgressBar1sssss.MarqueeAnimationSpeed = 0
        Me.ProgressBar1sssss.Maximum = 0
        Me.ProgressBar1sssss.Name = "ProgressBar1sssss"
        Me.ProgressBar1sssss.Size = New System.Drawing.Size(100, 16)
        Me.ProgressBar1sssss.Step = 1
        Me.ProgressBar1sssss.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1sssss.TabIndex = 23
        Me.ProgressBar1sssss.Visible = False
        '
        'TrackBar2
        '
        Me.TrackBar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar2.AutoSize = False
        Me.TrackBar2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TrackBar2.LargeChange = 2
        Me.TrackBar2.Location = New System.Drawing.Point(425, 4)
        Me.TrackBar2.Name = "TrackBar2"
        Me.TrackBar2.Size = New System.Drawing.Size(100, 24)
        Me.TrackBar2.TabIndex = 22
        Me.TrackBar2.TabStop = False
        Me.TrackBar2.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'txtPage
        '
        Me.txtPage.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPage.Location = New System.Drawing.Point(87, 3)
        Me.txtPage.MaxLength = 3
        Me.txtPage.Name = "txtPage"
        Me.txtPage.Size = New System.Drawing.Size(41, 20)
        Me.txtPage.TabIndex = 25
        Me.txtPage.TabStop = False
        Me.txtPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPage.Visible = False
        '
        'chkPage
        '
        Me.chkPage.AutoSize = True
        Me.chkPage.Location = New System.Drawing.Point(3, 8)
        Me.chkPage.Name = "chkPage"
        Me.chkPage.Size = New System.Drawing.Size(78, 16)
        Me.chkPage.TabIndex = 24
        Me.chkPage.TabStop = False
        Me.chkPage.Text = "ページ指定"
        Me.chkPage.UseVisualStyleBackColor = True
        Me.chkPage.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Ent_ExpTree1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(744, 495)
        Me.SplitContainer1.SplitterDistance = 198
        Me.SplitContainer1.TabIndex = 29
        '
        'Ent_ExpTree1
        '
        Me.Ent_ExpTree1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Ent_ExpTree1.Location = New System.Drawing.Point(0, 0)
        Me.Ent_ExpTree1.Name = "Ent_ExpTree1"
        Me.Ent_ExpTree1.Size = New System.Drawing.Size(198, 495)
        Me.Ent_ExpTree1.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(744, 566)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Life シリーズ エムラ"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.pnlFind.ResumeLayout(False)
        Me.pnlFind.PerformLayout()
        CType(Me.TrackBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ウィンドウWToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTopMost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 設定TToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Ent_PicPanel1 As Ent_PicPanel.Ent_PicPanel
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents lblDir As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Ent_PicPanel2 As Ent_PicPanel.Ent_PicPanel
    Friend WithEvents pnlFind As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1sssss As System.Windows.Forms.ProgressBar
    Friend WithEvents TrackBar2 As System.Windows.Forms.TrackBar
    Friend WithEvents txtPage As System.Windows.Forms.TextBox
    Friend WithEvents chkPage As System.Windows.Forms.CheckBox
    Friend WithEvents lblURL As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblPage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblCnt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmbKeyWord As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Button1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbFileType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmbFileKind As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmbFileSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Ent_ExpTree1 As Ent_explorer.Ent_ExpTree

End Class
