' This ListBox paints a 2-pixel gray outline over its window after each WM_PAINT, unless setOldUI
' has switched it to the system look.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices 'For Called DllImport


Public Class SYRITRAListBox
    Inherits ListBox

    Private bOldUI As Boolean = False


    Const WM_PAINT As Integer = &HF

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, _
    ByVal hDC As IntPtr) As Boolean
    End Function

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Restores system colors and a 3D border and sets bOldUI, which makes WndProc skip the custom
    ''' outline from then on; nothing here clears the flag again.
    ''' </summary>
    Public Sub setOldUI()
        Me.BackColor = SystemColors.Window
        Me.ForeColor = Color.Black
        Me.BorderStyle = BorderStyle.Fixed3D

        bOldUI = True
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            ' Base painting runs first so the outline is drawn on top of the finished list.
            MyBase.WndProc(m)
            If bOldUI Then
                Return
            End If
            If m.Msg = WM_PAINT Then
                Dim hDC As IntPtr = GetWindowDC(m.HWnd)
                Dim g As Graphics = Graphics.FromHdc(hDC)
                Dim p As Pen = New Pen(Color.Gray, 2)

                Dim r As Rectangle = Me.ClientRectangle


                g.DrawRectangle(p, r)
                ReleaseDC(m.HWnd, hDC)
                g.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
