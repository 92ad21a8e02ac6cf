''' <summary>
''' Help &gt; SW: says that the check is done.
''' </summary>
Public Class FM_SwOk
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "SW"
        ClientSize = New Size(320, 90)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Controls.Add(New Label With {.Text = "SW チェックは完了しています。", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class
