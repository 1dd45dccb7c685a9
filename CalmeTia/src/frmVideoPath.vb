' Lets the user browse for or type a video storage folder, validates it, and returns a normalized
' path. A caller shows the form modally and, on an OK result, reads VideoBasePath and
' mPathOffline. OK is the only handler that sets DialogResult, so Cancel or closing the window
' leaves both fields untouched.
Imports System.IO
Imports Telerik.WinControls
Public Class frmVideoPath
    ''' <summary>
    ''' Filled only by a successful OK, with trailing backslashes stripped except on a bare drive
    ''' root.
    ''' </summary>
    Friend VideoBasePath As String
    ''' <summary>
    ''' Becomes True when the user confirms a folder that Directory.Exists could not find, and this
    ''' form never resets it.
    ''' </summary>
    Friend mPathOffline As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Events"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnFolderBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderBrowse.Click
        Try
            With FolderBrowserDialog1
                .SelectedPath = ""
                .Description = "Select storage video path"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    txtPath.Text = .SelectedPath
                End If
            End With
        Catch ex As Exception
            ' The text box keeps its contents, so the user can still type the path by hand.
            RadMessageBox.Show("Error opening Windows Folder Browser Dialog! Please enter storage video path manually." & vbLf & vbLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtPath.Text.IndexOfAny(System.IO.Path.GetInvalidPathChars) <> -1 Then
            RadMessageBox.Show("The path entered contains invalid characters. Please remove the invalid characters and try again.", "Path not valid", MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
            Exit Sub
        End If

        If Not Directory.Exists(txtPath.Text) Then
            txtPath.BackColor = Color.Red
            ' Answering No leaves the form open with the box red until the text is edited.
            If RadMessageBox.Show(Me, "The path entered is not valid. Are you sure you want to add this path?", "Path not valid", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then Exit Sub
            mPathOffline = True
        Else
            txtPath.BackColor = Color.White
        End If

        VideoBasePath = txtPath.Text.Trim

        ' For example, "C:\Videos\\" becomes "C:\Videos".
        Do While Strings.Right(VideoBasePath, 1) = "\"
            VideoBasePath = Strings.Left(VideoBasePath, VideoBasePath.Length - 1)
        Loop

        ' A two-character result such as "D:" (from "D:\") gets its backslash back, so it names
        ' the drive root.
        If VideoBasePath.Length = 2 Then
            VideoBasePath = VideoBasePath & "\"
        End If

        ' Setting DialogResult makes the caller's ShowDialog return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub txtPath_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.GotFocus
        If gTabletMode = True Then
            If [Global].GetKeyboardType() = 1 Then [Global].ShowVirtualKeyboard()
        End If
    End Sub

    Private Sub txtPath_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.LostFocus
    End Sub

    Private Sub txtPath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPath.TextChanged
        ' Clears the red marking left by a failed existence check.
        txtPath.BackColor = Color.White
    End Sub

    Private Sub frmVideoPath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If gOldUI Then
            Me.BackColor = SystemColors.Control
            [Global].SetOldUIChildren(Me.Controls)
        End If
    End Sub

#End Region

End Class
