''' <summary>
''' Shown while Main loads. Main_Load waits until AllowClose is set, and ends the program when
''' ApplicationExit was chosen here (Escape).
''' </summary>
Public Class SplashScreen
    Inherits Form

    Private Const mMinimumDisplayMS As Integer = 1500

    Private mAllowClose As Boolean
    Private mApplicationExit As Boolean
    ' A thread-pool timer: Main_Load spins on the UI thread while it waits for AllowClose.
    Private mTimer As Threading.Timer

    Public ReadOnly Property AllowClose As Boolean
        Get
            Return mAllowClose
        End Get
    End Property

    Public ReadOnly Property ApplicationExit As Boolean
        Get
            Return mApplicationExit
        End Get
    End Property

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 160)
        BackColor = Color.Black
        KeyPreview = True
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .ForeColor = Color.White, .TextAlign = ContentAlignment.MiddleCenter,
                     .Font = New Font("Calibri", 20.0F, FontStyle.Bold), .Text = [Global].gAppName & vbCrLf & "Version " & Application.ProductVersion})
    End Sub

    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles Me.Load
        mTimer = New Threading.Timer(Sub() mAllowClose = True, Nothing, mMinimumDisplayMS, Threading.Timeout.Infinite)
    End Sub

    Private Sub SplashScreen_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            mApplicationExit = True
            mAllowClose = True
        End If
    End Sub
End Class
