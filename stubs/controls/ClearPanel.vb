Namespace TRPanel
    ''' <summary>
    ''' Stand-in for the outside control TRPanel.ClearPanel, which cannot be had here: a panel that
    ''' lays a layer of its BackColor over what lies behind it, Opacity percent opaque.
    ''' </summary>
    Public Class ClearPanel
        Inherits Panel

        Public Property Opacity As Integer = 100

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Using brush As New SolidBrush(Color.FromArgb(Opacity * 255 \ 100, BackColor))
                e.Graphics.FillRectangle(brush, ClientRectangle)
            End Using
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
