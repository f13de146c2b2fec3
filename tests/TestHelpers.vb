<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real forms under Xvfb: pumps their messages, answers their modal dialogs and
''' raises the protected mouse, key and scroll handlers that a user's input would reach.
''' </summary>
Public Module TestHelpers

    Public ReadOnly IniPath As String = Path.Combine(Application.StartupPath, "set.ini")

    ''' <summary>Pumps messages until the condition holds or the time is up.</summary>
    Public Function Pump(ByVal fits As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If fits() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Now < dtEnd
        Return False
    End Function

    Public Sub WriteIni(ByVal ParamArray sLines() As String)
        File.WriteAllText(IniPath, "[SYSTEM]" & vbLf & String.Join(vbLf, sLines) & vbLf)
    End Sub

    ''' <summary>Opens the main window as the program's Main does.</summary>
    Public Function OpenForm1() As Form1
        Dim oForm As New Form1
        oForm.Show()
        Pump(Function() oForm.Ent_ExpTree1.Controls(0).Created)
        Return oForm
    End Function

    Public Function CallProtected(ByVal oTarget As Object, ByVal sName As String, ByVal ParamArray oArgs() As Object) As Object
        Return oTarget.GetType().GetMethod(sName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(oTarget, oArgs)
    End Function

    Public Function ThumbCount(ByVal oPanel As Ent_PicPanel.Ent_PicPanel) As Integer
        Return CType(GetType(Ent_PicPanel.Ent_PicPanel).GetField("parImageLst", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(oPanel), ArrayList).Count
    End Function

    ''' <summary>A click on the thumbnail cell at column iCol of the first row.</summary>
    Public Sub ClickThumb(ByVal oPanel As Ent_PicPanel.Ent_PicPanel, ByVal iCol As Integer, ByVal iClicks As Integer)
        Dim iCell As Integer = oPanel.ClientSize.Width \ (oPanel.ClientSize.Width \ (oPanel.ImgSize + 8))
        CallProtected(oPanel, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, iClicks, iCol * iCell + iCell \ 2, iCell \ 2, 0))
    End Sub

    ''' <summary>
    ''' Answers the next modal window that fits, from a timer that runs inside its modal loop.
    ''' </summary>
    Public Sub OnNextDialog(ByVal fits As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick, Sub()
                                    For Each oForm As Form In Application.OpenForms
                                        If oForm.Visible AndAlso fits(oForm) Then
                                            oTimer.Stop()
                                            answer(oForm)
                                            Exit For
                                        End If
                                    Next
                                End Sub
        oTimer.Start()
    End Sub

    ''' <summary>
    ''' Gives the next message box the answer; the holder gets its text, "" until it shows.
    ''' </summary>
    Public Function AnswerMessageBox(ByVal eAnswer As DialogResult) As Runtime.CompilerServices.StrongBox(Of String)
        Dim oSaid As New Runtime.CompilerServices.StrongBox(Of String)("")
        OnNextDialog(Function(f) f.GetType().Name = "MessageBoxForm",
                     Sub(m)
                         oSaid.Value = m.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(m)
                         m.DialogResult = eAnswer
                     End Sub)
        Return oSaid
    End Function

    Public Sub SaveImage(ByVal sPath As String, ByVal iSize As Integer, ByVal oColor As Color)
        Using oBmp As New Bitmap(iSize, iSize)
            Using g As Graphics = Graphics.FromImage(oBmp)
                g.Clear(oColor)
            End Using
            oBmp.Save(sPath, Imaging.ImageFormat.Png)
        End Using
    End Sub

End Module
