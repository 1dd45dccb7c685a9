' Supplies a custom ToolStrip renderer that paints menus and tool strips as a flat gray bar with
' white text. Hovered or open items switch to black text on light gradients with rounded outlines.
' Text colour, check images and arrow colours are chosen from each item's Enabled, Selected,
' IsOnDropDown and open-drop-down state. Each override calls the base renderer and then paints
' over or adjusts its result, and swallows any exception so one failed paint does not stop the
' strip from drawing. Two small classes sit beside the renderer: event data naming a media file
' path and a chunk, and a holder for an attendee's name, host, address and version.
Imports System.Drawing.Drawing2D

Public Class MyRenderer
    Inherits System.Windows.Forms.ToolStripRenderer

    ''' <summary>
    ''' The palette is made of public instance fields, so each renderer can be recoloured after
    ''' creation. The menu-item background drawing reads clrSelectedBG_White, clrSelectedBG_Blue and
    ''' clrSelectedBG_Border.
    ''' </summary>
    Public clrHorBG_GrayBlue As Color = Color.FromArgb(255, 233, 236, 250)
    Public clrHorBG_White As Color = Color.FromArgb(255, 244, 247, 252)

    Public clrSubmenuBG As Color = Color.FromArgb(255, 240, 240, 240)

    Public clrImageMarginBlue As Color = Color.FromArgb(255, 212, 216, 230)
    Public clrImageMarginWhite As Color = Color.FromArgb(255, 244, 247, 252)

    Public clrImageMarginLine As Color = Color.FromArgb(255, 160, 160, 180)

    Public clrSelectedBG_Blue As Color = Color.FromArgb(255, 186, 228, 246)
    Public clrSelectedBG_Header_Blue As Color = Color.FromArgb(255, 146, 202, 230)
    Public clrSelectedBG_White As Color = Color.FromArgb(255, 241, 248, 251)
    Public clrSelectedBG_Border As Color = Color.FromArgb(255, 150, 217, 249)

    Public clrSelectedBG_Drop_Blue As Color = Color.FromArgb(255, 139, 195, 225)
    Public clrSelectedBG_Drop_Border As Color = Color.FromArgb(255, 48, 127, 177)

    Public clrMenuBorder As Color = Color.FromArgb(255, 160, 160, 160)
    Public clrCheckBG As Color = Color.FromArgb(255, 206, 237, 250)

    Public clrVerBG_GrayBlue As Color = Color.FromArgb(255, 196, 203, 219)
    Public clrVerBG_White As Color = Color.FromArgb(255, 250, 250, 253)
    Public clrVerBG_Shadow As Color = Color.FromArgb(255, 181, 190, 206)

    Public clrToolstripBtnGrad_Blue As Color = Color.FromArgb(255, 129, 192, 224)
    Public clrToolstripBtnGrad_White As Color = Color.FromArgb(255, 237, 248, 253)

    Public clrToolstripBtn_Border As Color = Color.FromArgb(255, 41, 153, 255)

    Public clrToolstripBtnGrad_Blue_Pressed As Color = Color.FromArgb(255, 124, 177, 204)
    Public clrToolstripBtnGrad_White_Pressed As Color = Color.FromArgb(255, 228, 245, 252)

    ''' <summary>
    ''' Fills the whole strip background in OnRenderToolStripBackground. The disabled top-level item
    ''' gradient uses the same RGB, written out as a literal.
    ''' </summary>
    Public backColor As Color = Color.FromArgb(93, 93, 93)


    ''' <summary>
    ''' Outlines a rounded rectangle from four quarter arcs joined by straight edges, working
    ''' clockwise from the top-left corner. For x=2, y=1, w=100, h=20, d=4 the top edge runs from x
    ''' 4 to 100 and the right arc box starts at X 98. CInt rounds half to even, so an odd diameter
    ''' of 5 gives a 2-pixel offset.
    ''' </summary>
    Public Sub DrawRoundedRectangle(ByVal objGraphics As Graphics, ByVal m_intxAxis As Integer, ByVal m_intyAxis As Integer,
                                ByVal m_intWidth As Integer, ByVal m_intHeight As Integer, ByVal m_diameter As Integer, ByVal color As Color)
        Try

            Using p As Pen = New Drawing.Pen(color)
                Dim r As RectangleF = New RectangleF(m_intxAxis, m_intyAxis, m_intWidth, m_intHeight)
                Dim d As RectangleF = New RectangleF(r.Location, New SizeF(m_diameter, m_diameter))

                objGraphics.DrawArc(p, d, 180, 90)
                objGraphics.DrawLine(p, m_intxAxis + CInt(m_diameter / 2), m_intyAxis, m_intxAxis + m_intWidth - CInt(m_diameter / 2), m_intyAxis)

                ' d is shifted in place, so each corner reuses the box moved by the previous step;
                ' the order right, bottom, left must be kept.
                d.X = r.Right - m_diameter
                objGraphics.DrawArc(p, d, 270, 90)
                objGraphics.DrawLine(p, m_intxAxis + m_intWidth, m_intyAxis + CInt(m_diameter / 2), m_intxAxis + m_intWidth, m_intyAxis + m_intHeight - CInt(m_diameter / 2))

                d.Y = r.Bottom - m_diameter
                objGraphics.DrawArc(p, d, 0, 90)
                objGraphics.DrawLine(p, m_intxAxis + CInt(m_diameter / 2), m_intyAxis + m_intHeight, m_intxAxis + m_intWidth - CInt(m_diameter / 2), m_intyAxis + m_intHeight)

                d.X = r.Left
                objGraphics.DrawArc(p, d, 90, 90)
                objGraphics.DrawLine(p, m_intxAxis, m_intyAxis + CInt(m_diameter / 2), m_intxAxis, m_intyAxis + m_intHeight - CInt(m_diameter / 2))
            End Using


        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        Try

            MyBase.OnRenderToolStripBackground(e)

            ' Both gradient ends are the same colour, so the brush gives a solid fill.
            Using bgBrush As LinearGradientBrush = New LinearGradientBrush(e.AffectedBounds, backColor, backColor, LinearGradientMode.Vertical),
                darkline As SolidBrush = New SolidBrush(Color.DarkGray)
                ' A 1-pixel dark-gray rule drawn two pixels above the strip's bottom edge.
                Dim border As Rectangle = New Rectangle(0, e.ToolStrip.Height - 2, e.ToolStrip.Width, 1)

                e.Graphics.FillRectangle(bgBrush, e.AffectedBounds)
                e.Graphics.FillRectangle(darkline, border)
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As System.Windows.Forms.ToolStripSeparatorRenderEventArgs)
        Try

            MyBase.OnRenderSeparator(e)

            Using darkline As SolidBrush = New SolidBrush(Color.Black),
                lightline As SolidBrush = New SolidBrush(Color.White)

                ' A black line with a white line directly beneath it gives an etched look. At
                ' width 100 both lines span x 3 to 97.
                Dim dark As Rectangle = New Rectangle(3, 3, e.Item.Width - 5, 1)
                Dim light As Rectangle = New Rectangle(3, 4, e.Item.Width - 5, 1)

                e.Graphics.FillRectangle(darkline, dark)
                e.Graphics.FillRectangle(lightline, light)
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        Try

            ' The base draws the text with the colour already carried in e. The ForeColor assigned
            ' below is what later paints of this item pick up.
            MyBase.OnRenderItemText(e)

            If Not e.Item.IsOnDropDown AndAlso e.Item.Selected Then
                e.Item.ForeColor = Color.Black

            ElseIf e.Item.IsOnDropDown AndAlso e.Item.Selected Then
                'menu items within menu.
                e.Item.ForeColor = Color.Black

            ElseIf TypeOf e.Item Is ToolStripMenuItem AndAlso (CType(e.Item, ToolStripMenuItem)).DropDown.Visible AndAlso Not e.Item.IsOnDropDown Then
                'drop down root menu items.
                e.Item.ForeColor = Color.Black

            Else
                e.Item.ForeColor = Color.White
            End If

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Try

            MyBase.OnRenderMenuItemBackground(e)

            If e.Item.Enabled Then

                ' Selected top-level item: a light-to-silver fill with a silver outline just
                ' inside a white one. For a 60x22 item, the fill is (3,2,54,18), the silver
                ' outline is at (1,0) to (2,1) and the white at (1,0,56,21).
                If Not e.Item.IsOnDropDown AndAlso e.Item.Selected Then
                    Dim rctBG As Rectangle = New Rectangle(3, 2, e.Item.Width - 6, e.Item.Height - 4)
                    Using bgGradient As LinearGradientBrush = New LinearGradientBrush(rctBG, Me.clrSelectedBG_White, Color.Silver, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(bgGradient, rctBG)
                        Me.DrawRoundedRectangle(e.Graphics, rctBG.Left - 1, rctBG.Top - 1, rctBG.Width, rctBG.Height + 1, 4, Color.Silver)
                        Me.DrawRoundedRectangle(e.Graphics, rctBG.Left - 2, rctBG.Top - 2, rctBG.Width + 2, rctBG.Height + 3, 4, Color.White)
                    End Using

                ElseIf e.Item.IsOnDropDown AndAlso e.Item.Selected Then

                    ' Selected drop-down entries start one pixel further right, use a blue
                    ' gradient, and have a single border with a wider 6-pixel corner.
                    Dim rctBG As Rectangle = New Rectangle(4, 2, e.Item.Width - 6, e.Item.Height - 4)
                    Using bgGradient As LinearGradientBrush = New LinearGradientBrush(rctBG, Me.clrSelectedBG_White, Me.clrSelectedBG_Blue, LinearGradientMode.Vertical),
                        shadowBrush As SolidBrush = New SolidBrush(Me.clrSelectedBG_Border)
                        e.Graphics.FillRectangle(bgGradient, rctBG)
                        Me.DrawRoundedRectangle(e.Graphics, rctBG.Left - 1, rctBG.Top - 1, rctBG.Width, rctBG.Height + 1, 6, Me.clrSelectedBG_Border)
                    End Using

                End If


                ' A top-level item whose drop-down is open keeps the highlighted look while the
                ' pointer is inside the drop-down. This block runs after the selected branch, so
                ' its white-to-silver fill is painted on top when both apply.
                If (CType(e.Item, ToolStripMenuItem)).DropDown.Visible AndAlso Not e.Item.IsOnDropDown Then
                    Dim rctBG As Rectangle = New Rectangle(3, 2, e.Item.Width - 6, e.Item.Height - 4)
                    Using bgGradient As LinearGradientBrush = New LinearGradientBrush(rctBG, Color.White, Color.Silver, LinearGradientMode.Vertical)
                        e.Graphics.FillRectangle(bgGradient, rctBG)
                        Me.DrawRoundedRectangle(e.Graphics, rctBG.Left - 1, rctBG.Top - 1, rctBG.Width, rctBG.Height + 1, 4, Color.Silver)
                        Me.DrawRoundedRectangle(e.Graphics, rctBG.Left - 2, rctBG.Top - 2, rctBG.Width + 2, rctBG.Height + 3, 4, Color.White)
                    End Using

                End If

            ElseIf Not e.Item.Enabled AndAlso Not e.Item.IsOnDropDown Then
                'Draw a grey background for the "disabled" toolstripmenuitems.
                'The drop down menu items are never disabled - so leave them.

                Dim mRect As Rectangle = New Rectangle(0, 0, e.Item.Width, e.Item.Height)
                ' Disabled top-level items get a white-to-gray gradient across their full bounds.
                Using bgGradient As LinearGradientBrush = New LinearGradientBrush(mRect, Color.White, Color.FromArgb(93, 93, 93), LinearGradientMode.Vertical)

                    e.Graphics.FillRectangle(bgGradient, mRect)
                End Using

            End If

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnRenderItemCheck(ByVal e As System.Windows.Forms.ToolStripItemImageRenderEventArgs)

        Dim item As ToolStripMenuItem = CType(e.Item, ToolStripMenuItem)
        Try

            ' Only checked items that are not hovered get the recoloured image, so the check stays
            ' visible on the dark bar. Otherwise the base draws the default check.
            If item.Checked And Not e.Item.Selected Then
                ' Recolouring a clone leaves the item's own image untouched; Using disposes the
                ' copy after drawing.
                Using map As Bitmap = CType(e.Image.Clone(), Bitmap)
                    For x As Integer = 0 To map.Width - 1
                        For y As Integer = 0 To map.Height - 1


                            ' Color.Name is "0" only for an all-zero ARGB value, so every other
                            ' pixel, including partly transparent ones, is painted solid white.
                            If Not map.GetPixel(x, y).Name = "0" Then
                                map.SetPixel(x, y, Color.White)
                            End If
                        Next
                    Next

                    e.Graphics.DrawImage(map, New Point(5, 3))
                End Using
            Else
                MyBase.OnRenderItemCheck(e)
            End If

        Catch ex As Exception

        End Try

    End Sub

    Protected Overrides Sub OnRenderArrow(ByVal e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
        Try

            ' The arrow colour must be set before calling the base renderer, which draws with
            ' e.ArrowColor. Disabled arrows are dim gray, hovered ones black, and all others
            ' white.
            If Not e.Item.Enabled Then
                e.ArrowColor = Color.DimGray
            Else

                If Not e.Item.Selected Then
                    e.ArrowColor = Color.White
                Else
                    e.ArrowColor = Color.Black
                End If
            End If

            MyBase.OnRenderArrow(e)


        Catch ex As Exception

        End Try
    End Sub
End Class

''' <summary>
''' Carries a media file's full path and a chunk string to event handlers. Only code in the same
''' assembly can construct it or change either value.
''' </summary>
Public Class MediaFileChangedEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal mediaFileFullPath As String, ByVal mediaFileChunk As String)
        Me.MediaFileFullPath = mediaFileFullPath
        Me.MediaFileChunk = mediaFileChunk
    End Sub

    Friend Property MediaFileFullPath As String

    Friend Property MediaFileChunk As String

End Class

''' <summary>
''' Plain container for one attendee. Each field stays Nothing until its property is assigned, and
''' nothing here validates the values.
''' </summary>
Public Class PresentationAttendee
    Private mName As String
    Private mIPAddress As System.Net.IPAddress
    Private mHostName As String
    Private mVersion As String

    Friend Property Name() As String
        Get
            Return mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    Friend Property HostName() As String
        Get
            Return mHostName
        End Get
        Set(ByVal Value As String)
            mHostName = Value
        End Set
    End Property

    Friend Property IPAddress() As System.Net.IPAddress
        Get
            Return mIPAddress
        End Get
        Set(ByVal Value As System.Net.IPAddress)
            mIPAddress = Value
        End Set
    End Property

    Friend Property Version() As String
        Get
            Return mVersion
        End Get
        Set(ByVal Value As String)
            mVersion = Value
        End Set
    End Property
End Class
