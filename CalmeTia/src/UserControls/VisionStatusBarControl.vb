' Shows a grid of header and value pairs (game key, status, play, play id, media file, remote,
' command, monitors, media center, search time, progress), plus a mute button, a download icon and
' a stop button. Almost every property passes straight through to a designer-created child
' control's colour, font or text. Text setters go through SetTextThreadSafe or the
' InvokeControlAction helpers so that they can be called from any thread; colour and font setters
' touch the controls directly. Button clicks are only re-raised as this control's own events, so
' the host decides what muting or stopping means and pushes any result back, for example through
' IsMuted. CellPaint reads BorderColor on every repaint, and the status-header click reads
' StatusHeaderBackColor, so both colours should be set before the control is shown and used.
Imports System.Drawing.Drawing2D
Imports System.IO

Namespace UserControls
Public Class VisionStatusBarControl
    ' Resource Images
    Private ReadOnly volumeUnmutedImage As Image = Helpers.GetImageResource("VolumeUnMutedWhite.png")
    Private ReadOnly volumeMutedImage As Image = Helpers.GetImageResource("VolumeMutedWhite.png")
    Private ReadOnly mediaCenterDownloadActiveImage As Image = Helpers.GetImageResource("CloudDownload.png")

    ' Events
    Public Event VolumeButtonClicked As EventHandler(Of EventArgs)
    ''' <summary>
    ''' Raised only from btnStopCloudDownload's click. The control does not hide the download icon
    ''' or change any status text itself; the handler has to do that through the matching
    ''' properties.
    ''' </summary>
    Public Event StopCloudDownload As EventHandler(Of EventArgs)

    ' Member Variables
    Private _borderColor As Color
    ''' <summary>
    ''' Changed only through the IsMuted setter, which keeps it in step with the mute button's
    ''' image.
    ''' </summary>
    Private _isMuted As Boolean
    ''' <summary>
    ''' Never applied to the label directly. It is only the reference colour that the status-header
    ''' click handler compares against and restores.
    ''' </summary>
    Private _statusHeaderBackColor As Color

    ' Properties
    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            ' Nothing invalidates the table here, so a new border colour shows up only the next
            ' time the cells are repainted.
            _borderColor = value
        End Set
    End Property
    Public Property IsMuted As Boolean
        Get
            Return _isMuted
        End Get
        Set(value As Boolean)
            ' Setting the same value again still reassigns the image. Unlike the text setters,
            ' this one does not marshal to the UI thread, so it should be called from the thread
            ' that owns the control.
            _isMuted = value
            If _isMuted Then
                btnVolumeMute.Image = volumeMutedImage
            Else
                btnVolumeMute.Image = volumeUnmutedImage
            End If
        End Set
    End Property

    ''' <summary>
    ''' The colour and font properties of every section follow this pattern: they read and write the
    ''' child label directly, with no stored copy and no thread marshalling.
    ''' </summary>
    Public Property GameKeyHeaderColor As Color
        Get
            Return lblGameKeyHeader.ForeColor
        End Get
        Set(value As Color)
            lblGameKeyHeader.ForeColor = value
        End Set
    End Property
    Public Property GameKeyHeaderBackColor As Color
        Get
            Return lblGameKeyHeader.BackColor
        End Get
        Set(value As Color)
            lblGameKeyHeader.BackColor = value
        End Set
    End Property
    Public Property GameKeyHeaderFont As Font
        Get
            Return lblGameKeyHeader.Font
        End Get
        Set(value As Font)
            lblGameKeyHeader.Font = value
        End Set
    End Property
    Public Property GameKeyColor As Color
        Get
            Return lblGameKey.ForeColor
        End Get
        Set(value As Color)
            lblGameKey.ForeColor = value
        End Set
    End Property
    Public Property GameKeyBackColor As Color
        Get
            Return lblGameKey.BackColor
        End Get
        Set(value As Color)
            lblGameKey.BackColor = value
        End Set
    End Property
    Public Property GameKeyFont As Font
        Get
            Return lblGameKey.Font
        End Get
        Set(value As Font)
            lblGameKey.Font = value
        End Set
    End Property
    Public Property GameKey As String
        Get
            Return lblGameKey.Text
        End Get
        Set(value As String)
            ' The getter reads lblGameKey.Text directly, but the setter goes through
            ' SetTextThreadSafe, like the other single-value text properties in this control.
            lblGameKey.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property StatusHeaderColor As Color
        Get
            Return lblStatusHeader.ForeColor
        End Get
        Set(value As Color)
            lblStatusHeader.ForeColor = value
        End Set
    End Property
    Public Property StatusHeaderBackColor As Color
        Get
            Return _statusHeaderBackColor
        End Get
        Set(value As Color)
            ' Storing the colour does not repaint lblStatusHeader. The label only takes this
            ' colour when it is clicked while showing a different back colour (see
            ' lblStatusHeader_Click).
            _statusHeaderBackColor = value
        End Set
    End Property
    Public Property StatusHeaderFont As Font
        Get
            Return lblStatusHeader.Font
        End Get
        Set(value As Font)
            lblStatusHeader.Font = value
        End Set
    End Property
    Public Property StatusColor As Color
        Get
            Return lblStatus.ForeColor
        End Get
        Set(value As Color)
            lblStatus.ForeColor = value
        End Set
    End Property
    Public Property StatusBackColor As Color
        Get
            Return lblStatus.BackColor
        End Get
        Set(value As Color)
            lblStatus.BackColor = value
        End Set
    End Property
    Public Property StatusFont As Font
        Get
            Return lblStatus.Font
        End Get
        Set(value As Font)
            lblStatus.Font = value
        End Set
    End Property
    Public Property Status As String
        Get
            Return lblStatus.Text
        End Get
        Set(value As String)
            ' Same pattern as GameKey: the write goes through SetTextThreadSafe, and the read
            ' returns whatever the label currently shows.
            lblStatus.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property PlayHeaderColor As Color
        Get
            Return lblPlayHeader.ForeColor
        End Get
        Set(value As Color)
            lblPlayHeader.ForeColor = value
        End Set
    End Property
    Public Property PlayHeaderBackColor As Color
        Get
            Return lblPlayHeader.BackColor
        End Get
        Set(value As Color)
            lblPlayHeader.BackColor = value
        End Set
    End Property
    Public Property PlayHeaderFont As Font
        Get
            Return lblPlayHeader.Font
        End Get
        Set(value As Font)
            lblPlayHeader.Font = value
        End Set
    End Property
    Public Property PlayColor As Color
        Get
            Return lblPlay.ForeColor
        End Get
        Set(value As Color)
            lblPlay.ForeColor = value
        End Set
    End Property
    Public Property PlayBackColor As Color
        Get
            Return lblPlay.BackColor
        End Get
        Set(value As Color)
            lblPlay.BackColor = value
        End Set
    End Property
    Public Property PlayFont As Font
        Get
            Return lblPlay.Font
        End Get
        Set(value As Font)
            lblPlay.Font = value
        End Set
    End Property
    Public Property Play As String
        Get
            Return lblPlay.Text
        End Get
        Set(value As String)
            lblPlay.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property PlayIdHeaderColor As Color
        Get
            Return lblPlayIdHeader.ForeColor
        End Get
        Set(value As Color)
            lblPlayIdHeader.ForeColor = value
        End Set
    End Property
    Public Property PlayIdHeaderBackColor As Color
        Get
            Return lblPlayIdHeader.BackColor
        End Get
        Set(value As Color)
            lblPlayIdHeader.BackColor = value
        End Set
    End Property
    Public Property PlayIdHeaderFont As Font
        Get
            Return lblPlayIdHeader.Font
        End Get
        Set(value As Font)
            lblPlayIdHeader.Font = value
        End Set
    End Property
    Public Property PlayIdColor As Color
        Get
            Return lblPlayId.ForeColor
        End Get
        Set(value As Color)
            lblPlayId.ForeColor = value
        End Set
    End Property
    Public Property PlayIdBackColor As Color
        Get
            Return lblPlayId.BackColor
        End Get
        Set(value As Color)
            lblPlayId.BackColor = value
        End Set
    End Property
    Public Property PlayIdFont As Font
        Get
            Return lblPlayId.Font
        End Get
        Set(value As Font)
            lblPlayId.Font = value
        End Set
    End Property
    Public Property PlayId As String
        Get
            Return lblPlayId.Text
        End Get
        Set(value As String)
            lblPlayId.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property MediaFileHeaderColor As Color
        Get
            Return lblMediaFileHeader.ForeColor
        End Get
        Set(value As Color)
            lblMediaFileHeader.ForeColor = value
        End Set
    End Property
    Public Property MediaFileHeaderBackColor As Color
        Get
            Return lblMediaFileHeader.BackColor
        End Get
        Set(value As Color)
            lblMediaFileHeader.BackColor = value
        End Set
    End Property
    Public Property MediaFileHeaderFont As Font
        Get
            Return lblMediaFileHeader.Font
        End Get
        Set(value As Font)
            lblMediaFileHeader.Font = value
        End Set
    End Property

    Public Property MediaFileColor As Color
        Get
            Return lblMediaFile.ForeColor
        End Get
        Set(value As Color)
            lblMediaFile.ForeColor = value
        End Set
    End Property
    Public Property MediaFileBackColor As Color
        Get
            Return lblMediaFile.BackColor
        End Get
        Set(value As Color)
            lblMediaFile.BackColor = value
        End Set
    End Property
    Public Property MediaFileFont As Font
        Get
            Return lblMediaFile.Font
        End Get
        Set(value As Font)
            lblMediaFile.Font = value
        End Set
    End Property
    Public Property MediaFile As String
        Get
            Return lblMediaFile.Text
        End Get
        Set(value As String)
            ' The label shows only the file-name part, while the tooltip keeps the full value. For
            ' example, "C:\media\clip.mp4" displays "clip.mp4" and shows the whole path on hover.
            ' Null or empty clears both the label and the tooltip. Because the getter returns the
            ' label text, reading MediaFile back gives the short name, plus any chunk suffix,
            ' rather than the path. The update runs through the async invoke helper, so a read
            ' straight after a set may still see the old text.
            lblMediaFile.InvokeControlActionAsync(Sub(cntrl)
                                                      If String.IsNullOrEmpty(value) Then
                                                          lblMediaFile.Text = ""
                                                          ToolTip1.SetToolTip(lblMediaFile, "")
                                                      Else
                                                          lblMediaFile.Text = Path.GetFileName(value)
                                                          ToolTip1.SetToolTip(lblMediaFile, value)
                                                      End If
                                                  End Sub)
        End Set
    End Property
    ''' <summary>
    ''' Write-only: the value is appended to whatever the label shows and never replaces it. For
    ''' example, after MediaFile "clip.mp4" and a chunk of "3" the label reads "clip.mp4: 3", and a
    ''' further chunk of "4" gives "clip.mp4: 3: 4". Setting MediaFile again is what resets it. Null
    ''' or empty chunks leave the text unchanged, and the tooltip is never touched here.
    ''' </summary>
    Public WriteOnly Property MediaFileChunk As String
        Set(value As String)
            lblMediaFile.InvokeControlActionAsync(Sub(cntrl)
                                                      If Not String.IsNullOrEmpty(value) Then
                                                          lblMediaFile.Text &= ": " & value
                                                      End If
                                                  End Sub)
        End Set
    End Property

    Public Property RemoteHeaderColor As Color
        Get
            Return lblRemoteHeader.ForeColor
        End Get
        Set(value As Color)
            lblRemoteHeader.ForeColor = value
        End Set
    End Property
    Public Property RemoteHeaderBackColor As Color
        Get
            Return lblRemoteHeader.BackColor
        End Get
        Set(value As Color)
            lblRemoteHeader.BackColor = value
        End Set
    End Property
    Public Property RemoteHeaderFont As Font
        Get
            Return lblRemoteHeader.Font
        End Get
        Set(value As Font)
            lblRemoteHeader.Font = value
        End Set
    End Property
    Public Property RemoteColor As Color
        Get
            Return lblRemote.ForeColor
        End Get
        Set(value As Color)
            lblRemote.ForeColor = value
        End Set
    End Property
    Public Property RemoteBackColor As Color
        Get
            Return lblRemote.BackColor
        End Get
        Set(value As Color)
            lblRemote.BackColor = value
        End Set
    End Property
    Public Property RemoteFont As Font
        Get
            Return lblRemote.Font
        End Get
        Set(value As Font)
            lblRemote.Font = value
        End Set
    End Property
    Public Property Remote As String
        Get
            Return lblRemote.Text
        End Get
        Set(value As String)
            lblRemote.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property CommandHeaderColor As Color
        Get
            Return lblCommandHeader.ForeColor
        End Get
        Set(value As Color)
            lblCommandHeader.ForeColor = value
        End Set
    End Property
    Public Property CommandHeaderBackColor As Color
        Get
            Return lblCommandHeader.BackColor
        End Get
        Set(value As Color)
            lblCommandHeader.BackColor = value
        End Set
    End Property
    Public Property CommandHeaderFont As Font
        Get
            Return lblCommandHeader.Font
        End Get
        Set(value As Font)
            lblCommandHeader.Font = value
        End Set
    End Property
    Public Property CommandColor As Color
        Get
            Return lblCommand.ForeColor
        End Get
        Set(value As Color)
            lblCommand.ForeColor = value
        End Set
    End Property
    Public Property CommandBackColor As Color
        Get
            Return lblCommand.BackColor
        End Get
        Set(value As Color)
            lblCommand.BackColor = value
        End Set
    End Property
    Public Property CommandFont As Font
        Get
            Return lblCommand.Font
        End Get
        Set(value As Font)
            lblCommand.Font = value
        End Set
    End Property
    Public Property Command As String
        Get
            Return lblCommand.Text
        End Get
        Set(value As String)
            lblCommand.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property MonitorsHeaderColor As Color
        Get
            Return lblMonitorsHeader.ForeColor
        End Get
        Set(value As Color)
            lblMonitorsHeader.ForeColor = value
        End Set
    End Property
    Public Property MonitorsHeaderBackColor As Color
        Get
            Return lblMonitorsHeader.BackColor
        End Get
        Set(value As Color)
            lblMonitorsHeader.BackColor = value
        End Set
    End Property
    Public Property MonitorsHeaderFont As Font
        Get
            Return lblMonitorsHeader.Font
        End Get
        Set(value As Font)
            lblMonitorsHeader.Font = value
        End Set
    End Property
    Public Property MonitorsColor As Color
        Get
            Return lblMonitors.ForeColor
        End Get
        Set(value As Color)
            lblMonitors.ForeColor = value
        End Set
    End Property
    Public Property MonitorsBackColor As Color
        Get
            Return lblMonitors.BackColor
        End Get
        Set(value As Color)
            lblMonitors.BackColor = value
        End Set
    End Property
    Public Property MonitorsFont As Font
        Get
            Return lblMonitors.Font
        End Get
        Set(value As Font)
            lblMonitors.Font = value
        End Set
    End Property
    Public Property Monitors As String
        Get
            Return lblMonitors.Text
        End Get
        Set(value As String)
            lblMonitors.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property MediaCenterHeaderColor As Color
        Get
            Return lblMediaCenterHeader.ForeColor
        End Get
        Set(value As Color)
            lblMediaCenterHeader.ForeColor = value
        End Set
    End Property
    Public Property MediaCenterHeaderBackColor As Color
        Get
            Return lblMediaCenterHeader.BackColor
        End Get
        Set(value As Color)
            lblMediaCenterHeader.BackColor = value
        End Set
    End Property
    Public Property MediaCenterHeaderFont As Font
        Get
            Return lblMediaCenterHeader.Font
        End Get
        Set(value As Font)
            lblMediaCenterHeader.Font = value
        End Set
    End Property
    Public Property MediaCenterStatusColor As Color
        Get
            Return lblMediaCenterStatus.ForeColor
        End Get
        Set(value As Color)
            lblMediaCenterStatus.ForeColor = value
        End Set
    End Property
    Public Property MediaCenterStatusBackColor As Color
        Get
            Return lblMediaCenterStatus.BackColor
        End Get
        Set(value As Color)
            lblMediaCenterStatus.BackColor = value
        End Set
    End Property
    ''' <summary>
    ''' The flicker colours and the Flicker switch are forwarded as they stand to
    ''' lblMediaCenterStatus's own members; this control keeps no state for them.
    ''' </summary>
    Public Property MediaCenterStatusBackFlickerColor As Color
        Get
            Return lblMediaCenterStatus.BackFlickerColor
        End Get
        Set(value As Color)
            lblMediaCenterStatus.BackFlickerColor = value
        End Set
    End Property
    Public Property MediaCenterStatusForeFlickerColor As Color
        Get
            Return lblMediaCenterStatus.ForeFlickerColor
        End Get
        Set(value As Color)
            lblMediaCenterStatus.ForeFlickerColor = value
        End Set
    End Property
    Public Property MediaCenterStatusFlicker As Boolean
        Get
            Return lblMediaCenterStatus.Flicker
        End Get
        Set(value As Boolean)
            lblMediaCenterStatus.Flicker = value
        End Set
    End Property
    Public Property MediaCenterStatusFont As Font
        Get
            Return lblMediaCenterStatus.Font
        End Get
        Set(value As Font)
            lblMediaCenterStatus.Font = value
        End Set
    End Property
    Public Property MediaCenterStatus As String
        Get
            Return lblMediaCenterStatus.Text
        End Get
        Set(value As String)
            lblMediaCenterStatus.SetTextThreadSafe(value)
        End Set
    End Property
    ''' <summary>
    ''' Visibility here is whether a background image is present, not the PictureBox's Visible
    ''' property, so the box keeps its place in the table either way. The getter is True exactly
    ''' when BackgroundImage is set. Zoom scales the download icon to fit the box while keeping its
    ''' aspect ratio.
    ''' </summary>
    Public Property MediaCenterActiveIconVisible As Boolean
        Get
            Return pbxMediaCenterActiveIcon.BackgroundImage IsNot Nothing
        End Get
        Set(value As Boolean)
            If value Then
                pbxMediaCenterActiveIcon.BackgroundImage = mediaCenterDownloadActiveImage
                pbxMediaCenterActiveIcon.BackgroundImageLayout = ImageLayout.Zoom
            Else
                pbxMediaCenterActiveIcon.BackgroundImage = Nothing
                pbxMediaCenterActiveIcon.BackgroundImageLayout = ImageLayout.None
            End If
        End Set
    End Property

    Public Property SearchTimeHeaderColor As Color
        Get
            Return lblSearchTimeHeader.ForeColor
        End Get
        Set(value As Color)
            lblSearchTimeHeader.ForeColor = value
        End Set
    End Property
    Public Property SearchTimeHeaderBackColor As Color
        Get
            Return lblSearchTimeHeader.BackColor
        End Get
        Set(value As Color)
            lblSearchTimeHeader.BackColor = value
        End Set
    End Property
    Public Property SearchTimeHeaderFont As Font
        Get
            Return lblSearchTimeHeader.Font
        End Get
        Set(value As Font)
            lblSearchTimeHeader.Font = value
        End Set
    End Property
    Public Property SearchTimeColor As Color
        Get
            Return lblSearchTime.ForeColor
        End Get
        Set(value As Color)
            lblSearchTime.ForeColor = value
        End Set
    End Property
    Public Property SearchTimeBackColor As Color
        Get
            Return lblSearchTime.BackColor
        End Get
        Set(value As Color)
            lblSearchTime.BackColor = value
        End Set
    End Property
    Public Property SearchTimeFont As Font
        Get
            Return lblSearchTime.Font
        End Get
        Set(value As Font)
            lblSearchTime.Font = value
        End Set
    End Property
    Public Property SearchTime As String
        Get
            Return lblSearchTime.Text
        End Get
        Set(value As String)
            lblSearchTime.SetTextThreadSafe(value)
        End Set
    End Property

    Public Property ProgressHeaderColor As Color
        Get
            Return lblProgressHeader.ForeColor
        End Get
        Set(value As Color)
            lblProgressHeader.ForeColor = value
        End Set
    End Property
    Public Property ProgressHeaderBackColor As Color
        Get
            Return lblProgressHeader.BackColor
        End Get
        Set(value As Color)
            lblProgressHeader.BackColor = value
        End Set
    End Property
    Public Property ProgressHeaderFont As Font
        Get
            Return lblProgressHeader.Font
        End Get
        Set(value As Font)
            lblProgressHeader.Font = value
        End Set
    End Property
    ''' <summary>
    ''' The progress colours and font go to rpbrProgress rather than to a label, because this
    ''' section's value is shown as a bar.
    ''' </summary>
    Public Property ProgressColor As Color
        Get
            Return rpbrProgress.ForeColor
        End Get
        Set(value As Color)
            rpbrProgress.ForeColor = value
        End Set
    End Property
    Public Property ProgressBackColor As Color
        Get
            Return rpbrProgress.BackColor
        End Get
        Set(value As Color)
            rpbrProgress.BackColor = value
        End Set
    End Property
    Public Property ProgressFont As Font
        Get
            Return rpbrProgress.Font
        End Get
        Set(value As Font)
            rpbrProgress.Font = value
        End Set
    End Property
    ''' <summary>
    ''' This is the only section whose header text can be set through the control; the other headers
    ''' keep their designer text.
    ''' </summary>
    Public Property ProgressHeader As String
        Get
            Return lblProgressHeader.Text
        End Get
        Set(value As String)
            lblProgressHeader.SetTextThreadSafe(value)
        End Set
    End Property
    Public Property ProgressMaximum As Integer
        Get
            Return rpbrProgress.Maximum
        End Get
        Set(value As Integer)
            ' Maximum and Value1 are set through InvokeControlAction, not the Async variant that
            ' MediaFile uses. The getters read the bar directly.
            rpbrProgress.InvokeControlAction(Sub(cntrl)
                                                 rpbrProgress.Maximum = value
                                             End Sub)
        End Set
    End Property
    Public Property ProgressValue As Integer
        Get
            Return rpbrProgress.Value1
        End Get
        Set(value As Integer)
            rpbrProgress.InvokeControlAction(Sub(cntrl)
                                                 rpbrProgress.Value1 = value
                                             End Sub)
        End Set
    End Property

    ' Event Procedures
    Private Sub btnVolumeMute_Click(sender As Object, e As EventArgs) Handles btnVolumeMute.Click
        ' Only reports the click; mute state and the button image stay unchanged here.
        RaiseEvent VolumeButtonClicked(Me, New EventArgs())
    End Sub
    Private Sub lblStatusHeader_Click(sender As Object, e As EventArgs) Handles lblStatusHeader.Click
        ' Toggles between the stored StatusHeaderBackColor and a fixed dark grey. Example: with a
        ' stored colour of navy, a navy label turns dark grey on the first click and navy on the
        ' next. If StatusHeaderBackColor was changed since the last click, the label shows some
        ' other colour, so the first click applies the stored colour.
        If lblStatusHeader.BackColor = _statusHeaderBackColor Then
            lblStatusHeader.BackColor = Color.FromArgb(26, 26, 26)
        Else
            lblStatusHeader.BackColor = _statusHeaderBackColor
        End If
    End Sub

    ' Paint Procedures
    Private Sub tlpnlStatusPanel_CellPaint(sender As Object, e As TableLayoutCellPaintEventArgs) Handles tlpnlStatusPanel.CellPaint
        ' Draws a one-pixel outline around every cell with a pen that is created and disposed for
        ' each cell on each paint. Neighbouring cells draw their shared edges over one another, so
        ' inner lines stay one pixel wide.
        Dim table = DirectCast(sender, TableLayoutPanel)

        'Attempt to use the e.cellbounds rect
        Dim rect = e.CellBounds

        Using pen As New Pen(BorderColor)
            ' Center alignment with the default width of 1 puts the line on the cell's own edge
            ' pixels.
            pen.Alignment = PenAlignment.Center
            pen.DashStyle = DashStyle.Solid
            ' DrawRectangle covers Width+1 by Height+1 pixels. A last-row cell at Y 40 with Height
            ' 20 would put its bottom edge on Y 60, outside the panel, and it would be clipped.
            ' Shrinking the height to 19 keeps the bottom edge at Y 59. The next line does the
            ' same for the right edge of the last column.
            If e.Row = table.RowCount - 1 Then rect.Height -= 1
            If e.Column = table.ColumnCount - 1 Then rect.Width -= 1
            e.Graphics.DrawRectangle(pen, rect)
        End Using
    End Sub

    Private Sub VisionStatusBarControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs once when the control loads. After this, what the icon box shows is driven by the
        ' BackgroundImage that MediaCenterActiveIconVisible sets.
        pbxMediaCenterActiveIcon.DefaultImage = Nothing
    End Sub

    Private Sub btnStopCloudDownload_Click(sender As Object, e As EventArgs) Handles btnStopCloudDownload.Click
        ' Only reports the request, with this control as sender. Clearing the download icon and
        ' status is left to whoever handles the event.
        RaiseEvent StopCloudDownload(Me, New EventArgs())
    End Sub
End Class
End Namespace
