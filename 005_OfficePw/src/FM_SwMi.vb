''' <summary>
''' Help &gt; SW: says that the check is not yet done.
''' </summary>
Public Class FM_SwMi
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "SW"
        ClientSize = New Size(320, 90)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.Add(New Label With {.Text = "SW チェックはまだ完了していません。", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class
