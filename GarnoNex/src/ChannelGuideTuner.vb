Imports LorleNia

Public Class ChannelGuideTuner

    ''' <summary>
    ''' This is set only by the constructor and is read in Load.
    ''' </summary>
    Private mChannels As ChannelsClassTuner

    ''' <summary>
    ''' Raised when a channel is selected in the channel guide
    ''' </summary>
    ''' <param name="ch"></param>
    ''' <remarks></remarks>
    Friend Event ChannelSelected(ByVal ch As ChannelsClassTuner.ChannelTuner)
    ''' <summary>
    ''' Handle keystrokes for the channel guide
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChannelGuide_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyPreview is on, so these keys arrive here before the list view sees them. Escape
        ' closes the form without raising ChannelSelected.
        Select Case e.KeyChar
            Case ControlChars.Cr
                SelectChannel()
            Case ChrW(Keys.Escape)
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Raise an event to receive the selected channel
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SelectChannel()
        ' With no selection, or an item without a Tag, nothing is raised. This method never closes
        ' the form, so closing is up to the subscriber.
        If lvChannels.SelectedItems.Count > 0 AndAlso lvChannels.SelectedItems(0).Tag IsNot Nothing Then
            RaiseEvent ChannelSelected(CType(lvChannels.SelectedItems(0).Tag, ChannelsClassTuner.ChannelTuner))
        End If
    End Sub
    ''' <summary>
    ''' Load the channel guide into a list box
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChannelGuide_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim item As ListViewItem = Nothing

        ShowCursor()

        ' These handlers keep the A and B images in step with controller connects and removals
        ' while the guide is open.
        AddHandler gLorleNia.Detected, AddressOf Detected
        AddHandler gLorleNia.Removed, AddressOf Removed

        lvChannels.Items.Clear()

        lvChannels.SuspendLayout()
        For Each ch As ChannelsClassTuner.ChannelTuner In mChannels.Channels
            ' The key is built as "k" plus network plus "Major.Minor", for example network ABC on
            ' 7.1 gives "kABC7.1". The lookup of the last viewed channel below must build the key
            ' the same way to find the item.
            item = lvChannels.Items.Add(String.Format("k{0}{1}", ch.Network, (ch.Major & "." & ch.Minor)), ch.Major & "." & ch.Minor, "")
            item.SubItems.Add(ch.Network)
            item.SubItems.Add(ch.Physical.ToString)
            item.Tag = ch
        Next
        ' Assigning a sorter sorts the items at once, in ascending numeric order of the channel
        ' text.
        lvChannels.ListViewItemSorter = New ListViewSorter(0, ListViewSorter.EnumSortOrder.Ascending)
        lvChannels.ResumeLayout()
        If lvChannels.Items.Count > 0 Then
            If mChannels.LastChannelViewed IsNot Nothing Then
                item = lvChannels.Items(String.Format("k{0}{1}", mChannels.LastChannelViewed.Network, (mChannels.LastChannelViewed.Major & "." & mChannels.LastChannelViewed.Minor)))
                If item Is Nothing Then item = lvChannels.Items(0)
            Else
                item = lvChannels.Items(0)
            End If
            Me.Show()
            item.Selected = True
            item.Focused = True
            item.EnsureVisible()
        End If

        SetButtons()
    End Sub
    ''' <summary>
    ''' Handle focus for the channel list view box
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvChannels_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvChannels.GotFocus
        If lvChannels.SelectedItems.Count > 0 Then
            ' This keeps the focus rectangle on the selected item, so arrow keys move from the
            ' selection.
            lvChannels.FocusedItem = lvChannels.SelectedItems(0)
        End If
    End Sub
    ''' <summary>
    ''' Handle double click of a channel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvChannels_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvChannels.DoubleClick
        If lvChannels.SelectedItems.Count > 0 Then
            SelectChannel()
        End If
    End Sub
    ''' <summary>
    ''' Handle the select link label
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub llSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles llSelect.Click
        QueueSelectChannel()
    End Sub
    ''' <summary>
    ''' Handle the select link label
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub llSelect_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelect.LinkClicked
        QueueSelectChannel()
    End Sub
    ''' <summary>
    ''' Click and LinkClicked can both arrive for one mouse click; the posted call selects once.
    ''' </summary>
    ''' <remarks></remarks>
    Private mSelectPending As Boolean = False
    Private Sub QueueSelectChannel()
        If Not mSelectPending Then
            mSelectPending = True
            Me.BeginInvoke(New MethodInvoker(AddressOf RunQueuedSelectChannel))
        End If
    End Sub
    Private Sub RunQueuedSelectChannel()
        mSelectPending = False
        SelectChannel()
    End Sub
    ''' <summary>
    ''' Handle the cancel link label
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub llCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles llCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Handle the cancel link label
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub llCancel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Me.Close()
    End Sub
    ''' <summary>
    ''' Set the button images on the buttons
    ''' </summary>
    ''' <param name="Connected"></param>
    ''' <remarks></remarks>
    Private Sub SetButtons(Optional ByVal Connected As Boolean = False)
        'If we didn't pass the state of the remote, 
        'then go get it
        If Not Connected Then
            ' False means the state is unknown, so it is always queried again. Only an explicit
            ' True skips the query.
            Connected = gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.Primary)
        End If
        If Connected Then
            llSelect.Image = My.Resources.ButtonA
            llSelect.TextAlign = ContentAlignment.MiddleLeft
            llCancel.Image = My.Resources.ButtonB
            llCancel.TextAlign = ContentAlignment.MiddleLeft
        Else
            llSelect.Image = Nothing
            llSelect.TextAlign = ContentAlignment.MiddleCenter
            llCancel.Image = Nothing
            llCancel.TextAlign = ContentAlignment.MiddleCenter
        End If
    End Sub
    ''' <summary>
    ''' Handle the remote connected 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Detected(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub
    ''' <summary>
    ''' Handle the remote disconnection
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Removed(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        ' The state is queried again instead of assumed, so the images follow whatever the primary
        ' controller reports.
        SetButtons()
    End Sub
    Private Sub ChannelGuide_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler gLorleNia.Detected, AddressOf Detected
        RemoveHandler gLorleNia.Removed, AddressOf Removed
    End Sub
#Region "Initialize"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="_Channels"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef _Channels As ChannelsClassTuner)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mChannels = _Channels
    End Sub
#End Region

    Private Sub ChannelGuide_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim i As Integer
        Dim iWidth As Integer
        'Figure out the width of all columns except the last one
        For i = 0 To lvChannels.Columns.Count - 2
            iWidth += lvChannels.Columns(i).Width
        Next
        'Now deduct that from the listview width and make the last column
        'fill the remaining space
        iWidth = lvChannels.Width - iWidth - 25
        ' If the window is too narrow the result is zero or less, and the last column keeps its
        ' old width.
        If iWidth > 0 Then
            lvChannels.Columns(i).Width = iWidth
        End If
    End Sub

    Private Sub ChannelGuide_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Layout is held during the drag and resumed in ResizeEnd.
        lvChannels.SuspendLayout()
    End Sub

    Private Sub ChannelGuide_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        lvChannels.ResumeLayout()
        ' The size is saved only when a drag ends, not on every Resize event.
        gConfiguration.ChannelGuideWindowSizeTuner = Me.Size
    End Sub
    ''' <summary>
    ''' Sort class for the channel guide
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ListViewSorter
        Implements IComparer
        Public Enum EnumSortOrder
            Ascending
            Descending
        End Enum
        ''' <summary>
        ''' Go sort the list view
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim result As Integer
            Dim itemX As System.Windows.Forms.ListViewItem = CType(x, System.Windows.Forms.ListViewItem)
            Dim itemY As System.Windows.Forms.ListViewItem = CType(y, System.Windows.Forms.ListViewItem)
            Dim X2 As String
            Dim Y2 As String

            If SortColumn = 0 Then 'Sort on the string
                X2 = itemX.Text
                Y2 = itemY.Text
            Else 'Sort on a string in the subitems list
                X2 = itemX.SubItems(SortColumn).ToString
                Y2 = itemY.SubItems(SortColumn).ToString
            End If

            ' The parse throws unless each dot-separated part of both texts is a number, so column 0
            ' must hold only "Major.Minor" text. Equal values return 0, and descending order flips
            ' the sign of the other results.
            Dim cmp As Integer = CompareChannelText(X2, Y2)
            If cmp = 0 Then
                result = 0
            ElseIf cmp > 0 Then
                If SortOrder = EnumSortOrder.Ascending Then
                    result = 1
                Else
                    result = -1
                End If
            ElseIf cmp < 0 Then
                If SortOrder = EnumSortOrder.Ascending Then
                    result = -1
                Else
                    result = 1
                End If
            End If
            Return (result)
        End Function
        Private Shared Function CompareChannelText(ByVal a As String, ByVal b As String) As Integer
            Dim pa() As String = a.Split("."c)
            Dim pb() As String = b.Split("."c)
            For i As Integer = 0 To Math.Max(pa.Length, pb.Length) - 1
                Dim va As Double = 0
                Dim vb As Double = 0
                If i < pa.Length Then va = Double.Parse(pa(i), System.Globalization.CultureInfo.InvariantCulture)
                If i < pb.Length Then vb = Double.Parse(pb(i), System.Globalization.CultureInfo.InvariantCulture)
                If va <> vb Then Return va.CompareTo(vb)
            Next
            Return 0
        End Function
        Public SortOrder As EnumSortOrder
        Public SortColumn As Integer

        Public Sub New(ByVal SortColumn As Integer, ByVal SortOrder As EnumSortOrder)
            Me.SortColumn = SortColumn
            Me.SortOrder = SortOrder
        End Sub

    End Class
    ''' <summary>
    ''' Handle the request to start a channel scan
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Friend bStartChannelScan As Boolean = False
    Private Sub llChannelScan_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llChannelScan.LinkClicked
        If MsgBox("Starting a channel scan will stop the current recording." & ControlChars.NewLine & ControlChars.NewLine & _
                  "Are you sure you want to start a channel scan and create a channel guide now?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "SYRITRA Vision DVR") = MsgBoxResult.Yes Then
            ' The caller reads this flag after the form closes to decide whether to start a scan.
            bStartChannelScan = True
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Change the parent form activation model
    ''' </summary>
    ''' <param name="deactivate"></param>
    ''' <remarks></remarks>
    Friend Sub SubscribeToActivate(ByVal deactivate As EventHandler)
        ' To remove this handler later, pass the same delegate instance to UnsubscribeToActivate.
        AddHandler MyBase.Deactivate, deactivate
    End Sub
    ''' <summary>
    ''' Change the parent form activation model
    ''' </summary>
    ''' <param name="deactivate"></param>
    ''' <remarks></remarks>
    Friend Sub UnsubscribeToActivate(ByVal deactivate As EventHandler)
        RemoveHandler MyBase.Deactivate, deactivate
    End Sub
End Class
