Partial Class Ent_PicPanel
    Inherits System.Windows.Forms.UserControl

    Private oComp As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            If Not oComp Is Nothing Then
                oComp.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'Ent_PicPanel
        '
        Me.SuspendLayout()
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "Ent_PicPanel"
        Me.ResumeLayout(False)

    End Sub

End Class
