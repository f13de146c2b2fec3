''' <summary>set.ini through Comm and the kernel32 stand-in, Form1's load and close, and the dialogs.</summary>
Public Class SettingsTests
    Implements IDisposable

    Public Sub New()
        ' xUnit runs this before each test, so every test starts and ends with no set.ini.
        File.Delete(IniPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(IniPath)
    End Sub

    <Fact>
    Public Sub Comm_GivesDefaultThenStoresAndReadsBack()
        ' Comm takes the file's path from this global, so the global is set before any call.
        gsINIFilePath = Application.StartupPath & "\set.ini"
        Assert.Equal(DEF_KEY_DATA, clComm.GetIniData("SYSTEM", "SERVER"))
        Assert.True(clComm.SetIniString("SYSTEM", "SERVER", "猫.example"))
        ' Section and key names match regardless of case, and non-ASCII text round-trips.
        Assert.Equal("猫.example", clComm.GetIniData("system", "server"))
        ' A missing key and a missing section both give DEF_KEY_DATA, just like a missing file.
        Assert.Equal(DEF_KEY_DATA, clComm.GetIniData("SYSTEM", "PORT"))
        Assert.Equal(DEF_KEY_DATA, clComm.GetIniData("OTHER", "SERVER"))
    End Sub

    <Fact>
    Public Sub Comm_WriteChangesOnlyItsOwnLine()
        gsINIFilePath = Application.StartupPath & "\set.ini"
        ' The file has a comment, spaces around "=", a blank line ending SYSTEM and the same key
        ' in another section.
        File.WriteAllText(IniPath, "; note" & vbCrLf & "[SYSTEM]" & vbCrLf & "MODE = 3" & vbCrLf & vbCrLf & "[OTHER]" & vbCrLf & "MODE=4" & vbCrLf)
        clComm.SetIniString("SYSTEM", "mode", "7")
        clComm.SetIniString("SYSTEM", "TREE", "0")
        clComm.SetIniString("NEW", "KEY", "1")
        ' The existing key is rewritten in place with the caller's spelling and no spaces. The new
        ' key TREE goes after SYSTEM's blank line, just before [OTHER]. The new section is added
        ' at the end, and the comment and [OTHER] are kept.
        Assert.Equal("; note" & vbCrLf & "[SYSTEM]" & vbCrLf & "mode=7" & vbCrLf & vbCrLf & "TREE=0" & vbCrLf & "[OTHER]" & vbCrLf & "MODE=4" & vbCrLf & "[NEW]" & vbCrLf & "KEY=1" & vbCrLf, File.ReadAllText(IniPath))
        Assert.Equal("4", clComm.GetIniData("OTHER", "MODE"))
    End Sub

    <Fact>
    Public Sub Load_AppliesTheRulesOfEachSetting()
        Using oForm As Form1 = OpenForm1()
            ' With no file, the defaults are a tree width of 152, MODE 5 and TIMEOUT 60.
            Assert.Equal(152, oForm.Ent_ExpTree1.Width)
            Assert.Equal(5, gstOptionInf.iDspKensu)
            Assert.Equal(60, gstOptionInf.iTimeOut)
            oForm.Close()
        End Using
        WriteIni("MODE=12", "TIMEOUT=1500", "PORT=0", "TREEWD=230", "PROXY=1", "SERVER=127.0.0.1")
        Using oForm As Form1 = OpenForm1()
            Assert.Equal(12, gstOptionInf.iDspKensu)
            ' TIMEOUT=1500 is capped to 999, and PORT=0 is read as an empty port.
            Assert.Equal(999, gstOptionInf.iTimeOut)
            Assert.Equal("", gstOptionInf.sPort)
            Assert.True(gstOptionInf.bProxyFlg)
            Assert.Equal("127.0.0.1", gstOptionInf.sIp)
            Assert.Equal(230, oForm.Ent_ExpTree1.Width)
            oForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Close_SavesTheTreeWidthUnlessTreeIsOff()
        ' The file uses LF line endings. After closing, only TREEWD changes, from 230 to 260; the
        ' comment, order and LF endings survive.
        WriteIni("; keep", "MODE=12", "TREEWD=230")
        Using oForm As Form1 = OpenForm1()
            oForm.SplitContainer1.SplitterDistance = 260
            oForm.Close()
        End Using
        Assert.Equal("[SYSTEM]" & vbLf & "; keep" & vbLf & "MODE=12" & vbLf & "TREEWD=260" & vbLf, File.ReadAllText(IniPath))

        ' With TREE=0, closing leaves the saved width at 230 although the splitter moved.
        WriteIni("TREE=0", "TREEWD=230")
        Using oForm As Form1 = OpenForm1()
            oForm.SplitContainer1.SplitterDistance = 260
            oForm.Close()
        End Using
        Assert.Contains("TREEWD=230", File.ReadAllText(IniPath))
    End Sub

    <Fact>
    Public Sub Options_OkSavesAndAppliesTheSettings()
        Using oForm As Form1 = OpenForm1()
            ' Button3 is enabled first so that the OK click visibly disables it.
            oForm.Button3.Enabled = True
            ' The answer must be armed before the menu click, because ShowDialog blocks until the
            ' timer answers inside the modal loop.
            OnNextDialog(Function(f) TypeOf f Is frmProk,
                         Sub(f)
                             Dim dlg As frmProk = f
                             dlg.numMode.Value = 7
                             dlg.chkProxy.Checked = True
                             dlg.txtServer.Text = "127.0.0.1"
                             dlg.txtPort.Text = "8080"
                             dlg.numTimeOut.Value = 30
                             dlg.btnOK.PerformClick()
                         End Sub)
            oForm.mnuOption.PerformClick()
            Assert.Equal({7, 30}, {gstOptionInf.iDspKensu, gstOptionInf.iTimeOut})
            Assert.True(gstOptionInf.bProxyFlg)
            Assert.Equal("8080", gstOptionInf.sPort)
            Assert.False(oForm.Button3.Enabled)
            Assert.True(oForm.Button1.Enabled)
            oForm.Close()
        End Using
        Dim sIni As String = File.ReadAllText(IniPath)
        ' TREE=1 is written although its check box was not touched, because the default is on.
        ' Every key is written, not only the changed ones.
        For Each sLine As String In {"MODE=7", "PROXY=1", "SERVER=127.0.0.1", "PORT=8080", "TIMEOUT=30", "TREE=1"}
            Assert.Contains(sLine & vbLf, sIni)
        Next

        Using oForm As Form1 = OpenForm1()
            Dim sShown As String = ""
            OnNextDialog(Function(f) TypeOf f Is frmProk,
                         Sub(f)
                             Dim dlg As frmProk = f
                             sShown = String.Join(",", dlg.numMode.Value, dlg.chkProxy.Checked, dlg.txtServer.Text, dlg.txtPort.Text, dlg.numTimeOut.Value, dlg.chkTree.Checked)
                             dlg.btnCancel.PerformClick()
                         End Sub)
            oForm.mnuOption.PerformClick()
            ' The new Form1 loads gstOptionInf from the saved file, so the dialog shows the values
            ' saved above.
            Assert.Equal("7,True,127.0.0.1,8080,30,True", sShown)
            oForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Options_CancelAndABadPortChangeNothing()
        WriteIni("PORT=3128")
        Using oForm As Form1 = OpenForm1()
            Dim sIni As String = File.ReadAllText(IniPath)
            Dim oSaid As Runtime.CompilerServices.StrongBox(Of String) = Nothing
            Dim bStayed As Boolean
            oForm.Button3.Enabled = True
            OnNextDialog(Function(f) TypeOf f Is frmProk,
                         Sub(f)
                             Dim dlg As frmProk = f
                             ' 10000 is above 9999, so OK must show the error and keep the dialog
                             ' open. The Cancel that follows discards the proxy change too.
                             dlg.txtPort.Text = "10000"
                             dlg.chkProxy.Checked = True
                             ' It is armed inside the dialog's handler so that it catches the box
                             ' raised by btnOK rather than the options dialog itself.
                             oSaid = AnswerMessageBox(DialogResult.OK)
                             dlg.btnOK.PerformClick()
                             bStayed = dlg.Visible
                             dlg.btnCancel.PerformClick()
                         End Sub)
            oForm.mnuOption.PerformClick()
            Assert.Equal("ポートの入力が不正です", oSaid.Value)
            Assert.True(bStayed)
            Assert.Equal("3128", gstOptionInf.sPort)
            Assert.False(gstOptionInf.bProxyFlg)
            Assert.True(oForm.Button3.Enabled)
            ' The file is unchanged byte for byte, and the port stays at 3128 as read from it.
            Assert.Equal(sIni, File.ReadAllText(IniPath))
            oForm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub HelpVersion_ShowsTheNameAndVersion()
        Using oForm As Form1 = OpenForm1()
            Dim sShown As String = ""
            OnNextDialog(Function(f) TypeOf f Is frmVersion,
                         Sub(f)
                             Dim dlg As frmVersion = f
                             sShown = dlg.lblName.Text & "|" & dlg.lblVersion.Text
                             dlg.btnOK.PerformClick()
                         End Sub)
            oForm.mnuVer.PerformClick()
            ' The version comes from the assembly holding Form1, which is the executing assembly
            ' that frmVersion reads.
            Assert.Equal(oForm.Text & "|Version " & GetType(Form1).Assembly.GetName().Version.ToString, sShown)
            oForm.Close()
        End Using
    End Sub

End Class
