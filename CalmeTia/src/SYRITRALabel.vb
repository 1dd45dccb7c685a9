' This Label has a border drawn after each normal paint. WndProc lets the base class handle the
' message first, then on WM_PAINT it takes the whole-window DC and outlines the client rectangle
' in 1-pixel gray.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices 'For Called DllImport

Public Class SYRITRALabel
    Inherits Label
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
        ' Any exception while drawing is swallowed by the Catch, so painting errors never leave
        ' WndProc.
        Try
            If m.Msg = WM_PAINT Then
                Dim hDC As IntPtr = GetWindowDC(m.HWnd)
                Dim g As Graphics = Graphics.FromHdc(hDC)
                Dim p As Pen = New Pen(Color.Gray, 1)

                Dim r As Rectangle = Me.ClientRectangle
                ' The rectangle grows by one pixel each way, so a 100x20 client area gives a
                ' 101x21 outline rectangle.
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
