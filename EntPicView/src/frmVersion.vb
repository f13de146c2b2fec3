''' <summary>
''' Shows the program's name (Form1's title) and the assembly's version.
''' </summary>
Public Class frmVersion

    Private Sub frmVersion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If several Form1 windows are open, the last one listed wins. With none, the label keeps
        ' its designer text.
        For Each oForm As Form In Application.OpenForms
            If TypeOf oForm Is Form1 Then
                lblName.Text = oForm.Text
            End If
        Next
        lblVersion.Text = "Version " & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
