Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' List view with dark column headers and a gray one-pixel frame; rows and sub-items keep the
''' default drawing.
''' </summary>
Public Class ListViewNoFlicker
    Inherits ListView


    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="GetWindowDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="ReleaseDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Boolean
    End Function

    Dim bOldUI As Boolean = False

    Const WM_PAINT As Int32 = &HF

    Dim mCurPos As Size
    Dim mCurTopItemIndex As Integer
    Dim mcounter As Int16 = 0

    Public Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' OwnerDraw is needed only for the headers; DrawItem and DrawSubItem hand rows back to the
        ' system with DrawDefault.
        Me.OwnerDraw = True
    End Sub

    Public Sub setOldUI()
        Me.GridLines = True
        Me.BackColor = SystemColors.Window
        Me.ForeColor = Color.Black
        Me.BorderStyle = BorderStyle.FixedSingle
        bOldUI = True
        ' Turning owner drawing off returns the headers to the system style. The frame in WndProc
        ' does not check bOldUI and is still drawn.
        Me.OwnerDraw = False
    End Sub


    Protected Overrides Sub WndProc(ByRef m As Message)

        Try

            ' The base paint runs first so the frame is drawn on top of it.
            MyBase.WndProc(m)

            Dim RC As IntPtr, g As Graphics
            Select Case m.Msg
                Case WM_PAINT
                    RC = GetWindowDC(m.HWnd) 'Retrieve a handle to the device context for the entire control, including borders.

                    g = Graphics.FromHdc(RC) 'Creates a Graphics object from the specified handle to a device context 

                    Dim p As Pen = New Pen(Color.Gray, 1)
                    ' In window coordinates, one pixel wider and taller than the client area puts
                    ' the lines on the outermost pixels when the border is one pixel wide. E.g. a
                    ' 200x100 client area gives a rectangle from (0,0) to (201,101).
                    Dim rec As Rectangle = Me.ClientRectangle
                    rec.Width = rec.Width + 1
                    rec.Height = rec.Height + 1
                    g.DrawRectangle(p, rec)
                    p.Dispose()

                    'Releases the device context (DC) 
                    ReleaseDC(m.HWnd, RC)

                    g.Dispose()

            End Select

        Catch ex As Exception

        End Try

    End Sub


    Private Sub ListViewNoFlicker_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles MyClass.DrawItem
        e.DrawDefault = True
    End Sub

    Private Sub ListViewNoFlicker_DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles MyClass.DrawSubItem
        e.DrawDefault = True
    End Sub

    Private Sub ListViewNoFlicker_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles MyClass.DrawColumnHeader

        ' variables to help us out
        Dim myfont As Font = Nothing
        Dim myformat As New StringFormat
        Try
            ' create a graphics object to draw
            Dim myg As Graphics = e.Graphics
            'draw the button background
            Using headerBrush As New SolidBrush(Color.FromArgb(75, 75, 75))
                myg.FillRectangle(headerBrush, e.Bounds)
            End Using


            ' draw borders
            If e.ColumnIndex = 9 Then
                myg.DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, _
                  e.Bounds.Y, e.Bounds.Width - 1, e.Bounds.Height - 1))
            Else
                myg.DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, _
                  e.Bounds.Y, e.Bounds.Width, e.Bounds.Height - 1))
            End If

            ' clear the variable so we can be sure to dispose it
            myg = Nothing

            ' can be elsewhere, but has to be thread-safe if accessed in the DrawItem event
            If Not gTabletMode Then
                myfont = New Font("Tahoma", 9, FontStyle.Regular)
            Else
                myfont = New Font("Tahoma", 12, FontStyle.Regular)
            End If


            'draw our text
            e.Graphics.DrawString(e.Header.Text, myfont, Brushes.White, _
              New Point(e.Bounds.X + 5, CInt(e.Bounds.Height / 4 - 2)), myformat)

        Finally
            ' this is where we clean up the extra font-object.
            myformat.Dispose()
            myfont.Dispose()
        End Try
    End Sub


End Class
