Imports System.Drawing

''' <summary>
''' Tab control whose tab headers are drawn in the Header* colours and font (owner drawn). In the
''' old UI the standard Windows look is used instead.
''' </summary>
Public Class SYRITRATabControl
    Inherits TabControl

    ''' <summary>
    ''' Set only by SetOldUI; once True, OnDrawItem paints nothing of its own.
    ''' </summary>
    Dim bOldUI As Boolean = False

    Public Property HeaderAlignment As ContentAlignment = ContentAlignment.MiddleCenter
    Public Property HeaderBackColor As Color = Color.FromArgb(75, 75, 75)
    Public Property HeaderBorderColor As Color = Color.DarkGray
    Public Property HeaderFont As Font
    Public Property HeaderForeColor As Color = Color.White
    Public Property HeaderHeight As Integer
    Public Property HeaderPadding As Padding
    Public Property HeaderSelectedBackColor As Color = Color.Gray
    Public Property HeaderSelectedForeColor As Color = Color.White
    Public Property HeaderWidth As Integer

    Public Sub New()
        ' Owner drawing makes the base control raise OnDrawItem for each header, so the Header*
        ' colours and font take effect.
        Me.DrawMode = TabDrawMode.OwnerDrawFixed
    End Sub

    Public Sub SetOldUI()
        ' In Normal mode Windows paints the headers itself; no shown code switches back to owner
        ' drawing.
        Me.DrawMode = TabDrawMode.Normal
        bOldUI = True
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        MyBase.OnDrawItem(e)
        ' Out-of-range indexes exit early, so TabPages(e.Index) below cannot throw.
        If bOldUI OrElse e.Index < 0 OrElse e.Index >= TabPages.Count Then
            Exit Sub
        End If

        Dim selected As Boolean = (e.Index = SelectedIndex)
        Dim rect As Rectangle = GetTabRect(e.Index)
        Using oBrush As New SolidBrush(If(selected, HeaderSelectedBackColor, HeaderBackColor))
            e.Graphics.FillRectangle(oBrush, rect)
        End Using
        Using oPen As New Pen(HeaderBorderColor)
            ' Width and height are reduced by 1 because DrawRectangle's outline covers one extra
            ' pixel, which keeps the right and bottom edges inside rect.
            e.Graphics.DrawRectangle(oPen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
        End Using

        Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
        ' Only the horizontal part of HeaderAlignment counts, since text is always vertically
        ' centred; TopRight, for example, gives Right with VerticalCenter.
        Select Case HeaderAlignment
            Case ContentAlignment.MiddleLeft, ContentAlignment.TopLeft, ContentAlignment.BottomLeft
                flags = flags Or TextFormatFlags.Left
            Case ContentAlignment.MiddleRight, ContentAlignment.TopRight, ContentAlignment.BottomRight
                flags = flags Or TextFormatFlags.Right
            Case Else
                flags = flags Or TextFormatFlags.HorizontalCenter
        End Select
        ' HeaderFont falls back to the control's Font when it is Nothing.
        TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, If(HeaderFont, Font), rect,
                              If(selected, HeaderSelectedForeColor, HeaderForeColor), flags)
    End Sub

End Class
