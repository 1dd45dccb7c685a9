Imports System
Imports System.Windows.Forms
Imports Telerik.WinControls.Navigation
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

''' <summary>
''' Tree view painted through double-buffered drawing to avoid flicker while scrolling, with a gray
''' one-pixel frame and colours that change with the enabled state.
''' </summary>
Public Class NFLTreeView
    Inherits TreeView


    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="GetWindowDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="ReleaseDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Boolean
    End Function

    Const WM_PAINT = &HF
    Const WM_PRINTCLIENT = 792
    Const PRF_CLIENT = 4

    Friend originalBackColor As Color = Color.FromArgb(75, 75, 75)
    Friend disabledBackColor As Color = Color.FromArgb(75, 75, 75)
    ''' <summary>
    ''' Nothing in this class sets bOldUI; it is Friend so other code in the assembly can switch the
    ''' enabled-state colours to the old UI.
    ''' </summary>
    Friend bOldUI As Boolean = False

    '*** This code I found on the internet to eliminate the treeview flicker with scroll option:
    Private Const TVM_SETEXTENDEDSTYLE As Int32 = &H1100 + 44
    Private Const TVM_GETEXTENDEDSTYLE As Int32 = &H1100 + 45
    Private Const TVS_EX_DOUBLEBUFFER As Int32 = &H4
    <DllImport("user32.dll")>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    End Function

    Public Sub New()

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' With UserPaint and AllPaintingInWmPaint, WM_PAINT is routed to OnPaint, where the native
        ' tree renders into the buffered Graphics.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

    End Sub

    Protected Overloads Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        ' The native double-buffer style belongs to the window handle, so it is set here each time
        ' a handle is created, including when the handle is recreated.
        SendMessage(MyBase.Handle, TVM_SETEXTENDEDSTYLE, TVS_EX_DOUBLEBUFFER, TVS_EX_DOUBLEBUFFER)
        MyBase.OnHandleCreated(e)
    End Sub


    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        Try

            ' Drawn after the base paint, on the window DC, so the frame covers the outer pixels
            ' of the border.
            If m.Msg = WM_PAINT Then 'Paints the treeview border
                Dim RC As IntPtr
                Dim g As Graphics

                RC = GetWindowDC(m.HWnd) 'Retrieve a handle to the device context for the entire control, including borders.

                g = Graphics.FromHdc(RC) 'Creates a Graphics object from the specified handle to a device context 
                Dim p As Pen = New Pen(Color.Gray, 1)
                Dim rec As Rectangle = Me.ClientRectangle
                rec.Width = rec.Width + 1
                rec.Height = rec.Height + 1
                g.DrawRectangle(p, rec)

                'Releases the device context (DC) 
                ReleaseDC(m.HWnd, RC)

                g.Dispose()
                p.Dispose()

            End If

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Try
            ' Skipping this block without UserPaint leaves painting to the native control.
            If Me.GetStyle(ControlStyles.UserPaint) Then
                '*** This code I found on the internet to eliminate the treeview flicker with scroll option:
                Dim m As New Message()
                m.HWnd = Me.Handle
                m.Msg = WM_PRINTCLIENT
                ' GetHdc locks e.Graphics until ReleaseHdc; the release must come before
                ' MyBase.OnPaint uses it.
                m.WParam = e.Graphics.GetHdc()
                ' PRF_CLIENT asks the tree to draw only its client area.
                m.LParam = New IntPtr(PRF_CLIENT)
                ' DefWndProc sends the message straight to the native window procedure, bypassing
                ' this class's WndProc.
                Me.DefWndProc(m)
                e.Graphics.ReleaseHdc(m.WParam)
                GC.Collect()
            End If

            MyBase.OnPaint(e)

        Catch ex As Exception

        End Try

    End Sub


    'Change BackColor and ForeColor when the enabled state changes
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)

        Try

            ' Disabled shows DimGray text on disabledBackColor. Enabling restores
            ' originalBackColor with black text in the old UI or white text otherwise.
            If Not Enabled Then 'disabled
                BackColor = disabledBackColor
                ForeColor = Color.DimGray
            Else
                BackColor = originalBackColor
                If bOldUI Then
                    ForeColor = Color.Black
                Else
                    ForeColor = Color.White
                End If
            End If

            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

        End Try

        MyBase.OnEnabledChanged(e)

    End Sub

End Class
