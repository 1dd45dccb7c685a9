' This TextBox has a dark theme and a gray 1-pixel outline painted after each WM_PAINT; setOldUI
' switches it to system colors, a 3D border and no outline. OnEnabledChanged applies the back and
' text colors from the two color fields and bOldUI, so the background colors take effect once
' Enabled changes.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices 'For Called DllImport

Public Class SYRITRATextBox
    Inherits TextBox

    Private bOldUI As Boolean = False

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, _
    ByVal hDC As IntPtr) As Boolean
    End Function

    Public Sub setOldUI()
        Try
            Me.BackColor = SystemColors.Window
            Me.ForeColor = Color.Black
            Me.BorderStyle = BorderStyle.Fixed3D

            bOldUI = True

            ' Both fields are set to Window so toggling Enabled keeps the system background;
            ' disabled text still turns DimGray.
            originalBackColor = SystemColors.Window
            disabledBackColor = SystemColors.Window
        Catch ex As Exception

        End Try
    End Sub

    Public Sub New()
        Me.ForeColor = Color.White
    End Sub

    Const WM_PAINT As Integer = &HF

    Private originalBackColor As Color = Color.DimGray
    Private disabledBackColor As Color = Color.FromArgb(75, 75, 75)

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        Try
            If bOldUI Then
                Return
            End If
            If m.Msg = WM_PAINT Then
                Dim hDC As IntPtr = GetWindowDC(m.HWnd)
                ' The Finally releases the DC even if creating the Graphics or drawing throws, and
                ' Using disposes the Graphics and Pen.
                Try
                    Using g As Graphics = Graphics.FromHdc(hDC)
                        Using p As Pen = New Pen(Color.Gray, 1)

                            Dim r As Rectangle = Me.ClientRectangle
                            ' The rectangle shrinks by one pixel so the outline's far edges land
                            ' on the last row and column: a 100x20 area is drawn as 99x19, with
                            ' lines at x 0 and 99 and y 0 and 19.
                            r.Width -= 1
                            r.Height -= 1

                            g.DrawRectangle(p, r)
                        End Using
                    End Using
                Finally
                    ReleaseDC(m.HWnd, hDC)
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        Try
            MyBase.OnEnabledChanged(e)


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
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

End Class
