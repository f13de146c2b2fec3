''' <summary>
''' Options: edits the settings that Form1_Load reads, saves them to set.ini and puts them into
''' gstOptionInf for the next search.
''' </summary>
Public Class frmProk

    Private Sub frmProk_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' NumericUpDown.Value throws when given a number outside Minimum..Maximum, so each stored
        ' value from set.ini is clamped into the control's range first.
        numMode.Value = Math.Max(numMode.Minimum, Math.Min(numMode.Maximum, gstOptionInf.iDspKensu))
        chkProxy.Checked = gstOptionInf.bProxyFlg
        txtServer.Text = gstOptionInf.sIp
        txtPort.Text = gstOptionInf.sPort
        numTimeOut.Value = Math.Max(numTimeOut.Minimum, Math.Min(numTimeOut.Maximum, gstOptionInf.iTimeOut))
        chkTree.Checked = gstOptionInf.bTreeFlg
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim iPort As Integer

        'ポート入力チェック
        If txtPort.Text.Trim <> "" Then
            ' A blank port is allowed and is saved as empty. Any other entry must parse to
            ' 1..9999, or the dialog stays open and nothing is saved.
            If Not Integer.TryParse(txtPort.Text.Trim, iPort) OrElse iPort < 1 OrElse iPort > 9999 Then
                MessageBox.Show("ポートの入力が不正です", gCon_MsgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtPort.Focus()
                Exit Sub
            End If
            ' This writes back the parsed number, so " 080" is saved as "80".
            txtPort.Text = iPort.ToString
        End If

        gstOptionInf.iDspKensu = CInt(numMode.Value)
        gstOptionInf.bProxyFlg = chkProxy.Checked
        gstOptionInf.sIp = txtServer.Text.Trim
        gstOptionInf.sPort = txtPort.Text.Trim
        gstOptionInf.iTimeOut = CInt(numTimeOut.Value)
        gstOptionInf.bTreeFlg = chkTree.Checked

        ' Each call writes one key under SYSTEM. The flags are stored as "1" or "0".
        clComm.SetIniString("SYSTEM", "MODE", gstOptionInf.iDspKensu)
        clComm.SetIniString("SYSTEM", "PROXY", IIf(gstOptionInf.bProxyFlg, "1", "0"))
        clComm.SetIniString("SYSTEM", "SERVER", gstOptionInf.sIp)
        clComm.SetIniString("SYSTEM", "PORT", gstOptionInf.sPort)
        clComm.SetIniString("SYSTEM", "TIMEOUT", gstOptionInf.iTimeOut)
        clComm.SetIniString("SYSTEM", "TREE", IIf(gstOptionInf.bTreeFlg, "1", "0"))

        ' Only OK sets gbReLoadFlg. Cancel closes without touching it, gstOptionInf or set.ini.
        gbReLoadFlg = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
