' Paints a dark owner-drawn combo box. The DrawItem handler draws the list items, and after each
' default WM_PAINT a gray frame, an optional dotted focus rectangle and an arrow image from an
' embedded resource are drawn on the whole-window DC. On GotFocus the focus rectangle is drawn
' directly, and on LostFocus it is erased by invalidating its area. setOldUI switches back to
' normal drawing and skips the WndProc overlay.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class NFLComboBox
    Inherits ComboBox

    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="GetWindowDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="ReleaseDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Boolean
    End Function

    Dim bOldUI As Boolean = False

    Public Sub New()
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Sub setOldUI()

        Try
            Me.DrawMode = DrawMode.Normal
            Me.BackColor = SystemColors.Window
            Me.FlatStyle = FlatStyle.Standard
            bOldUI = True
        Catch ex As Exception

        End Try

    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)

        Dim RC As IntPtr = IntPtr.Zero
        Dim g As Graphics = Nothing

        MyBase.WndProc(m)

        Try

            ' Exit Sub still runs the Finally, which does nothing here because RC and g are still
            ' unset.
            If bOldUI Then
                Exit Sub
            End If

            Select Case m.Msg
                Case &HF 'WM_PAINT
                    RC = GetWindowDC(m.HWnd) 'Retrieve a handle to the device context for the entire combo box, including borders.

                    g = Graphics.FromHdc(RC) 'Creates a Graphics object from the specified handle to a device context 

                    ' A 4-pixel pen is centred on the rectangle's edges, so the line spreads two
                    ' pixels to each side of them.
                    Using p As Pen = New Pen(Color.Gray, 4)
                        g.DrawRectangle(p, Me.ClientRectangle)
                    End Using

                    'If has focus - draw a dotted line around it!
                    If Me.ContainsFocus Then DrawFocusRectangle(g)

                    If Not gTabletMode Then
                        ' The arrow PNG is read from the assembly's manifest resources on every
                        ' paint and placed 18 pixels from the right edge; tablet mode stretches it
                        ' to 17 by 23.
                        Using s As System.IO.Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.ComboBoxArrow.png"), img As Image = Image.FromStream(s)
                            g.DrawImage(img, New Point(Me.Width - 18, 2))
                        End Using
                    Else
                        Using s As System.IO.Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("CalmeTia.ComboBoxArrow.png"), img As Image = Image.FromStream(s)
                            g.DrawImage(img, New Rectangle(Me.Width - 18, 2, 17, 23))
                        End Using
                    End If

            End Select

        Catch ex As Exception

        Finally
            ' The Graphics is disposed before the DC it came from is released. The zero and
            ' Nothing checks let this block run after an early exit or a failed GetWindowDC.
            If g IsNot Nothing Then g.Dispose()
            'Releases the device context (DC) 
            If RC <> IntPtr.Zero Then ReleaseDC(m.HWnd, RC)
        End Try

    End Sub


    'OnDrawItem
    Private Sub combo_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) _
        Handles Me.DrawItem

        ' An Index of -1 means there is no item to draw, so nothing is painted.
        If (e.Index <> -1) Then
            ' Selected entries in the drop-down list get a silver background and black text. The
            ' edit portion and unselected entries get dim gray with white text.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected And Not _
                (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit Then

                e.Graphics.FillRectangle(Brushes.Silver, e.Bounds)
            Else

                e.Graphics.FillRectangle(Brushes.DimGray, e.Bounds)
            End If

            'color font text for more readibility
            If sender.Name = "cboGamesTeam" Then

                ' Because sender is typed Object, Name and Items are bound late at run time; both
                ' name branches pick the same brushes.
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected And Not _
                    (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit Then

                    e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.Black, e.Bounds.Left, e.Bounds.Top)
                Else
                    e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.White, e.Bounds.Left, e.Bounds.Top)
                End If

            Else

                If (e.State And DrawItemState.Selected) = DrawItemState.Selected And Not _
                    (e.State And DrawItemState.ComboBoxEdit) = DrawItemState.ComboBoxEdit Then

                    e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.Black, e.Bounds.Left, e.Bounds.Top)
                Else
                    e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.White, e.Bounds.Left, e.Bounds.Top)
                End If

            End If

        End If

    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        ' Drawing straight onto the window makes the focus cue appear without waiting for a
        ' repaint.
        DrawFocusRectangle()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        Dim r As Rectangle = MakeFocusRect()
        ' Invalidating only the focus rectangle repaints that strip, which erases the dotted line.
        Invalidate(r)
    End Sub

    Private Function MakeFocusRect() As Rectangle
        ' Assumes that focus rect is one pixel wide... inside
        Dim r As Rectangle = ClientRectangle
        ' The rectangle shrinks by one pixel on each side: a 120 by 21 client area gives (1, 1,
        ' 118, 19).
        r.Inflate(New Size(-1, -1))
        Return r
    End Function

    Private Sub DrawFocusRectangle(Optional ByVal g As Graphics = Nothing)
        Dim r As Rectangle = MakeFocusRect()
        Using p As Pen = New Pen(Color.White, 1)
            p.DashStyle = DashStyle.Dot
            ' If the caller passes no Graphics, a temporary one is made on the control handle and
            ' disposed here; WndProc passes its window-DC Graphics instead.
            If g Is Nothing Then
                Using gw As Graphics = Graphics.FromHwnd(Handle)
                    gw.DrawRectangle(p, r)
                End Using
            Else
                g.DrawRectangle(p, r)
            End If
        End Using
    End Sub

End Class
