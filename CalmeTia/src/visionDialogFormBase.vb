' Base for borderless dialogs that draw their own title bar, border and close button. A press
' within the top 39 pixels is passed to WndProc as a caption press, so Windows moves the window. A
' double-click within 54 pixels toggles maximize when IsSizable is set. When sizable, WndProc
' answers hit-tests on 3-pixel edge strips with resize codes. Load applies the Telerik theme to
' known control types unless ApplyThemes is cleared first, and each paint draws a silver border
' and pulls the window back to the screen's working area.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Public Class VisionDialogFormBase
#Region "Member Variables"

    ''' <summary>
    ''' Win32 message and hit-test values passed to or returned from WndProc.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const HT_CAPTION As Integer = &H2
    ''' <summary>
    ''' Height in client pixels of the band that acts as a title bar for dragging.
    ''' </summary>
    Private Const PseudoTitleHeight As Integer = 39
    Private Const WM_NCHITTEST As Integer = &H84
    Private Const HTLEFT As Integer = 10
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMLEFT As Integer = 16
    Private Const HTBOTTOMRIGHT As Integer = 17
    ''' <summary>
    ''' Thickness of the invisible resize strips along each client edge.
    ''' </summary>
    Private Const PseudoBorderWidth As Integer = 3
    Private _isSizable As Boolean = False
    Private _applyThemes As Boolean = True

#End Region
#Region "Calls to Windows API"

    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    <DllImport("user32.dll")>
    Private Shared Function ReleaseCapture() As Boolean
    End Function

#End Region
#Region "Constructor"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

