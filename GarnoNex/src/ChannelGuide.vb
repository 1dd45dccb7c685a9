' Lists the channels of the ChannelsClass passed to the constructor, preselects the last channel
' viewed, and raises ChannelSelected with the chosen Channel. Enter, a double-click or the Select
' link choose a channel, while Escape or the Cancel link close the form. Controller Detected and
' Removed events from gLorleNia switch the links between A/B button images and centred text, and
' these handlers live only from Load to FormClosed. Resizing stretches the last column and saves
' the window size when the resize ends.
Option Explicit On

Public Class ChannelGuide

    Dim mChannels As ChannelsClass
    Friend Event ChannelSelected(ByVal ch As ChannelsClass.Channel)

    Private Sub ChannelGuide_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Select Case e.KeyChar
            Case Chr(Keys.Enter)

                SelectChannel()

            Case Chr(Keys.Escape)

                Me.Close()

        End Select
    End Sub

    ''' <summary>
    ''' Raises nothing when no row is selected or the row has no Channel in its Tag, so callers need
    ''' no check of their own.
    ''' </summary>
    Friend Sub SelectChannel()


        If lvChannels.SelectedItems.Count > 0 AndAlso lvChannels.SelectedItems(0).Tag IsNot Nothing Then
            RaiseEvent ChannelSelected(lvChannels.SelectedItems(0).Tag)
        End If

    End Sub

    Private Sub ChannelGuide_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lvi As ListViewItem = Nothing

        ShowCursor()

        ' These handlers must be removed in FormClosed; otherwise gLorleNia keeps calling
        ' SetButtons on a closed form.
        AddHandler gLorleNia.Detected, AddressOf Detected
        AddHandler gLorleNia.Removed, AddressOf Removed

        lvChannels.Items.Clear()

        lvChannels.SuspendLayout()

        For Each ch As ChannelsClass.Channel In mChannels.Channels
            ' The key is "k" plus call letters plus position, e.g. "ABC" at 7 gives "kABC7"; the
            ' lookup below builds the same format. The position is the row text.
            lvi = lvChannels.Items.Add(String.Format("k{0}{1}", ch.CallLetters, ch.Position), ch.Position, "")

            lvi.SubItems.Add(ch.CallLetters)

            lvi.SubItems.Add(ch.Network)

            lvi.Tag = ch

        Next

        lvChannels.ResumeLayout()

        If lvChannels.Items.Count > 0 Then
            If mChannels.LastChannelViewed IsNot Nothing Then
                ' If no row has this key, Item returns Nothing and the first row is used instead.
                lvi = lvChannels.Items.Item(String.Format("k{0}{1}", mChannels.LastChannelViewed.CallLetters, mChannels.LastChannelViewed.Position))
                If lvi Is Nothing Then lvi = lvChannels.Items.Item(0)
            Else
                lvi = lvChannels.Items.Item(0)
            End If

            Me.Show()

            lvi.Selected = True

            lvi.Focused = True

            lvi.EnsureVisible()

        End If

        SetButtons()

    End Sub

    ''' <summary>
    ''' Makes keyboard navigation start from the selected row rather than a stale focused row.
    ''' </summary>
    Private Sub lvChannels_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvChannels.GotFocus


        If lvChannels.SelectedItems.Count > 0 Then
            lvChannels.FocusedItem = lvChannels.SelectedItems(0)
        End If
    End Sub


    Private Sub lvChannels_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvChannels.DoubleClick


        If lvChannels.SelectedItems.Count > 0 Then
            SelectChannel()

        End If
    End Sub

    Private Sub llSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llSelect.Click

        QueueSelectChannel()

    End Sub

    Private Sub llSelect_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelect.LinkClicked


        QueueSelectChannel()

    End Sub

    ' Click and LinkClicked can both arrive for one mouse click; the posted call selects once.
    Private mSelectPending As Boolean = False

    ''' <summary>
    ''' While a call is pending, further clicks are ignored; the flag is cleared before
    ''' SelectChannel runs, so a later click can queue again.
    ''' </summary>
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

    Private Sub llCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles llCancel.Click

        Me.Close()

    End Sub


    Private Sub llCancel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked


        Me.Close()

    End Sub

    ''' <summary>
    ''' Passing True skips the controller query; leaving it False asks gLorleNia whether controller
    ''' 1 is connected.
    ''' </summary>
    Private Sub SetButtons(Optional ByVal Connected As Boolean = False)

        If Connected = False Then
            Connected = gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.eXBox360Controller1)
        End If

        If Connected = True Then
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

    Private Sub Detected(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)

    End Sub

    ''' <summary>
    ''' No argument is passed, so the controller state is queried again instead of being assumed
    ''' gone.
    ''' </summary>
    Private Sub Removed(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        SetButtons()


    End Sub

    ''' <summary>
    ''' Only the reference is stored; Load reads its Channels and LastChannelViewed, so it must not
    ''' be Nothing.
    ''' </summary>
    Public Sub New(ByRef _Channels As ChannelsClass)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mChannels = _Channels
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Private Sub ChannelGuide_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler gLorleNia.Detected, AddressOf Detected
        RemoveHandler gLorleNia.Removed, AddressOf Removed
    End Sub

    Private Sub ChannelGuide_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Dim i As Integer
        Dim w As Integer

        ' Sums the widths of every column except the last; when the loop ends, i is Columns.Count
        ' - 1, the last column.
        For i = 0 To lvChannels.Columns.Count - 2
            w = w + lvChannels.Columns(i).Width
        Next

        ' E.g. list width 500 with earlier columns of 100 and 150 gives 500 - 250 - 25 = 225 for
        ' the last column.
        w = lvChannels.Width - w - 25

        If w > 0 Then
            lvChannels.Columns(i).Width = w
        End If

    End Sub


    Private Sub ChannelGuide_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        lvChannels.SuspendLayout()

    End Sub

    ''' <summary>
    ''' Pairs with the SuspendLayout in ResizeBegin, then stores the final size in gConfiguration.
    ''' </summary>
    Private Sub ChannelGuide_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        lvChannels.ResumeLayout()

        gConfiguration.ChannelGuideWindowSize = Me.Size

    End Sub


    ''' <summary>
    ''' Attaches the handler to the form's Deactivate event; detach it with UnsubscribeToActivate
    ''' using the same delegate.
    ''' </summary>
    Friend Sub SubscribeToActivate(ByVal handler As System.EventHandler)
        AddHandler Deactivate, handler
    End Sub

    Friend Sub UnsubscribeToActivate(ByVal handler As System.EventHandler)
        RemoveHandler Deactivate, handler
    End Sub
End Class
