' Owner-draws a ListView with dark column headers, paints a gray frame over the whole window on
' each WM_PAINT, and swaps colors when the control is enabled or disabled. Rows and sub-items keep
' default drawing, and the header handler runs only while OwnerDraw is on; setOldUI turns it off.
' Scroll and wheel messages pull keyboard focus to the list. EnsureVisible turns a sub-item into a
' rectangle, and ScrollToRectangle turns that into a pixel count sent with LVM_SCROLL.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms


Public Class ListViewWinMessages
    Inherits ListView


    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="GetWindowDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetWindowDC(ByVal hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, EntryPoint:="ReleaseDC", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Boolean
    End Function

    Dim bOldUI As Boolean = False
    Const WM_PAINT As Int32 = &HF

    ''' <summary>
    ''' These are the colors OnEnabledChanged switches between. Both start as the same dark gray, so
    ''' unless one is reassigned, only ForeColor changes.
    ''' </summary>
    Friend originalBackColor As Color = Color.FromArgb(75, 75, 75)
    Friend disabledBackColor As Color = Color.FromArgb(75, 75, 75)

    Private Const WM_HSCROLL As Integer = &H114
    Private Const WM_VSCROLL As Integer = &H115
    Private Const WM_MOUSEWHEEL As Integer = &H20A
    Private Const MARGIN As Integer = 5

    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' LVM_SCROLL takes the horizontal pixel amount in wParam, and a negative value scrolls left.
    ''' </summary>
    Private Const LVM_SCROLL As Integer = LVM_FIRST + 20

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SendMessage(ByVal hdl As IntPtr,
                ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) _
                As IntPtr
    End Function

    Public Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.OwnerDraw = True

    End Sub

    Public Sub setOldUI()
        Me.BackColor = SystemColors.Window
        Me.ForeColor = Color.Black
        Me.BorderStyle = BorderStyle.FixedSingle
        bOldUI = True
        Me.OwnerDraw = False
    End Sub


    Protected Overrides Sub WndProc(ByRef m As Message)

        Try


            Dim RC As IntPtr, g As Graphics
            Select Case m.Msg
                Case WM_PAINT
                    RC = GetWindowDC(m.HWnd) 'Retrieve a handle to the device context for the entire control, including borders.

                    g = Graphics.FromHdc(RC) 'Creates a Graphics object from the specified handle to a device context 

                    Dim p As Pen = New Pen(Color.Gray, 1)
                    Dim rec As Rectangle = Me.ClientRectangle
                    ' Growing the client rectangle by one makes the frame cover window-DC pixels 0
                    ' and Width+1, which are the border pixels when the border is one pixel wide.
                    rec.Width = rec.Width + 1
                    rec.Height = rec.Height + 1
                    g.DrawRectangle(p, rec)
                    p.Dispose()

                    'Releases the device context (DC) 
                    ReleaseDC(m.HWnd, RC)

                    g.Dispose()

                ' Focus moves before the base handler runs, so the list takes keyboard focus as
                ' soon as it is scrolled.
                Case WM_HSCROLL, WM_VSCROLL, WM_MOUSEWHEEL
                    Me.Focus()
            End Select

            MyBase.WndProc(m)

        Catch ex As Exception

        End Try

    End Sub

    'Change backcolor and forecolor when disabled
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)

        Try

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

            ' DoEvents handles pending messages, such as repaints from the color change, before
            ' the base class raises EnabledChanged.
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception

        End Try

        MyBase.OnEnabledChanged(e)

    End Sub

    Private Sub ScrollHorizontal(ByVal pixelsToScroll As Integer)
        SendMessage(MyBase.Handle, LVM_SCROLL,
                   CType(pixelsToScroll, IntPtr), IntPtr.Zero)
    End Sub

    Public Shadows Sub EnsureVisible(ByVal item As ListViewItem,
                ByVal subItemIndex As Integer)
        ' The rectangle uses the sub-item's position but the full column width, so subItemIndex
        ' must be valid for both SubItems and Columns.
        Dim bounds As Rectangle = item.SubItems(subItemIndex).Bounds
        bounds.Width = MyBase.Columns(subItemIndex).Width
        ScrollToRectangle(bounds)
    End Sub

    Private Sub ScrollToRectangle(ByVal bounds As Rectangle)
        ' Scrolling happens only when the column starts at or left of the client edge, or when
        ' less than 500 pixels lie between its left edge and the width minus 30.
        If bounds.X <= 0 Or Me.Width - 30 - bounds.X < 500 Then
            ' This test holds whenever X is positive. For example, Width 800 and X 400 give 800 -
            ' 30 - 400 = 370, so the list scrolls right by 500 - 370 = 130.
            If bounds.X + bounds.Width > bounds.Width Then
                ScrollHorizontal(500 - (Me.Width - 30 - bounds.X))
            Else
                ' For X at or below zero, the list scrolls left to the column start plus a 5-pixel
                ' margin; X = -100 scrolls by -105.
                Dim offset As Integer = bounds.X - MARGIN
                If offset < 0 Then ScrollHorizontal(offset)
            End If
        End If
    End Sub

    Private Sub ListViewWinMessages_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles MyClass.DrawColumnHeader

        Dim myg As Graphics = e.Graphics
        'draw the button background
        Using bgBrush As New SolidBrush(Color.FromArgb(75, 75, 75))
            myg.FillRectangle(bgBrush, e.Bounds)
        End Using

        ' draw borders
        myg.DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, _
              e.Bounds.Y, e.Bounds.Width, e.Bounds.Height - 1))

        Dim myformat As New StringFormat

        Dim myfont As Font
        ' When gTabletMode is set, 12-point Tahoma is used instead of 9-point. A new font is made
        ' for each header and disposed in the Finally.
        If Not gTabletMode Then
            myfont = New Font("Tahoma", 9, FontStyle.Regular)
        Else
            myfont = New Font("Tahoma", 12, FontStyle.Regular)
        End If

        ' Text starts 5 pixels in from the left, at Y equal to a quarter of the header height
        ' minus 2; a 24-pixel header puts it at Y = 4.
        Try
            'draw our text
            e.Graphics.DrawString(e.Header.Text, myfont, Brushes.White, _
              New Point(e.Bounds.X + 5, CInt(e.Bounds.Height / 4 - 2)), myformat)

        Finally
            myfont.Dispose()
            myformat.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Rows and sub-items use system drawing; only the headers are custom painted.
    ''' </summary>
    Private Sub ListViewWinMessages_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles MyClass.DrawItem
        e.DrawDefault = True
    End Sub

    Private Sub ListViewWinMessages_DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles MyClass.DrawSubItem
        e.DrawDefault = True
    End Sub


End Class
