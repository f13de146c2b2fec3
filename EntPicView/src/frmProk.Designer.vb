<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProk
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMode = New System.Windows.Forms.Label
        Me.numMode = New System.Windows.Forms.NumericUpDown
        Me.chkProxy = New System.Windows.Forms.CheckBox
        Me.lblServer = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.lblTimeOut = New System.Windows.Forms.Label
        Me.numTimeOut = New System.Windows.Forms.NumericUpDown
        Me.chkTree = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.numMode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMode
        '
        Me.lblMode.AutoSize = True
        Me.lblMode.Location = New System.Drawing.Point(12, 15)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Text = "1ページの取得回数 (1～50)"
        '
        'numMode
        '
        Me.numMode.Location = New System.Drawing.Point(200, 12)
        Me.numMode.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numMode.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMode.Name = "numMode"
        Me.numMode.Size = New System.Drawing.Size(60, 19)
        Me.numMode.TabIndex = 0
        Me.numMode.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkProxy
        '
        Me.chkProxy.AutoSize = True
        Me.chkProxy.Location = New System.Drawing.Point(14, 44)
        Me.chkProxy.Name = "chkProxy"
        Me.chkProxy.TabIndex = 1
        Me.chkProxy.Text = "プロキシを使用する"
        Me.chkProxy.UseVisualStyleBackColor = True
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(12, 75)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Text = "プロキシサーバ"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(100, 72)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(160, 19)
        Me.txtServer.TabIndex = 2
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(12, 105)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Text = "ポート (1～9999)"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(200, 102)
        Me.txtPort.MaxLength = 4
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(60, 19)
        Me.txtPort.TabIndex = 3
        Me.txtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTimeOut
        '
        Me.lblTimeOut.AutoSize = True
        Me.lblTimeOut.Location = New System.Drawing.Point(12, 135)
        Me.lblTimeOut.Name = "lblTimeOut"
        Me.lblTimeOut.Text = "タイムアウト 秒 (0～999)"
        '
        'numTimeOut
        '
        Me.numTimeOut.Location = New System.Drawing.Point(200, 132)
        Me.numTimeOut.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numTimeOut.Name = "numTimeOut"
        Me.numTimeOut.Size = New System.Drawing.Size(60, 19)
        Me.numTimeOut.TabIndex = 4
        '
        'chkTree
        '
        Me.chkTree.AutoSize = True
        Me.chkTree.Location = New System.Drawing.Point(14, 162)
        Me.chkTree.Name = "chkTree"
        Me.chkTree.TabIndex = 5
        Me.chkTree.Text = "終了時にツリーの幅を保存する"
        Me.chkTree.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(104, 195)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(185, 195)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmProk
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(274, 230)
        Me.Controls.Add(Me.lblMode)
        Me.Controls.Add(Me.numMode)
        Me.Controls.Add(Me.chkProxy)
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.lblTimeOut)
        Me.Controls.Add(Me.numTimeOut)
        Me.Controls.Add(Me.chkTree)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProk"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オプション"
        CType(Me.numMode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents numMode As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeOut As System.Windows.Forms.Label
    Friend WithEvents numTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkTree As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
