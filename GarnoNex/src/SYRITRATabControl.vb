Namespace Global.SYRITRAControls

    ''' <summary>
    ''' Tab control whose headers are drawn in the Header* colours, font and alignment.
    ''' </summary>
    Public Class SYRITRATabControl
        Inherits TabControl

        ''' <summary>
        ''' Only MiddleLeft gives left-aligned text; every other value centres the text
        ''' horizontally.
        ''' </summary>
        Public Property HeaderAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property HeaderBackColor As Color = Color.Black
        ''' <summary>
        ''' When this is Nothing, OnDrawItem falls back to the control's Font.
        ''' </summary>
        Public Property HeaderFont As Font
        Public Property HeaderForeColor As Color = Color.White
        Public Property HeaderHeight As Integer
        Public Property HeaderSelectedBackColor As Color = Color.Gray
        Public Property HeaderSelectedForeColor As Color = Color.White
        Public Property HeaderWidth As Integer

        Public Sub New()
            ' OwnerDrawFixed makes the base control call OnDrawItem for each tab header.
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            MyBase.OnDrawItem(e)
            ' The index is checked so a draw request outside TabPages never reaches
            ' TabPages(e.Index).
            If e.Index < 0 OrElse e.Index >= TabPages.Count Then Return
            ' The selected tab uses the HeaderSelected colours; every other tab uses
            ' HeaderBackColor and HeaderForeColor.
            Dim selected As Boolean = e.Index = SelectedIndex
            Dim rect As Rectangle = GetTabRect(e.Index)
            Using back As New SolidBrush(If(selected, HeaderSelectedBackColor, HeaderBackColor))
                e.Graphics.FillRectangle(back, rect)
            End Using
            ' The text is always centred vertically within the tab rectangle from GetTabRect.
            TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, If(HeaderFont, Font), rect, If(selected, HeaderSelectedForeColor, HeaderForeColor),
                                  If(HeaderAlignment = ContentAlignment.MiddleLeft, TextFormatFlags.Left, TextFormatFlags.HorizontalCenter) Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class
End Namespace
