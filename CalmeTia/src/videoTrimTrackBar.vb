' Embeds a track bar in a control with a strip above it where PaintMarkInMarkOut draws the mark-in
' and mark-out markers. Callers set mMarkIn and mMarkOut in track-bar units and then call
' PaintMarkInMarkOut, which maps each mark to a pixel position on Panel1. It draws a tick and an
' icon at each mark and a number showing the mark plus mInitmarkIn. Scrolling the inner track bar
' is passed on to listeners through trackBarScroll.
Imports System.Drawing.Drawing2D

Public Class videoTrimTrackBar
#Region "Delegates"
    Friend Delegate Sub trackBarScrollEventHandler(sender As Object, e As System.EventArgs)

#End Region
#Region "Variables"

    ''' <summary>
    ''' Offset added to both marks when their numbers are drawn, so the labels can show absolute
    ''' values while the marks stay relative to the track bar.
    ''' </summary>
    Friend mInitmarkIn As Integer
    Friend mInitMarkOut As Integer
    ''' <summary>
    ''' -1 means unset; PaintMarkInMarkOut tests only mMarkIn, so with mMarkIn at -1 it just clears
    ''' the strip.
    ''' </summary>
    Friend mMarkIn As Integer = -1
    Friend mMarkOut As Integer = -1
#End Region
#Region "Events"

    Friend Event trackBarScroll As trackBarScrollEventHandler

#End Region
#Region "Public Methods"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Friend Sub PaintMarkInMarkOut()
        ' Any exception while drawing is caught and ignored, such as a resource name missing from
        ' the assembly, and whatever was already painted stays on the panel.
        Try
            Dim markerWidth As Single
            Using g As Graphics = Panel1.CreateGraphics, font As New Font("Tahoma", 7, FontStyle.Bold, GraphicsUnit.Point)
            g.Clear(BackColor)
            If mMarkIn <> -1 Then
                Dim newMarkInPos, newMarkOutPos As Integer
                ' mark in

                Dim scale As Double
                ' Fraction of the track range, which leaves 13 pixels at each end of the bar. With
                ' range 0 to 100, width 226 and mMarkIn 50, scale is 0.5 and the position is (226
                ' - 26) * 0.5 + 13 = 113.
                scale = mMarkIn / (TrackBar1.Maximum - TrackBar1.Minimum)

                newMarkInPos = (TrackBar1.Width - 26) * scale + 13

                ' Vertical tick with a small upward arrowhead at the mark's x position.
                g.DrawLine(Pens.White, newMarkInPos, 0, newMarkInPos, 10)
                g.DrawLine(Pens.White, newMarkInPos, 0, newMarkInPos - 3, 3)
                g.DrawLine(Pens.White, newMarkInPos, 0, newMarkInPos + 3, 3)

                If gOldUI Then
                    DrawResourceImage(g, "CalmeTia.btnSetMarkIn.gif", New PointF(newMarkInPos - 10, 5))
                Else
                    DrawResourceImage(g, "CalmeTia.btnSetMarkInSmallWhite.png", New PointF(newMarkInPos - 10, 5))
                End If

                ' Measured before the bands are filled so the label placement below can choose the
                ' side the text fits on.
                Dim markInWidth As Single = g.MeasureString(CStr(mMarkIn + mInitmarkIn), font).Width


                ' The gray band runs from x = 8 to 5 pixels short of the mark-in tick, leaving a
                ' gap for the icon.
                g.FillRectangle(Brushes.DarkGray, 8, 8, newMarkInPos - 13, 17)


                ' mark out
                scale = mMarkOut / (TrackBar1.Maximum - TrackBar1.Minimum)


                newMarkOutPos = (TrackBar1.Width - 26) * scale + 13

                g.DrawLine(Pens.White, newMarkOutPos, 0, newMarkOutPos, 10)
                g.DrawLine(Pens.White, newMarkOutPos, 0, newMarkOutPos - 3, 3)
                g.DrawLine(Pens.White, newMarkOutPos, 0, newMarkOutPos + 3, 3)

                If gOldUI Then
                    DrawResourceImage(g, "CalmeTia.btnSetMarkOut.gif", New PointF(newMarkOutPos - 10, 5))
                Else
                    DrawResourceImage(g, "CalmeTia.btnSetMarkOutSmallWhite.png", New PointF(newMarkOutPos - 10, 5))
                End If
                markerWidth = g.MeasureString(CStr(mMarkOut + mInitmarkIn), font).Width

                ' The gray band runs from 9 pixels past the mark-out tick to 9 pixels short of the
                ' control's right edge.
                g.FillRectangle(Brushes.DarkGray, newMarkOutPos + 9, 8, Me.Width - newMarkOutPos - 5 - 13, 17)

                ' The blue band spans the kept range, from 9 pixels after mark-in to 5 pixels
                ' before mark-out.
                g.FillRectangle(Brushes.RoyalBlue, newMarkInPos + 9, 8, newMarkOutPos - 5 - newMarkInPos - 9, 17)


                ' Black text goes left of the mark-in tick if it fits. Otherwise white text goes
                ' right of it, over the blue band. With markInWidth 20 and newMarkInPos 20, 20 >
                ' 24 is false, so the text is drawn white at x = 28.
                If newMarkInPos > markInWidth + 4 Then

                    g.DrawString(CStr(mMarkIn + mInitmarkIn), font, Brushes.Black, newMarkInPos - markInWidth - 4, 11)
                Else
                    g.DrawString(CStr(mMarkIn + mInitmarkIn), font, Brushes.White, newMarkInPos + 8, 11)
                End If

                ' Same placement rule mirrored for mark-out: text goes right of the tick if it
                ' fits before the control's right edge, otherwise left of it in white.
                If Me.Width - newMarkOutPos > markerWidth + 4 Then
                    g.DrawString(CStr(mMarkOut + mInitmarkIn), font, Brushes.Black, newMarkOutPos + 8, 11)
                Else
                    g.DrawString(CStr(mMarkOut + mInitmarkIn), font, Brushes.White, newMarkOutPos - markerWidth - 4, 11)
                End If

            End If
            End Using
        Catch ex As Exception

        End Try

    End Sub

#End Region
#Region "Private Methods"

    ''' <summary>
    ''' Passes the inner track bar's own sender and arguments straight on to trackBarScroll
    ''' listeners.
    ''' </summary>
    Private Sub TrackBar1_Scroll(sender As Object, e As System.EventArgs) Handles TrackBar1.Scroll
        RaiseEvent trackBarScroll(sender, e)

    End Sub

    Private Sub DrawResourceImage(g As Graphics, resourceName As String, position As PointF)
        ' Opens the embedded resource on each call, so the name must match the manifest resource
        ' name exactly. The stream and image are disposed once the image is drawn.
        Using s As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(resourceName), img As Image = Image.FromStream(s)
            g.DrawImage(img, position)
        End Using
    End Sub

#End Region
End Class
