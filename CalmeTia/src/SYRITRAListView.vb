' This ListView has a dark owner-drawn look. The constructor turns OwnerDraw on, so the
' DrawColumnHeader and DrawItem handlers paint headers and rows, and WndProc adds a gray outline
' after each WM_PAINT. setOldUI switches to system colors, turns OwnerDraw off and sets bOldUI,
' after which WndProc skips the outline and OnEnabledChanged uses black text.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices 'For Called DllImport

Public Class SYRITRAListView
    Inherits ListView

    Private bOldUI As Boolean = False
    Const WM_PAINT As Integer = &HF
    Private mCurPos As Size
    Private mCurTopItemIndex As Integer
    Private mcounter As Short = 0

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, _
    ByVal hDC As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' These colors are applied only by OnEnabledChanged. In the dark scheme both are equal, so
    ''' enabling or disabling changes only the text color.
    ''' </summary>
    Private originalBackColor As Color = Color.FromArgb(75, 75, 75)
    Private disabledBackColor As Color = Color.FromArgb(75, 75, 75)

    Public Sub New()
        MyBase.New()
        Me.OwnerDraw = True
    End Sub

    Public Sub setOldUI()
        Try
            Me.BackColor = SystemColors.Window
            Me.ForeColor = Color.Black
            Me.BorderStyle = BorderStyle.FixedSingle

            bOldUI = True

            originalBackColor = SystemColors.Window
            disabledBackColor = SystemColors.Window
            ' With OwnerDraw off, the two Draw handlers below are no longer raised and the control
            ' draws itself.
            Me.OwnerDraw = False

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        Try
            If bOldUI Then
                Return
            End If
            If m.Msg = WM_PAINT Then
                Dim hDC As IntPtr = GetWindowDC(m.HWnd)
                Dim g As Graphics = Graphics.FromHdc(hDC)
                Dim p As Pen = New Pen(Color.Gray, 1)

                Dim r As Rectangle = Me.ClientRectangle
                r.Width += 1
                r.Height += 1


                g.DrawRectangle(p, r)
                ReleaseDC(m.HWnd, hDC)
                g.Dispose()
                p.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        Try
            If Me.Enabled = False Then
                Me.BackColor = disabledBackColor
                Me.ForeColor = Color.DimGray


            Else
                Me.BackColor = originalBackColor
                If bOldUI = True Then
                    Me.ForeColor = Color.Black
                Else
                    Me.ForeColor = Color.White
                End If

            End If

            ' Processes pending messages, including the repaint queued by the color change, before
            ' returning.
            Application.DoEvents()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SYRITRAListview_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles Me.DrawColumnHeader

        With e.Graphics
            Using headerBrush As New SolidBrush(Color.FromArgb(75, 75, 75))
                .FillRectangle(headerBrush, e.Bounds)
            End Using

            ' Header bounds touch, so a non-last column's right edge at X + Width lands on the
            ' next column's left edge and the two share a pixel. The last column uses Width - 1 to
            ' keep its edge inside its own bounds, for example X 200 and Width 100 end at 299.
            ' Height - 1 does the same for the bottom.
            If e.ColumnIndex = Me.Columns.Count - 1 Then
                .DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1))
            Else
                .DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height - 1))
            End If
        End With

        Dim sf As StringFormat = New StringFormat()
        Dim headerFont As Font

        ' gTabletMode chooses a 12-point header font instead of 9-point; the font is created per
        ' header and disposed below.
        If Not gTabletMode Then
            headerFont = New Font("Tahoma", 9, FontStyle.Regular)
        Else
            headerFont = New Font("Tahoma", 12, FontStyle.Regular)
        End If
        With e

            Try
                ' Text sits 5 pixels from the left and at a quarter of the header height minus 2,
                ' so a 24-pixel header gives y = 4.
                .Graphics.DrawString(.Header.Text, headerFont, Brushes.White, New Point(e.Bounds.X + 5, CInt((e.Bounds.Height / 4) - 2)), sf)

            Finally
                headerFont.Dispose()
                sf.Dispose()
            End Try
        End With
    End Sub  'DrawColumnText

    Private Sub SYRITRAListView_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles Me.DrawItem
        ' Only selected rows get a background fill; other rows show the control's back color under
        ' the text drawn by DrawText.
        If e.Item.Selected Then
            e.Graphics.FillRectangle(Brushes.CornflowerBlue, New Rectangle(e.Item.Bounds.X, e.Item.Bounds.Y, e.Item.Bounds.Width, e.Item.Bounds.Height))

        End If

        e.DrawText()
    End Sub
End Class
