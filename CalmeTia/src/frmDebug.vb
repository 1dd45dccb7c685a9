' Shows playback diagnostics read from the player control passed in through oCalroMexRef, along
' with the app's collected warnings, and lets the user toggle debug logging and the
' show-warnings-on-startup preference. Load fills the labels and checkboxes from that control and
' from globals. OK then writes the logging choice back to the control and saves the preference to
' User.config.
Imports Telerik.WinControls

Public Class frmDebug

    ''' <summary>
    ''' The caller must assign this before the form is shown. If it is Nothing, Load ends in the
    ''' catch's message box, leaving the remaining labels unfilled.
    ''' </summary>
    Friend oCalroMexRef As AxCalroMex.AxCalroMexAx

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmDebug_Load(sender As Object, e As EventArgs) Handles Me.Load

        Try

            ' In the old UI mode the form drops its styled colours for the system control colour
            ' and restyles its children.
            If gOldUI = True Then
                Me.BackColor = System.Drawing.SystemColors.Control
                SetOldUIChildren(Me.Controls)
            End If

            lblVideoRenderer.Text = oCalroMexRef.VideoRenderer.ToString()
            lblAudioRenderer.Text = oCalroMexRef.AudioRenderer.ToString()
            lblCurrentResolution.Text = oCalroMexRef.VideoNativeWidth & " x " & oCalroMexRef.VideoNativeHeight
            ' Two decimals are always shown, so 25 displays as "25.00" and 29.97 as "29.97".
            lblCurrentFramerate.Text = FormatNumber(oCalroMexRef.FrameRate, 2)
            lblPreferredDisplaySize.Text = oCalroMexRef.VideoPreferredDisplayWidth & " x " & oCalroMexRef.VideoPreferredDisplayHeight
            lblAspect.Text = oCalroMexRef.VideoAspectRatioWidth & ":" & oCalroMexRef.VideoAspectRatioHeight
            lblVideoType.Text = oCalroMexRef.CurrentVideoType.ToString()
            lblAudioType.Text = oCalroMexRef.CurrentAudioType.ToString()
            lblContainerFormatType.Text = oCalroMexRef.CurrentContainerFormatType.ToString()
            lblAudioChannelCount.Text = oCalroMexRef.AudioChannelCount.ToString()
            lblAudioBitRate.Text = oCalroMexRef.AudioBitRate.ToString()
            lblBitsPerSample.Text = oCalroMexRef.AudioBitsPerSample.ToString()
            lblAudioSampleFrequency.Text = oCalroMexRef.AudioSampleFrequency.ToString()
            ' These four are assigned without ToString and rely on VB's implicit conversion to
            ' text.
            lblCPUSupports.Text = oCalroMexRef.CPUSupportsVideoAcceleration
            lblHardwareAcceleration.Text = oCalroMexRef.VideoHardwareAccelerationAvailable
            lblAccelerateH264.Text = oCalroMexRef.AccelerateH264VideoDecoding
            lblAccelerateMPEG2.Text = oCalroMexRef.AccelerateMpeg2VideoDecoding

            ' With no warnings, listWarnings keeps whatever text it already has.
            If gWarnings.Count > 0 Then
                Dim sWarningList As String = ""
                Dim iLoop As Int16 = 1
                For Each s As String In gWarnings
                    ' Entries are numbered from 1, and each continuation line gets a leading
                    ' space. For example, "A" and "B" + CrLf + "C" become " 1 - A", " 2 - B" and "
                    ' C".
                    sWarningList = sWarningList & " " & iLoop & " - " & Replace(s, vbCrLf, vbCrLf & " ") & vbCrLf
                    iLoop = iLoop + 1
                Next
                listWarnings.Text = sWarningList
            End If

            chkShowWarnings.Checked = gShowWarningsOnStartup

            ' The checkbox is only ever set to checked here, never cleared.
            If oCalroMexRef.LoggingEnabled = True Then
                chkDebugMode.Checked = True
            End If

        Catch ex As Exception
            RadMessageBox.Show("Unable to load debug details." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
       
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try

            If chkDebugMode.Checked = True Then
                ' The output folder is set before logging is switched on, so logs go to the user's
                ' Documents folder.
                oCalroMexRef.LoggingOutputDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                oCalroMexRef.LoggingEnabled = True
            Else
                oCalroMexRef.LoggingEnabled = False
            End If

            ' This saves the global that the checkbox handler already updated. Only this path
            ' persists it.
            InsertConfigValue("ShowWarningsOnStartup", gShowWarningsOnStartup, "User.config", "")

        Catch ex As Exception
            RadMessageBox.Show("Unable to enable/disable debug logging." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Error)
        End Try
        

        ' The form closes even when the catch has shown an error.
        Me.Close()
    End Sub

    Private Sub chkShowWarnings_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowWarnings.CheckedChanged
        ' This changes the in-memory setting at once, even if the dialog is later dismissed
        ' without OK.
        gShowWarningsOnStartup = chkShowWarnings.Checked
    End Sub
End Class
