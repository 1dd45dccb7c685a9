' Lets the user set the video player's volume and toggle its mute, syncing with shared globals. On
' load it reads the global volume and muted flag to position the slider and choose the mute icon.
' Scrolling pushes the value to the player, the global and the user config file. Muting is
' delegated to a status-strip button supplied by the caller, and this form only tracks its own
' icon state. mPlayer and mBtnMuteStatusStrip need to be assigned before use, or the handlers fall
' into their error messages.
Imports System.Reflection
Imports Telerik.WinControls

Public Class frmVolumeMixer
	Friend mPlayer As AxCalroMex.AxCalroMexAx
	Friend mBtnMuteStatusStrip As Telerik.WinControls.UI.RadButton
	''' <summary>
	''' Starts as Unmuted, and Load switches it to Muted only when gVideoVolumeMuted is set, so it
	''' follows the icon rather than querying the player.
	''' </summary>
	Private mMuted As eMutedState = eMutedState.Unmuted
	Friend StatusBar As UserControls.VisionStatusBarControl

	Private Enum eMutedState
		Muted
		Unmuted
	End Enum

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub frmVolumeMixer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If gOldUI Then
                Me.BackColor = SystemColors.ControlLight
                SetOldUIChildren(Me.Controls)
                GroupBox1.ForeColor = Color.Black
            End If

            sliderVideoVolume.Value = CInt(gVideoVolume)

            If gVideoVolumeMuted Then
                ' Disposing the current image before assigning a new one releases the old bitmap
                ' on every swap.
                btnMuteVideoVolume.Image.Dispose()
                btnMuteVideoVolume.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.VolumeMuted.png"))
                ToolTip1.SetToolTip(btnMuteVideoVolume, "Unmute Video")
                mMuted = eMutedState.Muted
            Else
                btnMuteVideoVolume.Image.Dispose()
                btnMuteVideoVolume.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.VolumeUnMuted.png"))
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error loading Volume Mixer." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Sub
    Private Sub btnMuteVideoVolume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMuteVideoVolume.Click
        Try
            ' The status-strip button performs the actual mute toggle, and this form then flips
            ' only its own icon, tooltip and mMuted, so the two stay in step only if they started
            ' in step.
            mBtnMuteStatusStrip.PerformClick()

            If mMuted = eMutedState.Muted Then
                btnMuteVideoVolume.Image.Dispose()
                btnMuteVideoVolume.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.VolumeUnMuted.png"))
                ToolTip1.SetToolTip(btnMuteVideoVolume, "Mute Video")
                mMuted = eMutedState.Unmuted
            Else
                btnMuteVideoVolume.Image.Dispose()
                btnMuteVideoVolume.Image = Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.VolumeMuted.png"))
                ToolTip1.SetToolTip(btnMuteVideoVolume, "Unmute Video")
                mMuted = eMutedState.Muted
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error setting mute setting for Video Volume." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub sliderVideoVolume_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles sliderVideoVolume.Scroll
        Try
            mPlayer.Volume = sliderVideoVolume.Value
            ' The slider value is narrowed to Short for the global, then widened back to Integer
            ' and saved as text, so a value of 75 is stored as "75".
            gVideoVolume = CShort(sliderVideoVolume.Value)
            InsertConfigValue("VideoVolume", CStr(CInt(gVideoVolume)), "User.config", "")
        Catch ex As Exception
            RadMessageBox.Show("Error setting Video Volume." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub
End Class
