' Runs a full channel scan on a tuner and builds a channel list that the user either keeps or
' throws away. The user picks a source in one combo, which fills the modulation combo, and then
' starts the scan. Each result event adds the channels that have no access control to both
' mChannels and the list view and moves the progress bar on, and the finished event turns the
' controls back on. The cancel link, the save link and FormClosing all read four shared flags
' (started, finished, canceled, saved) to decide whether to stop the scan, ask the user to
' confirm, or replace mChannels with the mChannelsOriginal object built in the constructor.
Imports System.ComponentModel
Imports SelveTec
Imports AxLorleNia

Public Class ChannelScan
    ''' <summary>
    ''' Combo item that pairs display text with a payload. Value holds a TuningSpace for a real
    ''' source, or Nothing for the "(Select a source)" placeholder at index 0.
    ''' </summary>
    Private Class NameValuePair

        ''' <summary>
        ''' The combo shows this text, and cmbTuningSpace_SelectedIndexChanged matches sources by
        ''' comparing against it, so the names in ChannelGuide_Load and that handler must stay
        ''' identical.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

        Private mName As String
        Private mValue As Object
        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = value
            End Set
        End Property
        Public Property Value() As Object
            Get
                Return mValue
            End Get
            Set(ByVal value As Object)
                mValue = value
            End Set
        End Property
        Public Sub New(ByVal Name As String, ByVal Value As Object)
            mName = Name
            mValue = Value
        End Sub
    End Class

    Private Sub llStartScan_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llStartScan.LinkClicked
        ' The scan needs a device path, and an empty one stops it before any state is touched.
        ' ChannelGuide_Load creates mTuner with DevicePath set to "".
        If mTuner.DevicePath = "" Then
            MsgBox("TV Tuner device not found. Make sure TV Tuner is connected and try again.", MsgBoxStyle.Exclamation, "CalmeTia DVR")
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        ' Results from an earlier run are cleared from both the view and the collection, because
        ' the result handler only ever appends.
        ProgressBar1.Value = 0
        lvChannels.Items.Clear()
        mChannels.Channels.Clear()

        Dim ret As SelveTec.ReturnCode
        ' The modulation is read back from the combo's text. Enum.Parse accepts it whether the
        ' item was added as an enum value or as its name, since both display the same name.
        ret = oSelveTec.BeginFullChannelScan(mTuner, CType(cmbTuningSpace.SelectedItem, NameValuePair).Value, [Enum].Parse(GetType(SelveTec.ModulationType), cmbModulation.SelectedItem.ToString), True, gChannelScan)
        If ret <> SelveTec.ReturnCode.Success Then
            ' The cursor goes back to normal on failure, and the scan flags keep their earlier
            ' values.
            Cursor = Cursors.Arrow
            MsgBox("Error starting channel scan" & vbNewLine & vbNewLine & ret.ToString, MsgBoxStyle.Exclamation, "CalmeTia DVR")
            Exit Sub
        End If

        ProgressBar1.Visible = True
        llCancel.Enabled = True
        llStartScan.Enabled = False

        ' A new run resets all four flags. Later, FormClosing and llCancel_LinkClicked pick their
        ' branch from this combination.
        bScanStarted = True
        bScanSaved = False
        bScanFinished = False
        bScanCanceled = False
    End Sub

    Private Sub cmbTuningSpace_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTuningSpace.SelectedIndexChanged
        ' With the box checked, the full enum list is shown for any source, and Start is enabled
        ' only while a source is chosen.
        If chkShowAllModulations.Checked Then
            LoadAllModulations()
            llStartScan.Enabled = (cmbTuningSpace.SelectedIndex > 0)
            Exit Sub
        End If

        ' Without "show all", the modulation list depends on the source. Antenna offers only 8VSB,
        ' and cable offers the QAM modes, with 256QAM first as the default.
        cmbModulation.Items.Clear()
        ' Index 0 is the placeholder, so scanning and both modulation controls are turned off.
        If cmbTuningSpace.SelectedIndex = 0 Then
            cmbModulation.Enabled = False
            llStartScan.Enabled = False
            chkShowAllModulations.Enabled = False
        ElseIf cmbTuningSpace.SelectedItem IsNot Nothing Then
            If cmbTuningSpace.SelectedItem.ToString = "Local ATSC Digital Antenna" Then
                cmbModulation.Items.Add(SelveTec.ModulationType.ATSC_8VSB.ToString)
                cmbModulation.SelectedIndex = 0
            ElseIf cmbTuningSpace.SelectedItem.ToString = "Local ATSC Digital Cable" Then
                cmbModulation.Items.Add(SelveTec.ModulationType.Mod256QAM)
                cmbModulation.Items.Add(SelveTec.ModulationType.Mod128QAM)
                cmbModulation.Items.Add(SelveTec.ModulationType.Mod64QAM)
                cmbModulation.Items.Add(SelveTec.ModulationType.Mod32QAM)
                cmbModulation.Items.Add(SelveTec.ModulationType.Mod16QAM)
                cmbModulation.SelectedIndex = 0
            End If
            cmbModulation.Enabled = True
            chkShowAllModulations.Enabled = True
            llStartScan.Enabled = True
        End If
    End Sub

    Private Sub LoadAllModulations()
        Try
            cmbModulation.Items.Clear()
            ' Fills the combo with every name in the ModulationType enum, whatever source is
            ' chosen, and selects the first one.
            Dim modulations As Array = [Enum].GetNames(GetType(SelveTec.ModulationType))
            For Each modulation As String In modulations
                cmbModulation.Items.Add(modulation)
            Next
            cmbModulation.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub
    Private Sub chkShowAllModulations_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAllModulations.CheckedChanged
        ' When the box is unchecked, the list is rebuilt by running the source handler directly
        ' with Nothing arguments. That handler ignores its arguments.
        cmbModulation.Items.Clear()

        If chkShowAllModulations.Checked Then
            LoadAllModulations()
            Exit Sub
        End If
        cmbTuningSpace_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs when the scan ends, either on its own or after StopChannelScan. The "complete" message
    ''' is skipped when the user canceled. Save is turned on here, so a finished scan can be kept.
    ''' </summary>
    Private Sub SelveTec_ChannelScanFinished(ByRef channel_scan As SelveTec.ChannelScan, ByVal Physical As Integer) Handles oSelveTec.FullChannelScanFinished
        Cursor = Cursors.Arrow

        ProgressBar1.Visible = False
        llSelect.Enabled = True
        llStartScan.Enabled = True
        bScanFinished = True

        If Not bScanCanceled Then
            Windows.Forms.MessageBox.Show(Me, "Channel scan complete", "CalmeTia DVR", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub SelveTec_FullChannelScanResult(ByRef channel_scan As SelveTec.ChannelScan, ByVal Physical As Integer, ByVal ret As ReturnCode, ByRef signal_strength As SignalStrength, ByRef virtual_channels As Array) Handles oSelveTec.FullChannelScanResult
        ' Only virtual channels with AccessControlled = 0 are kept. Each kept channel goes into
        ' mChannels, which is what Save writes, and into the list view, whose Tag points back to
        ' the same object.
        For Each vc As ATSCVirtualChannel In virtual_channels
            If vc.AccessControlled = 0 Then
                Dim channel As ChannelsClassTuner.ChannelTuner = New ChannelsClassTuner.ChannelTuner
                channel.Network = vc.Name.Trim
                channel.Physical = vc.Physical
                channel.Major = vc.Major
                channel.Minor = vc.Minor
                channel.TuningSpace = channel_scan.TuningSpace.UniqueName
                ' The modulation is stored as the enum member's name text rather than as its
                ' number.
                channel.Modulation = [Enum].GetName(GetType(SelveTec.ModulationType), vc.Modulation)
                mChannels.Channels.Add(channel)

                ' The item key is "k" followed by network and physical. For example, network
                ' "News" on physical 7 gives "kNews7".
                Dim item As ListViewItem = lvChannels.Items.Add(String.Format("k{0}{1}", channel.Network, channel.Physical.ToString()), channel.Physical.ToString(), "")
                item.SubItems.Add(channel.Network)
                item.SubItems.Add(channel.Major & "." & channel.Minor)
                item.Tag = channel
                item.EnsureVisible()
            End If
        Next vc

        ' Progress is the current physical channel as a percentage of the scan's highest channel.
        ' For example, 35 of 70 gives 50.
        ProgressBar1.Value = (Physical / channel_scan.FullChannelScan.MaxPhysicalChannel) * 100
    End Sub

    Private Sub SelveTec_Notification(ByVal Notification As NotificationCode, ByRef recording As ActiveRecording) Handles oSelveTec.Notification
        ' do nothing
    End Sub

    Private Sub llCancel_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Dim ans As MsgBoxResult

        ' After a scan has been stopped, a second click on Cancel just closes the form.
        ' FormClosing then sees the canceled, unsaved state.
        If bScanCanceled Then
            mChannels = Nothing

            mChannels = mChannelsOriginal
            Me.Close()
            Exit Sub
        End If

        ' While the scan is running, Cancel only stops it after the user confirms. The form stays
        ' open, and Save and Start are turned back on.
        If Not bScanFinished Then
            ans = MsgBox("Are you sure you want to cancel the channel scan?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "CalmeTia DVR")
            If ans = MsgBoxResult.Yes Then
                bScanCanceled = True
                oSelveTec.StopChannelScan(gChannelScan)
                llSelect.Enabled = True
                llStartScan.Enabled = True
            End If
        Else
            ' After the scan finishes, Cancel means throwing the results away. The canceled flag
            ' set here makes FormClosing skip a second prompt.
            ans = MsgBox("Are you sure you want to cancel and not save these channels in your channel guide?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "CalmeTia DVR")
            If ans = MsgBoxResult.Yes Then
                bScanCanceled = True
                mChannels = Nothing

                mChannels = mChannelsOriginal
                Me.Close()
            End If
        End If
    End Sub

    Private Sub ChannelScan_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim ans As MsgBoxResult
        ' Closing asks for confirmation only for a scan that was started and not canceled.
        ' Answering No sets e.Cancel and keeps the form open. A scan that was saved, or a finished
        ' scan whose discard was confirmed, leaves mChannels as it is, or replaces it with
        ' mChannelsOriginal in the discard case.
        If bScanStarted And (Not bScanCanceled) Then
            If Not bScanFinished Then
                ans = MsgBox("Are you sure you want to cancel the channel scan?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "CalmeTia DVR")
                If ans = MsgBoxResult.Yes Then
                    bScanCanceled = True
                    oSelveTec.StopChannelScan(gChannelScan)

                    mChannels = Nothing

                    mChannels = mChannelsOriginal
                Else
                    e.Cancel = True
                End If
            Else
                If Not bScanSaved Then
                    ans = MsgBox("Are you sure you want to cancel and not save these channels in your channel guide?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "CalmeTia DVR")
                    If ans = MsgBoxResult.Yes Then
                        mChannels = Nothing

                        mChannels = mChannelsOriginal
                    Else
                        e.Cancel = True
                    End If
                End If
            End If
        ElseIf bScanStarted And bScanCanceled And Not bScanSaved Then
            mChannels = Nothing

            mChannels = mChannelsOriginal
        ElseIf Not bScanStarted Then
            mChannels = Nothing

            mChannels = mChannelsOriginal
        End If
    End Sub

    ''' <summary>
    ''' Scan state shared by the scan events, the two links and FormClosing. Only
    ''' llStartScan_LinkClicked resets all four together.
    ''' </summary>
    Private bScanStarted As Boolean = False
    Private bScanFinished As Boolean = False
    Private bScanCanceled As Boolean = False
    Private bScanSaved As Boolean = False

    ''' <summary>
    ''' Created empty in the constructor. The discard paths put it in place of mChannels.
    ''' </summary>
    Private mChannelsOriginal As ChannelsClassTuner
    Friend mChannels As ChannelsClassTuner
    ''' <summary>
    ''' Created in ChannelGuide_Load through CreateObject. If that fails, the exception is written
    ''' to the console and this field stays Nothing.
    ''' </summary>
    Private WithEvents oSelveTec As SelveTecAx
    Private mTuner As Tuner
    Public Sub New(ByRef _Channels As ChannelsClassTuner)


        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()



        ' Add any initialization after the InitializeComponent() call.
        mChannelsOriginal = New ChannelsClassTuner

        ' The caller's collection is held, and its channel list is emptied right away, before any
        ' scan runs.
        mChannels = _Channels
        mChannels.Channels.Clear()

        ' Setup is done in the Load handler, which is wired here rather than with Handles.
        AddHandler Load, AddressOf ChannelGuide_Load
    End Sub

    ''' <summary>
    ''' Opens the recorder, takes its tuner and lists the sources to scan: index 0 is none, then
    ''' the antenna and the cable line-ups.
    ''' </summary>
    Private Sub ChannelGuide_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowCursor()

        ' These handlers are removed in ChannelScan_FormClosed, so they do not outlive the form.
        AddHandler gLorleNia.Detected, AddressOf Detected
        AddHandler gLorleNia.Removed, AddressOf Removed

        Try
            oSelveTec = CType(CreateObject("SelveTec.SelveTecAx"), SelveTecAx)
        Catch ex As Exception
            Console.WriteLine(ex)
        End Try
        mTuner = New Tuner With {.FriendlyName = "", .DevicePath = ""}

        cmbTuningSpace.Items.Clear()
        cmbTuningSpace.Items.Add(New NameValuePair("(Select a source)", Nothing))
        cmbTuningSpace.Items.Add(New NameValuePair("Local ATSC Digital Antenna", New TuningSpace With {.FriendlyName = "Local ATSC Digital Antenna", .UniqueName = "ATSC"}))
        cmbTuningSpace.Items.Add(New NameValuePair("Local ATSC Digital Cable", New TuningSpace With {.FriendlyName = "Local ATSC Digital Cable", .UniqueName = "Digital Cable"}))
        ' Selecting the placeholder runs the source handler, which turns off Start and the
        ' modulation controls until a real source is picked.
        cmbTuningSpace.SelectedIndex = 0

        SetButtons()
    End Sub

    Private Sub llSelect_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSelect.LinkClicked
        ' Saves the scanned collection and sets the saved flag before closing, so FormClosing does
        ' nothing more.
        mChannels.Save()
        bScanSaved = True

        Me.Close()
    End Sub

    Private Sub lvChannels_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvChannels.GotFocus
        If lvChannels.SelectedItems.Count > 0 Then
            ' When the list gets focus, the first selected item becomes the focused one, so
            ' keyboard navigation starts from the selection.
            lvChannels.FocusedItem = lvChannels.SelectedItems(0)
        End If
    End Sub

    Private Sub SetButtons(Optional ByVal Connected As Boolean = False)
        ' False also means "not known". The connection state is then queried again, so Removed
        ' still shows the images if controller 1 is connected.
        If Connected = False Then
            Connected = gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.Controller1)
        End If
        ' When connected, the button images appear and the text moves left beside them. Otherwise
        ' the images are cleared and the text is centered.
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
    Private Sub ChannelScan_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler gLorleNia.Detected, AddressOf Detected
        RemoveHandler gLorleNia.Removed, AddressOf Removed
    End Sub

    Private Sub Detected(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub

    Private Sub Removed(ByVal sender As System.Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        SetButtons(False)
    End Sub

    '--------------------------------------------------------------------------------------------
    '-- This code begins the resize but preventing the drawing of the listview, the columns, and its items until 
    '-- the resize is completely done.  This reduces the flickering.
    '--------------------------------------------------------------------------------------------

    Private Sub ChannelGuide_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        '-- This code resizes the last column to fit the window

        '-- Get the total length of all the columns except the last one
        Dim i As Integer
        ' Sums the widths of every column except the last. After the loop, i holds the index of
        ' the last column.
        Dim l As Integer
        For i = 0 To lvChannels.Columns.Count - 2
            l = l + lvChannels.Columns(i).Width
        Next
        ' The last column gets what is left, less 25 pixels. For example, columns of 60 and 120 in
        ' a list 400 wide leave 195. Values of zero or below leave the width unchanged.
        l = lvChannels.Width - l - 25
        '-- Set the length of the last column
        If l > 0 Then lvChannels.Columns(i).Width = l
    End Sub

    Private Sub ChannelGuide_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin
        '-- This code suspends the layout logic so the list view does not redraw until the resizing 
        '-- has completed.  This reduces the flicker during the resize operation.
        lvChannels.SuspendLayout()
    End Sub
    Private Sub ChannelGuide_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        '-- This code resumes the layout logic returning the column and item layout logic for the
        '-- list view to process.
        lvChannels.ResumeLayout()
    End Sub

End Class
