' Panel with double buffering switched on in its constructor, reducing repaint flicker.
Namespace UserControls
Public Class PanelDoubleBuffered
    Inherits Panel
    Public Sub New()
        Me.DoubleBuffered = True
    End Sub
End Class
End Namespace
