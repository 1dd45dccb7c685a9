' Handles screen rotation, post-load start-up, player setup and button captions for the main form,
' and keeps the Connected or Offline state of each video base path in gArrVideoBasePath current. A
' timer tick starts a background thread that probes every path that is not disabled by listing its
' subfolders, and it sets gVideoPathStatusDirty only when a path changes state. CheckVideoPaths
' does the same probe synchronously, but first pings the host of a UNC path. Almost every
' exception is caught and ignored, so a failure leaves the current state in place.
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Web
Imports System.Math
Imports System.Threading
Imports System.Reflection


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Public Sub DetectScreenRotation(sender As Object, e As System.EventArgs)


        ' Going from Normal back to Maximized, with a short pause between, makes the form lay
        ' itself out again at the new screen size.
        Try
            Me.WindowState = FormWindowState.Normal
            Application.DoEvents()
            Threading.Thread.Sleep(200)
            Me.WindowState = FormWindowState.Maximized
            Application.DoEvents()

            If (Me.CalroMex.FullScreen) Then
                Me.VideoFull()

                Me.VideoFull()
            End If

            If (mFrmInput IsNot Nothing) Then
                ' Centers the input form horizontally and places its top 480 pixels above the
                ' bottom edge; for example, a form width of 1920 and an input width of 400 give X
                ' = 960 - 200 = 760.
                mFrmInput.Location = New Point(CInt(Me.Width / 2 - mFrmInput.Width / 2), Me.Height - 480)
            End If

        Catch ex As Exception

        End Try


    End Sub

    Private WithEvents mTimerFinishPageLoad As New Windows.Forms.Timer
    'This boolean is set to true after the Form_Load routine has completed


    'Perform tasks that must happen after the form's Load event as finished running
    Private Sub mTimerFinishPageLoad_Tick(sender As System.Object, e As System.EventArgs) Handles mTimerFinishPageLoad.Tick
        Try
            ' The timer is stopped first so this work runs only once.
            mTimerFinishPageLoad.Stop()
            Me.Cursor = Cursors.Arrow

            ' Form opacity runs from 0 to 1, so 100 is treated as fully opaque.
            Me.Opacity = 100
            Me.FinishPageLoad()
            mTimerFinishPageLoad.Dispose()
        Catch ex As Exception
            'Do Nothing
        Finally
            ' This is in Finally, so the flag is set even when FinishPageLoad throws.
            bFinishedPageLoad = True
        End Try
    End Sub

    Private Sub CalroMex_Initialized(sender As System.Object, e As System.EventArgs) Handles CalroMex.Initialized
        [Global].gCalroMexInitialized = True

        Me.TabControl1.Enabled = True

        If (Me.lvwPlays.Items.Count > 0) Then
            Me.lvwPlays.SelectedItems.Clear()
            Me.lvwPlays.Focus()
        End If

        If (Me.Visible) Then
            ' Menu settings are applied to the player only while the form is visible.
            Me.CalroMex.AudioEnabled = Not gVideoVolumeMuted
            Me.CalroMex.MaintainVideoAspectRatio = Me.mnuMaintainAspectRatio.Checked
            If (Me.CalroMex.VideoHardwareAccelerationAvailable) Then
                Me.CalroMex.AccelerateH264VideoDecoding = Me.mnuAccelerateH264.Checked
                Me.CalroMex.AccelerateMpeg2VideoDecoding = Me.mnuAccelerateMPEG2.Checked
            End If
            Me.CalroMex.GammaCorrection = Me.mnuGammaCorrection.Checked
            Me.CalroMex.DualVideoEnabled = Me.mnuDualVideo.Checked
            Dim iLevel As Integer
            Dim iBrightnessLevel As Integer = Abs(gBrightnessLevel)
            ' The brightness magnitude is copied into three byte positions and the sign is then
            ' applied; for example, 10 gives 10*65536 + 10*256 + 10 = 657930, and -10 gives
            ' -657930. A level of 0 always gives 0.
            iLevel = CInt(IIf(gBrightnessLevel > 0, 1, -1) * (iBrightnessLevel * 65536.0 + iBrightnessLevel * 256.0 + iBrightnessLevel))
            Me.CalroMex.ColorLevel = iLevel
        End If

        Me.CalroMex.TopForeColor = Color.White
        Me.CalroMex.BottomForeColor = Color.White

        If (gDemoMode) Then
            ' In demo mode, telestration is switched on by simulating a click on its menu item.
            Me.mnuTelestration.PerformClick()
        End If

    End Sub

    Private Sub FinishPageLoad()

        'Load Leagues
        If (gArrVideoBasePath.Count > 0) Then
            ' Leagues are loaded only when at least one video base path is configured.
            Me.LoadLeagues()
        End If

    End Sub

    Private Sub LoadRemote(remoteName As String)
        Me.mRemoteType = remoteName
    End Sub

    Private Sub mnuAdjustBrightness_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdjustBrightness.Click
        Dim frm As New frmBrightness
        frm.oCalroMex = Me.CalroMex
        ShowCursor()
        ' ShowDialog does not dispose the form when it closes, so the form is disposed explicitly
        ' afterwards.
        frm.ShowDialog()
        frm.Dispose()
    End Sub


    ''' <summary>
    ''' Draws one or two caption lines onto a 52-pixel-wide button image. In the Down state the text
    ''' shifts 2 pixels right and down; for example, text 30 pixels wide starts at x = (52 - 30 - 2)
    ''' / 2 = 10, or at 12 when Down. The picture box's current image is disposed before oImage is
    ''' returned.
    ''' </summary>
    Private Function createBtnImage(oPicBox As System.Windows.Forms.PictureBox, oState As btnState, oImage As Image, btnText As String, fontSize As Single, fontColor As Color, Optional btnTextLine2 As String = "", Optional fontSizeLine2 As Single = 0) As Image
        Dim g As System.Drawing.Graphics = Graphics.FromImage(oImage)
        Dim myBrush As New SolidBrush(fontColor)
        Dim drawFont As New System.Drawing.Font("Arial", fontSize, FontStyle.Bold, GraphicsUnit.Point)
        Dim segment As Integer
        Dim sf As Drawing.SizeF

        If (oState = btnState.Down) Then
            segment = 2
        End If

        sf = g.MeasureString(btnText, drawFont)

        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        g.DrawString(btnText, drawFont, myBrush, (52 - sf.Width - 2) / 2 + segment, 5 + segment)

        If (btnTextLine2 <> "") Then
            drawFont.Dispose()
            drawFont = New System.Drawing.Font("Arial", fontSizeLine2, FontStyle.Bold, GraphicsUnit.Point)
            sf = g.MeasureString(btnTextLine2, drawFont)
            g.DrawString(btnTextLine2, drawFont, myBrush, (52 - sf.Width - 2) / 2 + segment, 17 + segment)
        End If

        g.Dispose()
        myBrush.Dispose()
        drawFont.Dispose()
        If (oPicBox.Image IsNot Nothing) Then
            oPicBox.Image.Dispose()
        End If

        Return oImage
    End Function


    Public Sub mTimerCheckVideoPaths_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTimerCheckVideoPaths.Tick

        Try

            ' A new probe thread starts only after the previous one has finished, so at most one
            ' check is in progress.
            If (Not mCheckVideoPathsThread.IsAlive) Then
                mCheckVideoPathsThread = New Thread(AddressOf CheckVideoPathsThread)
                ' As a background thread it does not keep the process alive on exit.
                mCheckVideoPathsThread.IsBackground = True
                mCheckVideoPathsThread.Start()
            End If

            Me.UpdateXBOXBatteryLevel()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckVideoPaths()

        Dim iVideoFolders As IO.DirectoryInfo

        Try

            For Each iPath As VideoPath In gArrVideoBasePath
                'Check path for existence and accessibility
                Try
                    If (iPath.State = VideoPathState.Disabled) Then
                        Continue For
                    End If

                    Try
                        ' For a path such as \\server\share, splitting on the backslash gives "",
                        ' "", "server", "share", so index 2 is the host name, which is pinged with
                        ' a 1000 ms timeout. A path shorter than two characters makes Substring
                        ' throw, and the path is then marked Offline.
                        If (iPath.Path.Substring(0, 2) = "\\") Then
                            If (My.Computer.Network.Ping(iPath.Path.Split("\"c)(2), 1000) = False) Then
                                iPath.State = VideoPathState.Offline
                                Continue For
                            End If
                        End If

                    Catch ex As Exception
                        iPath.State = VideoPathState.Offline
                        Continue For
                    End Try

                    iVideoFolders = New IO.DirectoryInfo(iPath.Path)
                    ' The list of subfolders is discarded; the call serves only as a reachability
                    ' probe, because it throws when the folder cannot be reached.
                    iVideoFolders.GetDirectories()
                    iPath.State = VideoPathState.Connected
                Catch ex As System.IO.IOException
                    ' Exceptions other than IOException leave the path's state unchanged.
                    iPath.State = VideoPathState.Offline
                Catch ex As Exception
                End Try

            Next iPath

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckVideoPathsThread()

        Dim iVideoFolders As IO.DirectoryInfo

        Try
            ' This runs off the UI thread and changes the same VideoPath objects and global flag
            ' that the UI thread reads.
            For Each iPath As VideoPath In gArrVideoBasePath

                Try

                    If (iPath.State = VideoPathState.Disabled) Then
                        Continue For
                    End If

                    iVideoFolders = New IO.DirectoryInfo(iPath.Path)
                    iVideoFolders.GetDirectories()

                    ' Only a change from Offline to Connected, or from Connected to Offline, marks
                    ' the status as dirty, so repeated results raise no flag.
                    If (iPath.State = VideoPathState.Offline) Then
                        iPath.State = VideoPathState.Connected
                        gVideoPathStatusDirty = True
                    End If

                Catch ex As System.IO.IOException
                    If (iPath.State = VideoPathState.Connected) Then
                        iPath.State = VideoPathState.Offline
                        gVideoPathStatusDirty = True
                    End If
                Catch ex As Exception
                End Try

            Next iPath

        Catch ex As Exception

        End Try

    End Sub

    Dim f As Integer

End Class
