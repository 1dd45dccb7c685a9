' After the base class finishes each WM_PAINT, this Panel draws a 1-pixel gray outline through the
' whole-window DC, whose origin is the window's top-left corner.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices 'For Called DllImport


Public Class SYRITRAPanel
    Inherits Panel
    Const WM_PAINT As Integer = &HF

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, _
    ByVal hDC As IntPtr) As Boolean
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' Drawing errors are caught and discarded here so they never escape the message loop.
        Try
            If m.Msg = WM_PAINT Then
                Dim hDC As IntPtr = GetWindowDC(m.HWnd)
                Dim g As Graphics = Graphics.FromHdc(hDC)
                Dim p As Pen = New Pen(Color.Gray, 1)

                Dim r As Rectangle = Me.ClientRectangle
                ' One pixel is added each way, so a 200x100 client area is outlined as 201x101.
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

End Class
