Option Explicit On

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices
Imports SYRITRAMessageBox.Messagebox
Imports System.ComponentModel
Imports SYRITRADownloadFileAsync.DownloadFileAsync
Imports System.Net.Sockets
Imports System.Security.Permissions
Imports SYRITRAEncryption
Imports System.Xml
Imports System.Xml.XPath
Imports SYRITRA.PowerPoint
Imports System.Media
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class Form1

  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Adds handling for two Windows messages after the base form has processed every message.
  ''' WM_COPYDATA text sent from another process goes to LoadPlaysMessageReceived. WM_DEVICECHANGE
  ''' volume arrivals and removals update the entries in gArrVideoBasePath and prompt the user.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

    Try
      ' The base handler runs first for every message, so this override only adds behavior and
      ' never suppresses default processing.
      MyBase.WndProc(m)
      ' Get the message that was sent.
      Dim DBV As DEV_BROADCAST_VOLUME
      ' For WM_COPYDATA, cbData is the byte count read as ANSI text, and setting Result to 1 tells
      ' the sending process the data was accepted.
      Dim DriveLetter As String

      If m.Msg = WM_COPYDATA Then


        ' m.LParam will hold a pointer to a CopyData structure.
        Dim _cd As CopyData = CType(m.GetLParam(GetType(CopyData)), CopyData)

        ' Marshal the dataStruct from a pointer to a String.
        Dim _msg As String = Marshal.PtrToStringAnsi(_cd.lpData, _cd.cbData)

        ' Now pass _msg along to your UI class in which ever manner you see fit.
        LoadPlaysMessageReceived(_msg)

        ' Report that you handled the message.
        m.Result = New IntPtr(1)

      ElseIf m.Msg = WM_DEVICECHANGE Then
        'This is what is called when we get a volume change.


        If m.WParam = DBT_DEVICEARRIVAL Then
          'We are experiencing a drive or memory card being plugged in.

          Dim dbcd As DEV_BROADCAST_HDR = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
          ' The header is read first because only a volume notification may be reread from the
          ' same pointer as the larger DEV_BROADCAST_VOLUME structure. Other device types are
          ' ignored.
          If dbcd.dbch_devicetype = DBT_DEVTYP_VOLUME Then
            DBV = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
            ' The unit mask is turned into a letter with ":\" appended, e.g. "E:\", and that root
            ' is what the DCIM and Media folders are combined with.
            DriveLetter = CStr(GetDriveLetterFromMask(DBV.dbcv_unitmask)) & ":\"

            'check for vision dvr
            If Directory.Exists(System.IO.Path.Combine(DriveLetter, "DCIM")) Then
              ' A DCIM folder decides the branch even without Recordings.xml, in which case no
              ' prompt is shown and the Media folder on the same drive is not checked.
              If File.Exists(System.IO.Path.Combine(DriveLetter, "DCIM\Recordings.xml")) Then
                ShowCursor()
                If SYRITRAMessageBox.Messagebox.Show("Vision DVR drive detected, do you want to open Vision DVR recordings?", "Drive Detected", SYRITRAMessageBox.Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Me) = SYRITRAMessageBox.Messagebox.DialogResult.Yes Then
                  ' The path is handed over through mLoadRecordingsPathOnStartup before the menu
                  ' click, so the open-recording handler can read it.
                  mLoadRecordingsPathOnStartup = System.IO.Path.Combine(DriveLetter, "DCIM\Recordings.xml")
                  mnuFile_OpenVisionDVRRecording.PerformClick()
                End If
              End If
            ElseIf Directory.Exists(System.IO.Path.Combine(DriveLetter, "Media")) Then

              Dim bMediaExists As Boolean = False
              For Each VideoPath As VideoPath In gArrVideoBasePath
                ' Paths are compared case-insensitively, with and without a trailing backslash, so
                ' "e:\media" and "E:\Media\" both match drive E.
                If UCase(VideoPath.Path) = UCase(System.IO.Path.Combine(DriveLetter, "Media")) Or UCase(VideoPath.Path) = UCase(System.IO.Path.Combine(DriveLetter, "Media\")) Then
                  bMediaExists = True
                  ' A Disabled path stays Disabled here; only Offline is switched back to
                  ' Connected.
                  If VideoPath.State = VideoPathState.Offline Then
                    VideoPath.State = VideoPathState.Connected
                  End If

                  ShowCursor()
                  If SYRITRAMessageBox.Messagebox.Show("Media drive plugged in. Do you want to refresh the 'Week' tab?", "Drive Detected", SYRITRAMessageBox.Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Me) = SYRITRAMessageBox.Messagebox.DialogResult.Yes Then
                    gVideoPathStatusDirty = True
                    RefreshBasicTabIfNeeded()
                  End If
                  ' Only the first matching entry is handled, so each arrival gives at most one
                  ' refresh prompt.
                  Exit For
                End If
              Next

              ' No configured path matched this drive's Media folder, so adding it is offered, and
              ' the whole path list is then written back to App.config.
              If Not bMediaExists Then
                ShowCursor()
                If SYRITRAMessageBox.Messagebox.Show("New media drive plugged in. Do you want to add the '" & System.IO.Path.Combine(DriveLetter, "Media") & "' path to your video paths?", "Drive Detected", SYRITRAMessageBox.Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Me) = SYRITRAMessageBox.Messagebox.DialogResult.Yes Then
                  Dim NewVideoPath As New VideoPath(System.IO.Path.Combine(DriveLetter, "Media"), VideoPathState.Connected)
                  gArrVideoBasePath.Add(NewVideoPath)

                  gVideoPathStatusDirty = True
                  RefreshBasicTabIfNeeded()

                  'update App.Config entry
                  Dim sVideoBasePathAppConfig As String = ""
                  For Each VideoPath As VideoPath In gArrVideoBasePath
                    If VideoPath.State <> VideoPathState.Disabled Then
                      ' Each entry is saved as path plus "|1" unless it is Disabled, which gets
                      ' "|0". For example, "D:\Media|1,E:\Media|0" is what remains once the
                      ' trailing comma is removed below.
                      sVideoBasePathAppConfig = sVideoBasePathAppConfig & VideoPath.Path & "|1" & ","
                    Else
                      sVideoBasePathAppConfig = sVideoBasePathAppConfig & VideoPath.Path & "|0" & ","
                    End If
                  Next
                  'Remove last comma delimeter
                  sVideoBasePathAppConfig = (Microsoft.VisualBasic.Left(sVideoBasePathAppConfig, sVideoBasePathAppConfig.Length - 1))

                  'create app.config entry
                  InsertConfigValue("videoBasePath", sVideoBasePathAppConfig, "App.config", "")
                End If
              End If
            End If
          End If

        ElseIf m.WParam = DBT_DEVICEREMOVECOMPLETE Or m.WParam = DBT_DEVICEREMOVEPENDING Then
          'Here an item has been removed.

          Dim dbcd As DEV_BROADCAST_HDR = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_HDR)), DEV_BROADCAST_HDR)
          If dbcd.dbch_devicetype = DBT_DEVTYP_VOLUME Then
            DBV = CType(Marshal.PtrToStructure(m.LParam, GetType(DEV_BROADCAST_VOLUME)), DEV_BROADCAST_VOLUME)
            DriveLetter = CStr(GetDriveLetterFromMask(DBV.dbcv_unitmask)) & ":\"

            'Check if drive is in use
            If Me.CalroMex.CurrentMedia.Contains(DriveLetter) Then
              ' When the current media path contains the removed root, the user is warned and the
              ' handler returns early, so no path entry is marked Offline.
              SYRITRAMessageBox.Messagebox.Show("Drive " & DriveLetter & " was unplugged while in use. SYRITRA Vision may need to be restarted.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Me)
              If Me.CalroMex.FullScreen Then
                VideoFull()
              End If
              Exit Sub
            End If
            For Each VideoPath As VideoPath In gArrVideoBasePath
              If UCase(VideoPath.Path) = UCase(System.IO.Path.Combine(DriveLetter, "Media")) Or UCase(VideoPath.Path) = UCase(System.IO.Path.Combine(DriveLetter, "Media\")) Then
                If VideoPath.State = VideoPathState.Connected Then
                  ' The dirty flag and refresh apply to any matching path, but only a Connected
                  ' one becomes Offline; a Disabled one keeps its state.
                  VideoPath.State = VideoPathState.Offline
                End If
                gVideoPathStatusDirty = True
                RefreshBasicTabIfNeeded()
                Exit For
              End If
            Next
          End If
        End If
      End If
    Catch ex As Exception
      ' Exceptions are reported only for the two handled messages; for any other message they are
      ' swallowed silently.
      If m.Msg = WM_DEVICECHANGE Or m.Msg = WM_COPYDATA Then
        SYRITRAMessageBox.Messagebox.Show(ex.Message, gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.DefaultButton1, Me)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Creates a new timer on each call. StartTimer, StopTimer and ResetTimer all use mTmr, so this
  ''' must run before any of them.
  ''' </summary>
  Public Sub InitTimer(ByVal interval As Integer)
    mTmr = New System.Windows.Forms.Timer

    mTmr.Interval = interval
    mTmr.Start()
    AddHandler mTmr.Tick, AddressOf Me.IdleTimeReached
  End Sub

  Public Sub StartTimer()
    mTmr.Start()
  End Sub

  Public Sub StopTimer()
    mTmr.Stop()
  End Sub

  ''' <summary>
  ''' Stop followed by Start restarts the full interval. The call is ignored while mSuspendTimer is
  ''' set, which IdleTimeReached does for the length of its reset.
  ''' </summary>
  Public Sub ResetTimer(ByVal msg As Integer)
    If mSuspendTimer Then
      Return
    End If

    mTmr.Stop()
    mTmr.Start()
  End Sub

  ''' <summary>
  ''' Stopping first makes the tick act once. The timer is left stopped after the form returns to
  ''' its starting state, until StartTimer or ResetTimer runs again.
  ''' </summary>
  Private Sub IdleTimeReached(ByVal sender As Object, ByVal e As System.EventArgs)
    mTmr.Stop()
    mSuspendTimer = True

    'Stop game
    If Me.CalroMex.FullScreen Then
      Me.CalroMex.FullScreen = False
    End If
    ClearTelestration()
    Me.btnClear.PerformClick()
    Me.TabControl1.SelectedIndex = 0
    ' Index 0 assumes both combo boxes already hold items.
    Me.cboClubTeam.SelectedIndex = 0
    'clear games
    Me.cboGamesTeam.Items.Clear()
    Me.btnRefreshGames.PerformClick()
    mSuspendTimer = False
  End Sub

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    System.Windows.Forms.Application.EnableVisualStyles()
    InitializeComponent()
    ' The hosted control of this menu item is used as a ComboBox, and its items are painted by
    ' combo_DrawItem.
    Dim combo As ComboBox = mnuDrpFullScreenMonitor.Control  '04.05.2010

    combo.DrawMode = DrawMode.OwnerDrawVariable
    AddHandler combo.DrawItem, AddressOf combo_DrawItem

    'this sets the top border line of the video area
    Me.CalroMex.Height = 360

    ' The label is placed at the video control's left edge and just below its bottom, so it has to
    ' come after the height is set.
    lblBottomText.Location = (New Point(Me.CalroMex.Location.X, Me.CalroMex.Location.Y + Me.CalroMex.Height))
    lblBottomText.BringToFront()

  End Sub

  'Form overrides dispose to clean up the component list.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Designer components are disposed only on an explicit Dispose, not during finalization.
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)

  End Sub

End Class
