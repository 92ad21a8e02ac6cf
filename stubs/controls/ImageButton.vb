Namespace VbPowerPack
    ''' <summary>
    ''' Stand-in for the outside control VbPowerPack.ImageButton, which cannot be had here: a
    ''' clickable control that shows its Image and its Text.
    ''' </summary>
    Public Class ImageButton
        Inherits Label
    End Class
End Namespace
