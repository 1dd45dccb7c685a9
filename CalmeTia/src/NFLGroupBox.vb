' Paints a group box as a rounded frame whose top edge runs through the middle of the caption. The
' caption is drawn over a patch of background color that breaks the frame. OnPaint builds the
' outline with CreatePath. After setOldUI it draws a doubled light-gray and white edge; otherwise
' it draws a single gray line.
Imports System.Windows.Forms
Imports Telerik.WinControls.Navigation
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System

Public Class NFLGroupBox
    Inherits GroupBox

    Dim bOldUI As Boolean = False

    Public Sub New()
    End Sub

    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
        End Set
    End Property


    Public Sub setOldUI()
        Me.BackColor = SystemColors.ControlLight
        bOldUI = True
    End Sub


    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Try


            Dim txtSize As Size = TextRenderer.MeasureText(Me.Text, Me.Font)
            ' The frame is always laid out on the whole client area; for a partial invalidation
            ' the graphics clip limits drawing to the invalidated region.
            Dim rect As Rectangle = Me.ClientRectangle

            ' The frame starts half a text height down, and CInt rounds halves to even. A 15-pixel
            ' text height gives Y = CInt(7.5) = 8, and with a 100-pixel client, Height =
            ' CInt(92.5) = 92.
            rect.Y = CInt((rect.Y + (txtSize.Height / 2)))

            rect.Height = CInt((rect.Height - (txtSize.Height / 2)))

            ' The second path sits one pixel right and one pixel up from the first and is two
            ' pixels narrower, which gives the old UI a doubled edge. Both paths use a 5-pixel
            ' corner radius.
            Using oPath As GraphicsPath = CreatePath(0, rect.Y, Me.Width - 1, rect.Height - 1, 5, True, True, True, True), oPath2 As GraphicsPath = CreatePath(1, rect.Y - 1, Me.Width - 3, rect.Height - 1, 5, True, True, True, True)
            Using oBackBrush As New SolidBrush(Me.BackColor), oForeBrush As New SolidBrush(Me.ForeColor), oPenGray As New Pen(Color.Gray), oPenLight As New Pen(Color.LightGray), oPenWhite As New Pen(Color.White)

            ''Fill Inside Gap
            If bOldUI Then
                e.Graphics.FillPath(oBackBrush, oPath)
                e.Graphics.DrawPath(oPenLight, oPath2)
                e.Graphics.DrawPath(oPenWhite, oPath)
            Else
                e.Graphics.FillPath(oBackBrush, oPath)
                e.Graphics.DrawPath(oPenGray, oPath)
            End If

            rect.X = rect.X + 6
            rect.Y = rect.Y - 7

            ' The caption box starts at the client top, 6 pixels in. It is filled with BackColor
            ' first so the frame line does not show through the text.
            Dim rectText As Rectangle = Me.ClientRectangle
            rectText.X = rectText.X + 6
            rectText.Width = txtSize.Width - 5
            rectText.Height = txtSize.Height

            e.Graphics.FillRectangle(oBackBrush, rectText)
            e.Graphics.DrawString(Me.Text, Me.Font, oForeBrush, rectText)
            End Using
            End Using

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Builds a closed outline clockwise from the top left. A rounded corner is a 90-degree arc in
    ''' a square whose side is twice the radius, a square corner is two lines meeting at the corner,
    ''' and straight edges join them. An exception leaves the path as built so far, and the caller
    ''' owns and disposes it.
    ''' </summary>
    Public Function CreatePath(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal radius As Single, ByVal RoundTopLeft As Boolean, ByVal RoundTopRight As Boolean, ByVal RoundBottomRight As Boolean, ByVal RoundBottomLeft As Boolean) As System.Drawing.Drawing2D.GraphicsPath

        Dim x2 As Single = x + width
        Dim y2 As Single = y + height
        Dim rx2 As Single = x2 - radius
        Dim ry2 As Single = y2 - radius
        Dim rx As Single = x + radius
        Dim ry As Single = y + radius
        Dim rd As Single = (radius * 2.0)
        Dim rdx2 As Single = (x2 - rd)
        Dim rdy2 As Single = (y2 - rd)

        Dim gp As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath
        Try

            gp.StartFigure()

            If RoundTopLeft Then
                gp.AddArc(x, y, rd, rd, 180, 90)
            Else
                gp.AddLine(x, ry, x, y)
                gp.AddLine(x, y, rx, y)
            End If

            gp.AddLine(rx, y, rx2, y)

            If RoundTopRight Then
                gp.AddArc(rdx2, y, rd, rd, 270, 90)
            Else
                gp.AddLine(rx2, y, x2, y)
                gp.AddLine(x2, y, x2, ry)
            End If

            gp.AddLine(x2, ry, x2, ry2)

            If RoundBottomRight Then
                gp.AddArc(rdx2, rdy2, rd, rd, 0, 90)
            Else
                gp.AddLine(x2, ry2, x2, y2)
                gp.AddLine(x2, y2, rx2, y2)
            End If

            gp.AddLine(rx2, y2, rx, y2)

            If RoundBottomLeft Then
                gp.AddArc(x, rdy2, rd, rd, 90, 90)
            Else
                gp.AddLine(rx, y2, x, y2)
                gp.AddLine(x, y2, x, ry2)
            End If

            gp.AddLine(x, ry2, x, ry)

            gp.CloseFigure()

        Catch ex As Exception

        End Try

        Return gp

    End Function


End Class