#End Region
#Region "Properties"

    ''' <summary>
    ''' Each strip is in client coordinates and is recomputed from ClientSize on every call, so it
    ''' follows resizing; corner squares overlap the edge strips.
    ''' </summary>
    Private ReadOnly Property ResizeTop() As Rectangle
        Get
            Return New Rectangle(0, 0, Me.ClientSize.Width, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeLeft() As Rectangle
        Get
            Return New Rectangle(0, 0, PseudoBorderWidth, Me.ClientSize.Height)
        End Get
    End Property

    Private ReadOnly Property ResizeBottom() As Rectangle
        Get
            Return New Rectangle(0, Me.ClientSize.Height - PseudoBorderWidth, Me.ClientSize.Width, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeRight() As Rectangle
        Get
            Return New Rectangle(Me.ClientSize.Width - PseudoBorderWidth, 0, PseudoBorderWidth, Me.ClientSize.Height)
        End Get
    End Property

    Private ReadOnly Property ResizeTopLeft() As Rectangle
        Get
            Return New Rectangle(0, 0, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeTopRight() As Rectangle
        Get
            Return New Rectangle(Me.ClientSize.Width - PseudoBorderWidth, 0, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeBottomLeft() As Rectangle
        Get
            Return New Rectangle(0, Me.ClientSize.Height - PseudoBorderWidth, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeBottomRight() As Rectangle
        Get
            Return New Rectangle(Me.ClientSize.Width - PseudoBorderWidth, Me.ClientSize.Height - PseudoBorderWidth, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    ''' <summary>
    ''' Read on every hit-test and double-click, so changing it takes effect immediately for both
    ''' resizing and maximize toggling.
    ''' </summary>
    Friend Property IsSizable() As Boolean
        Get
            Return _isSizable
        End Get
        Set(
            ByVal Value As Boolean)
            _isSizable = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only in the Load handler, so it must be set before the form loads to have any effect.
    ''' </summary>
    Public Property ApplyThemes() As Boolean
        Get
            Return _applyThemes
        End Get
        Set(value As Boolean)
            _applyThemes = value
        End Set
    End Property

#End Region
#Region "Private methods"

    ''' <summary>
    ''' Matches each control by exact runtime type against the list, so a subclass of a listed type
    ''' is not themed.
    ''' </summary>
    Protected Sub SetControlThemes()
        'get all themed controls defined on form
        Dim allTypes As List(Of Type) = New List(Of Type) From {GetType(RadTextBox), GetType(RadButton), GetType(RadCheckBox), GetType(RadDropDownList), GetType(RadLabel), GetType(RadToolTip), GetType(RadPageView), GetType(RadCheckedDropDownList), GetType(RadSpinEditor), GetType(RadToggleButton)}

        Dim rLabelType As Type = GetType(RadLabel)
        Dim allControls = FormExtensions.GetAllControls(Me).Where(Function(c) allTypes.Contains(c.GetType())).ToList
        For Each ctrl As RadControl In allControls
            ' The close button, title and rule are given an empty theme name so they keep their
            ' own look rather than the dialog theme.
            If ctrl.Name = "rbtnClose" Or ctrl.Name = "rlblDialogTitle" Or ctrl.Name = "rlblLine1" Then
                ctrl.ThemeName = ""
            Else
                ctrl.ThemeName = "VisionTheme"
                If ctrl.GetType = rLabelType Then
                    ' Themed labels also lose their border element.
                    CType(ctrl, RadLabel).LabelElement.LabelBorder.Visibility = Telerik.WinControls.ElementVisibility.Hidden
                End If
            End If

        Next

    End Sub

#End Region
#Region "UI Events and handlers"

    Private Sub VisionDialogBaseForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Repaints the whole form on resize, so the border is redrawn at the new edges instead of
        ' leaving old lines.
        ResizeRedraw = True

        If _applyThemes Then SetControlThemes()
    End Sub

    Private Sub VisionDialogFormBase_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize, MyBase.Layout
        ' Keeps the close button 5 pixels from the right edge and the rule across the full width.
        ' Auto-scaling resizes the form before it scales the controls, so the layout after it places them anew.
        rbtnClose.Location = New Point(ClientSize.Width - rbtnClose.Size.Width - 5, rbtnClose.Location.Y)
        rlblLine1.Size = New Size(ClientSize.Width, rlblLine1.Size.Height)
    End Sub

    Private Sub VisionDialogFormBase_OnPaint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' The border follows the whole client area; the graphics clip limits drawing to the
        ' invalid region, so a partial repaint does not outline its own clip rectangle.
        If Not e.ClipRectangle.IsEmpty Then
            ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, Color.Silver, ButtonBorderStyle.Solid)
        End If

        ' Runs on every paint. If the top edge is at or above the working area's top, or below its
        ' bottom, the form snaps to the top. For example, Y = -20 with a top of 0 sets Top to 0.
        Dim form As Form = Me
        Dim rScreen As Rectangle = Screen.FromControl(Me).WorkingArea
        If (form.Location.Y <= rScreen.Top OrElse form.Location.Y >= rScreen.Bottom) Then
            form.Top = rScreen.Top
        End If

        ' Same rule horizontally: a left edge at or left of the working area, or past its right
        ' side, moves the form to the left edge.
        If (form.Location.X <= rScreen.Left OrElse form.Location.X >= rScreen.Right) Then
            form.Left = rScreen.Left
        End If
    End Sub

    ''' <summary>
    ''' Hover highlight for the close button; MouseLeave restores the form's back color.
    ''' </summary>
    Private Sub btnClose_MouseEnter(sender As Object, e As EventArgs) Handles rbtnClose.MouseEnter
        rbtnClose.ButtonElement.ButtonFillElement.BackColor = Color.FromArgb(192, 192, 192)
    End Sub

    Private Sub btnClose_MouseLeave(sender As Object, e As EventArgs) Handles rbtnClose.MouseLeave
        rbtnClose.ButtonElement.ButtonFillElement.BackColor = Me.BackColor
    End Sub

    ''' <summary>
    ''' The label reports Y relative to itself, not the form, so the 39-pixel test below is applied
    ''' in label coordinates.
    ''' </summary>
    Private Sub rlblDialogTitle_MouseDown(sender As Object, e As MouseEventArgs) Handles rlblDialogTitle.MouseDown
        StartWindowMove(e)
    End Sub

    Private Sub VisionDialogFormBase_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        StartWindowMove(e)
    End Sub

    Private Sub StartWindowMove(ByVal mouseEvent As MouseEventArgs)

        ' Releasing capture lets the fake caption press go to the form's WndProc, so Windows
        ' starts its move loop. A press at Y = 20 drags; one at Y = 45 does not.
        If mouseEvent.Y <= PseudoTitleHeight Then
            Capture = False
            Dim captionPress As Message = Message.Create(Me.Handle, WM_NCLBUTTONDOWN, New IntPtr(HT_CAPTION), IntPtr.Zero)
            WndProc(captionPress)
        End If

        ' The double-click band is taller than the drag band, so a double-click at Y between 40
        ' and 54 only toggles maximize. One within 39 first goes through the caption press above.
        If mouseEvent.Clicks = 2 And mouseEvent.Y <= 54 And IsSizable Then
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.WindowState = FormWindowState.Maximized
            End If
        End If
    End Sub

    ''' <summary>
    ''' The base call runs first so m.Result holds the default hit-test result, which is kept unless
    ''' the pointer lies in a resize strip.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        MyBase.WndProc(m)

        If m.Msg = WM_NCHITTEST And _isSizable Then

            ' Uses the current cursor position, converted to client coordinates, to match the
            ' client-based strips.
            Dim mPoint As Point = PointToClient(Cursor.Position)

            ' Corners are tested before edges because they overlap. In a 400 x 300 client, (1, 1)
            ' gives HTTOPLEFT, (200, 1) gives HTTOP and (398, 150) gives HTRIGHT.
            If ResizeTopLeft.Contains(mPoint) Then
                m.Result = CType(HTTOPLEFT, System.IntPtr)
            ElseIf ResizeTopRight.Contains(mPoint) Then
                m.Result = CType(HTTOPRIGHT, System.IntPtr)
            ElseIf ResizeBottomLeft.Contains(mPoint) Then
                m.Result = CType(HTBOTTOMLEFT, System.IntPtr)
            ElseIf ResizeBottomRight.Contains(mPoint) Then
                m.Result = CType(HTBOTTOMRIGHT, System.IntPtr)
            ElseIf ResizeTop.Contains(mPoint) Then
                m.Result = CType(HTTOP, System.IntPtr)
            ElseIf ResizeLeft.Contains(mPoint) Then
                m.Result = CType(HTLEFT, System.IntPtr)
            ElseIf ResizeRight.Contains(mPoint) Then
                m.Result = CType(HTRIGHT, System.IntPtr)
            ElseIf ResizeBottom.Contains(mPoint) Then
                m.Result = CType(HTBOTTOM, System.IntPtr)

            End If
        End If
    End Sub

#End Region
End Class
