' Lists file downloads in a details-view ListView, starts each one through the
' NFLDownloadFileAsync library, and paints the control with a dark header, a gray frame and a
' bar-graph progress column. StartDownload adds one row per file name. It packs the caller's
' objects, the downloader, the URL, the path and the row into the row's Tag, and passes the row
' itself as the download's user token. The progress and completion handlers cast that token back
' to the row and rewrite its cells and status icon. The two counters are changed only by
' StartDownload and DownloadCompleted, and DownloadComplete reports the remaining queue count and
' the Tag array when a download ends in success or error.
Imports NFLDownloadFileAsync

Public Class ListViewExtended
    Inherits System.Windows.Forms.ListView
    ''' <summary>
    ''' Windows message number that WndProc watches so it can add a border after the normal paint.
    ''' </summary>
    Const WM_PAINT As Integer = &HF 'Value for the paint message.
    ''' <summary>
    ''' Holds the status icons; rows choose one through ImageKey, so the keys added in the
    ''' constructor must match the strings used in StartDownload and the handlers.
    ''' </summary>
    Private StatusImageList As New ImageList()
    Friend Event DownloadComplete(numQueued As Integer, tagObjects As Object())
    ''' <summary>
    ''' Downloads started and not yet finished or failed; StartDownload starts a new download only
    ''' while this is below five.
    ''' </summary>
    Friend mNumDownloading As Integer = 0
    ''' <summary>
    ''' Rows accepted by StartDownload and not yet finished or failed, whether or not their download
    ''' was started; this count is passed to DownloadComplete listeners.
    ''' </summary>
    Friend mNumQueued As Integer = 0

#Region " External "

    ''' <summary>
    ''' Win32 calls for drawing on the whole window, non-client area included, after the default
    ''' paint; each DC obtained must be released.
    ''' </summary>
    Public Declare Function GetWindowDC Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, _
                                                    ByVal hDC As IntPtr) As Boolean

#End Region

#Region " Constructors & Destructors "

    Public Sub New()
        ' Owner drawing sends header, item and subitem painting to the Draw handlers in this
        ' class.
        OwnerDraw = True
        ' Set the double-buffer style to improve performance.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        View = View.Details
        BackColor = Color.FromArgb(75, 75, 75)
        ForeColor = Color.White
        ShowItemToolTips = True
        FullRowSelect = True
        HideSelection = True
        Dock = DockStyle.Fill

        ' Create columns for the items and subitems.
        Columns.Add("Filename", 230, HorizontalAlignment.Left)
        Columns.Add("Size", 100, HorizontalAlignment.Right)
        Columns.Add("Status", 110, HorizontalAlignment.Left)
        Columns.Add("Completed", 100, HorizontalAlignment.Right)
        ' Column index 4, which Me_DrawSubItem draws as a bar and reads as a plain percentage
        ' number.
        Columns.Add("Progress", 125, HorizontalAlignment.Center)
        Columns.Add("Speed", 100, HorizontalAlignment.Right)
        Columns.Add("Time", 80, HorizontalAlignment.Left)
        Columns.Add("Time Left", 102, HorizontalAlignment.Left)

        StatusImageList.ColorDepth = ColorDepth.Depth32Bit
        SmallImageList = StatusImageList

        ' These keys are the ImageKey values the rows use; a missing embedded resource gives no
        ' stream, and Image.FromStream then throws inside the constructor.
        StatusImageList.Images.Add("Initializing", Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.StatusInitializing.png")))
        StatusImageList.Images.Add("Downloading", Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.StatusDownload.png")))
        StatusImageList.Images.Add("Paused", Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.StatusPaused.png")))
        StatusImageList.Images.Add("Finished", Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.StatusFinished.png")))
        StatusImageList.Images.Add("Error", Image.FromStream(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.StatusError.png")))

    End Sub

#End Region

#Region " Overrides "

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Try
            ' The base paint runs first, so the border drawn below lands on top of the finished
            ' control.
            MyBase.WndProc(m)
            Select Case m.Msg
                Case WM_PAINT
                    Dim hDC As IntPtr = GetWindowDC(m.HWnd)
                    Try
                        Using g As Graphics = Graphics.FromHdc(hDC), pen As New Pen(Color.Gray, 1)
                            Dim rec As Rectangle = ClientRectangle
                            ' DrawRectangle outlines Width+1 by Height+1 pixels, so with a 300 by
                            ' 200 client area the grown rectangle covers 302 by 202 pixels from
                            ' the window DC origin.
                            rec.Width += 1
                            rec.Height += 1
                            g.DrawRectangle(pen, rec)
                        End Using
                    Finally
                        ' Released in Finally so the window DC is returned even when drawing
                        ' throws.
                        ReleaseDC(m.HWnd, hDC)
                    End Try
            End Select
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region " Methods "

    Private Sub ListViewWinMessages_DrawColumnHeader(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles Me.DrawColumnHeader
        Dim g As Graphics = e.Graphics

        ' Each header cell is filled with the list's background gray, then outlined one pixel
        ' shorter than the cell so the bottom edge stays inside the bounds.
        Using headerBrush As New SolidBrush(Color.FromArgb(75, 75, 75))
            g.FillRectangle(headerBrush, e.Bounds)
        End Using
        g.DrawRectangle(Pens.DimGray, New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height - 1))

        Dim stringFormat As New StringFormat

        Using headerFont As Font = New Font("Tahoma", 11, FontStyle.Regular)
            ' The y position uses the header height alone, not Bounds.Y: a 24-pixel header puts
            ' the text at 24/4 - 2 = 4 pixels from the top.
            e.Graphics.DrawString(e.Header.Text, headerFont, Brushes.White, New Point(e.Bounds.X + 5, e.Bounds.Height / 4 - 2), stringFormat)
        End Using
        stringFormat.Dispose()

    End Sub

    Private Sub Me_DrawItem(sender As Object, e As System.Windows.Forms.DrawListViewItemEventArgs) Handles Me.DrawItem
        ' Row drawing is left to Me_DrawSubItem, which paints each cell in details view.
        e.DrawDefault = False
    End Sub
    Private Sub Me_DrawSubItem(sender As Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles Me.DrawSubItem
        ' Selected rows get the highlight fill in every column, but in the progress column the
        ' white fill below paints over it.
        If (e.ItemState And ListViewItemStates.Selected) <> 0 Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
        End If

        If e.ColumnIndex = 4 Then
            Dim stringFormat As New StringFormat

            stringFormat.Alignment = StringAlignment.Center

            e.Graphics.FillRectangle(Brushes.White, e.Bounds)
            ' The bar width is the cell text taken as a percentage of the inner width: text "45"
            ' in a 125-pixel cell gives 0.45 * 123 = 55.35, stored as 55. The text must convert
            ' with CDbl, such as the "0" set in StartDownload.
            Dim sngWidth As Integer = (CDbl(e.SubItem.Text) / 100) * (e.Bounds.Width - 2)
            Dim brs As Brush
            ' The gradient runs red to white below 100 percent and green to white once the value
            ' reaches 100.
            If (CDbl(e.SubItem.Text) / 100) < 1 Then
                brs = New Drawing2D.LinearGradientBrush(New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height), Color.Red, Color.White, 270, True)
            Else
                brs = New Drawing2D.LinearGradientBrush(New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height), Color.Green, Color.White, 270, True)
            End If
            Try
                e.Graphics.FillRectangle(brs, e.Bounds.X + 1, e.Bounds.Y + 2, sngWidth, e.Bounds.Height - 3)
            Finally
                brs.Dispose()
            End Try
            ' The label is centered on the cell's midpoint because the format's alignment is
            ' Center.
            e.Graphics.DrawString(e.SubItem.Text & " %", Me.Font, Brushes.Black, e.Bounds.X + e.Bounds.Width / 2, e.Bounds.Y + 3, stringFormat)
            e.Graphics.DrawRectangle(Pens.LightGray, e.Bounds.X, e.Bounds.Y + 1, e.Bounds.Width - 1, e.Bounds.Height - 2)
            stringFormat.Dispose()

        Else
            ' All other columns use the control's default drawing.
            e.DrawDefault = True
        End If
    End Sub

    Public Sub StartDownload(ByVal URL As String, ByVal LocalFilePath As String, ByVal tagObjects As Object())
        ' Rows are keyed by file name alone, so a request whose local path ends in a name already
        ' listed is ignored, even with another URL or folder.
        For Each itm As ListViewItem In Items
            If itm.Text = System.IO.Path.GetFileName(LocalFilePath) Then
                Exit Sub

            End If
        Next
        Dim df As New DownloadFileAsyncExtended

        Dim lvitm As ListViewItem = Items.Add(System.IO.Path.GetFileName(LocalFilePath))
        lvitm.SubItems.Add("0 Bytes")
        lvitm.SubItems.Add("Initializing...")
        lvitm.SubItems.Add("0 Bytes")
        lvitm.SubItems.Add("0")
        lvitm.SubItems.Add("0 kB/s")
        lvitm.SubItems.Add("00:00:00")
        lvitm.SubItems.Add("00:00:00")
        lvitm.ImageKey = "Initializing"
        ' Tag layout handed to DownloadComplete listeners: 0 and 1 from the caller, 2 the
        ' downloader, 3 the URL, 4 the local path, 5 the row. tagObjects needs at least two
        ' elements.
        lvitm.Tag = New Object() {tagObjects(0), tagObjects(1), df, URL, LocalFilePath, lvitm}
        ' Both handlers find their row through the user token passed to DowloadFileAsync below,
        ' not through the sender.
        AddHandler df.DownloadProgressChanged, New System.EventHandler(Of FileDownloadProgressChangedEventArgs)(AddressOf DownloadProgressChanged)
        AddHandler df.DownloadCompleted, New System.EventHandler(Of FileDownloadCompletedEventArgs)(AddressOf DownloadCompleted)
        df.SynchronizingObject = Me
        df.ProgressUpdateFrequency = DownloadFileAsyncExtended.UpdateFrequency.Seconds_2
        ' With five downloads running, the row is still added and counted as queued, but no
        ' download call is made here.
        If mNumDownloading < 5 Then
            df.DowloadFileAsync(URL, LocalFilePath, lvitm, True)
            mNumDownloading += 1
        End If
        df = Nothing
        mNumQueued += 1
    End Sub

    Private Sub DownloadProgressChanged(ByVal sender As System.Object, ByVal e As NFLDownloadFileAsync.FileDownloadProgressChangedEventArgs)
        ' The user token is the row created in StartDownload; cells are addressed by column index
        ' 1 to 7.
        Dim lvitm As ListViewItem = CType(e.userToken, ListViewItem)
        ' Sizes go through ConvertBytes, so 2,621,440 bytes shows as "2,560 KB".
        lvitm.SubItems(1).Text = ConvertBytes(e.TotalBytesToReceive)
        lvitm.SubItems(2).Text = "Downloading"
        lvitm.SubItems(3).Text = ConvertBytes(e.BytesReceived)
        ' The progress cell must stay a plain number because Me_DrawSubItem converts it with CDbl.
        lvitm.SubItems(4).Text = e.ProgressPercentage
        ' Integer division floors the rate: 153,600 bytes per second shows as "150 kB/s".
        lvitm.SubItems(5).Text = (e.DownloadSpeedBytesPerSec \ 1024).ToString() & " kB/s"
        lvitm.SubItems(6).Text = ConvertSeconds(e.DownloadTimeSeconds)
        lvitm.SubItems(7).Text = ConvertSeconds(e.RemainingTimeSeconds)
        lvitm.ImageKey = "Downloading"
    End Sub

    Private Sub DownloadCompleted(ByVal sender As System.Object, ByVal e As NFLDownloadFileAsync.FileDownloadCompletedEventArgs)
        Dim lvitm As ListViewItem = CType(e.userToken, ListViewItem)
        ' On error the row shows the message and both counters drop without going below zero.
        ' Listeners then get the remaining queue count and the row's Tag array, after which the
        ' Tag is cleared.
        If e.ErrorMessage IsNot Nothing Then
            lvitm.SubItems(2).Text = e.ErrorMessage.ToString
            lvitm.ImageKey = "Error"
            If mNumDownloading <> 0 Then mNumDownloading -= 1
            If mNumQueued <> 0 Then mNumQueued -= 1
            RaiseEvent DownloadComplete(mNumQueued, CType(lvitm.Tag, Object()))
            lvitm.Tag = Nothing
        ElseIf e.Cancelled Then
            ' A cancelled download is shown as paused, and its counters and Tag are kept.
            lvitm.SubItems(2).Text = "Paused"
            lvitm.ImageKey = "Paused"

        Else
            ' The size cells still read "0 Bytes", the placeholder from StartDownload, or both
            ' read "1 KB", which ConvertBytes gives below 1024 bytes. In either case the row is
            ' marked found locally and its size cells are blanked.
            If lvitm.SubItems(1).Text = "1 KB" And lvitm.SubItems(3).Text = "1 KB" Or _
                       lvitm.SubItems(1).Text = "0 Bytes" And lvitm.SubItems(3).Text = "0 Bytes" Then
                lvitm.SubItems(1).Text = ""
                lvitm.SubItems(3).Text = ""
                lvitm.SubItems(2).Text = "Found Locally"
            Else
                lvitm.SubItems(2).Text = "Finished"
            End If
            lvitm.ImageKey = "Finished"
            If mNumDownloading <> 0 Then mNumDownloading -= 1
            If mNumQueued <> 0 Then mNumQueued -= 1
            RaiseEvent DownloadComplete(mNumQueued, CType(lvitm.Tag, Object()))
            lvitm.Tag = Nothing
        End If
        ' Runs for every outcome, resetting speed to zero and both times to "00:00:00".
        lvitm.SubItems(5).Text = "0 kB/s"
        lvitm.SubItems(6).Text = ConvertSeconds(0)
        lvitm.SubItems(7).Text = ConvertSeconds(0)
    End Sub

    Private Function ConvertSeconds(ByVal Seconds As Long) As String
        ' Negative inputs are clamped to zero.
        If Seconds <= 0 Then
            Seconds = 0
        End If
        ' Hours do not wrap at 24: 3725 seconds gives "01:02:05" and 90,000 gives "25:00:00".
        Return String.Format("{0}:{1}:{2}", (Seconds \ 3600).ToString("00"), ((Seconds Mod 3600) \ 60).ToString("00"), (Seconds Mod 60).ToString("00"))
    End Function

    Private Function ConvertBytes(ByVal Bytes As Long) As String
        ' Anything under 1024 bytes, zero included, reads as "1 KB".
        If Bytes < 1024 Then
            Return "1 KB"
        Else
            ' Bytes/1024 is a Double rounded by the #,# format, so 1536 bytes gives 1.5 and shows
            ' as "2 KB".
            Return String.Format("{0:#,#} KB", Bytes / 1024)
        End If
    End Function

#End Region


End Class
