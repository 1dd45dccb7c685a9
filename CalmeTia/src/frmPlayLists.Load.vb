' Sets up the playlists window and routes its toolbar and tree events. The constructor keeps the
' media player, the shared request collection, the camera-angle selections and the notifier, then
' subscribes the form for four message types. Initialize must be called separately: it builds the
' toolbar and the playlists tab and records whether that succeeded. Load captures the item-list
' columns by position, restores the saved window position and attaches drag-drop preview handlers
' to both the item list and the playlist tree. Choosing a tree node loads its items and turns the
' playlist commands on or off depending on the type of the node's Tag.
Imports System.Drawing.Imaging


Imports AxCalroMex
Imports CloudDownloadService
Imports Microsoft.Office.Interop
Imports JalnoTra
Imports SYRITRASearchFileLibrary
Imports CalmeTia.Audit
Imports CalmeTia.ContentControl
Imports CalmeTia.Models
Imports NLog
Imports NLog.LayoutRenderers.Wrappers
Imports Telerik
Imports Telerik.WinControls


Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber


    ''' <summary>
    ''' Set only by Initialize, from the result of InitPlaylistsTab.
    ''' </summary>
    Friend Property IsInitialized As Boolean
    ''' <summary>
    ''' The notifier identifies this subscriber by the form's control Name.
    ''' </summary>
    Public ReadOnly Property SubscriberName As String Implements ISubscriber.SubscriberName
        Get
            Return Me.Name
        End Get
    End Property
    ''' <summary>
    ''' Subscribing happens here, so the form is registered with the notifier before it is loaded or
    ''' initialized.
    ''' </summary>
    Friend Sub New(ByVal mediaPlayer As AxCalroMexAx,
                   ByVal mediaCenterRequests As SynchronizedCollection(Of S3Request),
                   ByVal cameraAngleSelections As List(Of CameraAngleSelection),
                   ByVal notifier As INotifier)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mediaPlayer = mediaPlayer
        ' The caller's collection is kept by reference, so items added here and by the caller land
        ' in the same synchronized collection.
        Me.mediaCenterRequests = mediaCenterRequests
        Me.cameraAngleSelections = cameraAngleSelections
        Me.notifier = notifier

        Me.IsSizable = True
        Me.ApplyThemes = False

        ' The form receives refresh requests for the tree view, the recycle bin and the media
        ' items, plus notices of dropped plays.
        Me.notifier.Subscribe(Me, New MessageType() {MessageType.PlaylistsRefreshTreeView,
                              MessageType.PlaylistsRefreshRecycleBin,
                              MessageType.PlaylistsRefreshMediaItems,
                              MessageType.PlaysDropped})
    End Sub

    ''' <summary>
    ''' Load does not call this. The toolbar is built first, and the form counts as initialized only
    ''' if InitPlaylistsTab returns True.
    ''' </summary>
    Friend Function Initialize() As Boolean
        InitToolbar()
        Me.IsInitialized = InitPlaylistsTab()
        Return Me.IsInitialized
    End Function

    Private Sub frmPlayLists_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load does not reset the cursor. The Finally block of the tree selection handler sets it
        ' back to Arrow.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Columns are taken by index, so reordering the designer's columns 0 to 6 changes what
        ' each of these fields refers to.
        columnNum = rlvwPlaylistItems.Columns(0)
        columnItemGamekey = rlvwPlaylistItems.Columns(1)
        columnItemPlayId = rlvwPlaylistItems.Columns(2)
        columnSrc = rlvwPlaylistItems.Columns(3)
        columnName = rlvwPlaylistItems.Columns(4)
        columnDesc = rlvwPlaylistItems.Columns(5)
        columnTempCol = rlvwPlaylistItems.Columns(6)

        '' Set form position and size from last time
        CalmeTia.Models.FormPositions.SetFormPosition(Me)

        ' The handlers are attached to the list element's DragDropService preview events, so they
        ' run before the control's default drop handling.
        AddHandler rlvwPlaylistItems.ListViewElement.DragDropService.PreviewDragOver, AddressOf rlvwPlaylistItems_PreviewDragOver
        AddHandler rlvwPlaylistItems.ListViewElement.DragDropService.PreviewDragDrop, AddressOf rlvwPlaylistItems_PreviewDragDrop

        ' The tree gets the same pair of preview handlers, so plays can be dragged onto playlist
        ' nodes as well.
        AddHandler trvPlayLists.TreeViewElement.DragDropService.PreviewDragOver, AddressOf trvPlayLists_PreviewDragOver
        AddHandler trvPlayLists.TreeViewElement.DragDropService.PreviewDragDrop, AddressOf trvPlayLists_PreviewDragDrop


        'Focus Border setup
        CalmeTia.TelerikHelpers.FocusBorders.AddFocusHandlers(Me)

        rlvwPlaylistItems.ListViewElement.ViewElement.DragHint.Image = Helpers.GetImageResource("RedDragHintImage.png")

    End Sub

    ''' <summary>
    ''' Hiding and cancelling a user close keeps this instance alive for reuse, so its notifier subscriptions and
    ''' loaded state persist; the position is saved on every close attempt.
    ''' </summary>
    Private Sub frmPlayLists_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Save form size/position for next time
        CalmeTia.Models.FormPositions.SaveFormPosition(Me)
        ' Only a close started by the user is turned into a hide. Other close reasons are not
        ' cancelled, so the form can still close for real.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The last column is resized once when the user finishes dragging the border, not on every
    ''' Resize event.
    ''' </summary>
    Private Sub frmPlaylists_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ResizeLastPlaylistItemsColumn()
    End Sub

    Private Sub frmPlayLists_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The cloud list ends 17 pixels short of the item list's width. For example, with a list
        ' width of 600 and X = 100, its width becomes 483, and the picture below is then
        ' right-aligned to X 100 + 483 minus its own width.
        lvwCloudMediaItems.Width = rlvwPlaylistItems.Width - lvwCloudMediaItems.Location.X - 17
        picCloudLarge.Location = New Point(lvwCloudMediaItems.Location.X + lvwCloudMediaItems.Width - picCloudLarge.Width, picCloudLarge.Location.Y)
        ' Stretches the details panel to the right panel's width, less its left offset and 3
        ' pixels.
        panelCloudPlaylistDetails.Width = spnlPlaylistRightPanel.Width - panelCloudPlaylistDetails.Location.X - 3

        ' keep the panel the same size as the list view of Cloud items
        panelCloudPlaylistDetails.Height = rlvwPlaylistItems.Height


    End Sub

    ''' <summary>
    ''' Moving the splitter changes the list width, so the last column is refitted here as well.
    ''' </summary>
    Private Sub spltPlaylistSplitter_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles spltPlaylistSplitter.SplitterMoved
        ResizeLastPlaylistItemsColumn()
    End Sub

    ''' <summary>
    ''' This replaces the stored reference, so the list passed to the constructor stops being used
    ''' from here on.
    ''' </summary>
    Friend Sub OnSelectedCameraAnglesChanged(sender As Object, args As CalmeTia.UserControls.SelectedCameraAnglesChangedEventArgs)
        cameraAngleSelections = args.CameraAngleSelections
    End Sub

    ''' <summary>
    ''' Each toolbar button or menu item below hands off to a single method with no arguments.
    ''' </summary>
    Private Sub cbtnPlaylistNew_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistNew.Click
        CreateNewPlaylist()
    End Sub

    Private Sub cbtnPlaylistRefresh_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistRefresh.Click
        RefreshPlaylists()
    End Sub

    Private Sub cbtnPlaylistRestore_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistRestore.Click
        RestorePlaylist()
    End Sub

    Private Sub cbtnPlaylistEmptyRecycleBin_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistEmptyRecycleBin.Click
        EmptyRecycleBin()
    End Sub

    Private Sub cbtnPlaylistSendTo_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistSendTo.Click
        SendPlaylist()
    End Sub

    Private Sub cbtnPlaylistSortChildPlaylists_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistSortChildPlaylists.Click
        SortChildPlaylists()
    End Sub

    Private Sub cbtnPlaylistExport_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistExport.Click
        ExportPlaylist()
    End Sub

    Private Sub cbtnPlaylistExportToPP_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistExportToPP.Click
        ExportPlaylistToPowerPoint()
    End Sub

    Private Sub cbtnPlaylistExtractVideoClips_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistExtractVideoClips.Click
        ExtractVideoClipsNewPlaylist()
    End Sub

    Private Sub cbtnPlaylistTakeOffline_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistTakeOffline.Click
        TakePlaylistOffline()
    End Sub

    Private Sub rmnuPlaylistImportXml_Click(sender As Object, e As EventArgs) Handles rmnuPlaylistImportXml.Click
        ImportXmlPlaylist()
    End Sub

    Private Sub rmnuPlaylistImportTxt_Click(sender As Object, e As EventArgs) Handles rmnuPlaylistImportTxt.Click
        ImportTxtPlaylist()
    End Sub

    Private Sub cbtnPlaylistPrint_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistPrint.Click
        PrintPlaylist()
    End Sub

    Private Sub cbtnPlaylistProperties_Click(sender As Object, e As EventArgs) Handles cbtnPlaylistProperties.Click
        ShowPropertiesPlaylist()
    End Sub

    ''' <summary>
    ''' This handles NodeExpandedChanged, so ExpandNode receives the node each time its expanded
    ''' state changes.
    ''' </summary>
    Private Sub trvPlayLists_AfterExpand(sender As Object, e As Telerik.WinControls.UI.RadTreeViewEventArgs) Handles trvPlayLists.NodeExpandedChanged
        ExpandNode(e.Node)
    End Sub

    ''' <summary>
    ''' Used when the selected node is not a playlist. It turns off every playlist command,
    ''' including New and Import.
    ''' </summary>
    Private Sub DisablePlaylistFunctions()
        cbtnPlaylistNew.Enabled = False
        cbtnPlaylistCopy.Enabled = False
        cbtnPlaylistCut.Enabled = False

        cbtnPlaylistDelete.Enabled = False
        cbtnPlaylistEmptyRecycleBin.Enabled = False
        cbtnPlaylistExport.Enabled = False
        cbtnPlaylistExportToPP.Enabled = False
        cbtnPlaylistExtractVideoClips.Enabled = False

        cbtnPlaylistPaste.Enabled = False
        cbtnPlaylistPrint.Enabled = False
        cbtnPlaylistProperties.Enabled = False
        cbtnPlaylistRestore.Enabled = False
        cbtnPlaylistSendTo.Enabled = False
        cbtnPlaylistSortChildPlaylists.Enabled = False
        cbtnPlaylistTag.Enabled = False
        cbtnPlaylistTakeOffline.Enabled = False

        cbddPlaylistImport.Enabled = False
        cMnuImportPlaylist.Enabled = False
    End Sub

    ''' <summary>
    ''' The exact mirror of DisablePlaylistFunctions, enabling the same controls. The two lists must
    ''' be kept in step.
    ''' </summary>
    Private Sub EnablePlaylistFunctions()
        cbtnPlaylistNew.Enabled = True
        cbtnPlaylistCopy.Enabled = True
        cbtnPlaylistCut.Enabled = True

        cbtnPlaylistDelete.Enabled = True
        cbtnPlaylistEmptyRecycleBin.Enabled = True
        cbtnPlaylistExport.Enabled = True
        cbtnPlaylistExportToPP.Enabled = True
        cbtnPlaylistExtractVideoClips.Enabled = True

        cbtnPlaylistPaste.Enabled = True
        cbtnPlaylistPrint.Enabled = True
        cbtnPlaylistProperties.Enabled = True
        cbtnPlaylistRestore.Enabled = True
        cbtnPlaylistSendTo.Enabled = True
        cbtnPlaylistSortChildPlaylists.Enabled = True
        cbtnPlaylistTag.Enabled = True
        cbtnPlaylistTakeOffline.Enabled = True

        cbddPlaylistImport.Enabled = True
        cMnuImportPlaylist.Enabled = True
    End Sub

    ''' <summary>
    ''' The early returns still pass through Finally, so EndUpdate, the column resize and the Arrow
    ''' cursor run even when nothing is loaded.
    ''' </summary>
    Private Sub trvPlayLists_AfterSelect(sender As Object, e As Telerik.WinControls.UI.RadTreeViewEventArgs) Handles trvPlayLists.SelectedNodeChanged
        Try
            If e.Node Is Nothing Then
                Return
            End If
            If e.Node.Tag Is Nothing Then
                Return
            End If
            ' Skips loading while the tree is being populated, when selection changes come from
            ' code rather than the user.
            If initializingPlayLists Then
                Return
            End If

            ''''''''''' Playlist is not initializing

            'This is quick...but....if coming in here to look at the
            'contents of recycle bin it does iterate the object graph there...
            LoadPlayItems(e.Node)

            '** Set the backcolor of selected nodes to Gainsboro'
            If e.Node.Selected = True Then
                ' Selected nodes get a Gainsboro linear gradient. A node that raises this event
                ' while not selected is painted black.
                e.Node.BackColor = Color.Gainsboro
                e.Node.GradientStyle = GradientStyles.Linear
            Else
                e.Node.BackColor = Color.Black
            End If

            ' The Tag's runtime type name is compared to a literal string. Any other type,
            ' including a subclass, disables every command. For example, a recycle bin node whose
            ' Tag is another type leaves only the non-playlist state.
            If Not e.Node.Tag.GetType().ToString = "JalnoTra.MediaPlayList" Then
                DisablePlaylistFunctions()
            Else
                EnablePlaylistFunctions()
            End If

        Catch ex As Exception
            ' The error is shown under the application name and then swallowed. The Finally block
            ' below still resets the view state.
            RadMessageBox.Show("Error loading media items of selected playlist. " & vbCrLf & vbCrLf & ex.Message,
                          gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            lvwCloudMediaItems.EndUpdate()
            ResizeLastPlaylistItemsColumn()
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End Try
    End Sub


End Class
