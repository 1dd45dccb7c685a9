Imports CalmeTia.UDPSocket
Imports System.Net
Imports System.Windows.Forms
Imports System.IO
Imports System.Security.Principal

Public Class PresentationMode
    Inherits Object
    Private Const DELIMITER As String = "¸" 'character 184

    ''' <summary>
    ''' Both port constants hold the same value, so every datagram reaches the presenter branch and
    ''' the attendee branch of oUDPSocket_MessageReceived. Which command names arrive is what
    ''' separates the two roles.
    ''' </summary>
    Private Const ATTENDEE_PORTNUMBER As Integer = 49900
    Private Const PRESENTER_PORTNUMBER As Integer = 49900
    'Presenter/Attendee Declarations
    Private mIsPresenter As Boolean
    Private mIsAttendee As Boolean
    ''' <summary>
    ''' Two handlers below subscribe to this socket's MessageReceived event.
    ''' oUDPSocket_MessageReceived runs the session handshake, and
    ''' mUDPClientOrdering_MessageReceived applies numbered control messages.
    ''' </summary>
    WithEvents oUDPSocket As New UDPSocket
    ''' <summary>
    ''' Holds PresentationAttendee entries for the presenter only. It is filled on
    ''' SYRITRAVideoAttendeeIPAddressConfirmed, with one entry per user name and host name pair.
    ''' Every SendMessageToAttendees call sends to each entry.
    ''' </summary>
    Private mPresentationAttendees As New ArrayList
    Dim mCalroMex As AxCalroMex.AxCalroMexAx
    Friend mPresenterIPAddress As System.Net.IPAddress
    Friend mPresenterUserName As String
    Friend mPresenterMachineName As String
    ''' <summary>
    ''' Kept on the attendee side. It maps the relative path the presenter sent to the full local
    ''' path that was resolved for it. UnloadMedia messages use it to find the local file to unload.
    ''' </summary>
    Private mAttendeeLoadedMedia As New Hashtable
    Private mInVideoNotFoundState As Boolean
    ''' <summary>
    ''' Set to True whenever mPresentationAttendees is added to, removed from or cleared, so the
    ''' attendee list can be refreshed by whoever reads it.
    ''' </summary>
    Friend mAttendeesDirty As Boolean
    ''' <summary>
    ''' Set only when this presenter hands control to a promoted attendee. The next IsPresenter =
    ''' False then skips the unregister broadcast and resets the flag.
    ''' </summary>
    Private bPromotingPresenter As Boolean
    Public Delegate Sub DelegateProcessMessage(ByRef sMessageParts() As String)
    ''' <summary>
    ''' Current mark in and mark out frames. A newly confirmed attendee is sent these so it loads
    ''' the same range as the presenter.
    ''' </summary>
    Private mMarkIn As Long
    Private mMarkOut As Long
    ''' <summary>
    ''' Set when this machine has given up presenting through a promotion, so it can later send
    ''' RegainControl to the new presenter.
    ''' </summary>
    Friend mEnableRegainControlMenu As Boolean
    Friend mTelestration As SYRITRA.Telestration.Telestration

    Friend Event videoNotFoundEvent(ByVal relativePath As String)
    Friend Event updateTopText(ByVal text As String)
    Friend Event updateBottomText(ByVal text As String)
    Friend Event presenterUnregister()
    Friend Event enteredAttendee()
    Friend Event hideVideoNotFound()
    Friend Event enterPresenter()
    Friend Event exitPresenter()
    Friend Event startAttendeeTimer()
    Friend Event eSetTopBottomTextSize()
    Friend Event playerMouseButtonDown(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, width As Integer, height As Integer)
    Friend Event playerMouseButtonUp(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, width As Integer, height As Integer)
    Friend Event playerMouseButtonMove(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, width As Integer, height As Integer)
    Friend Event playerMouseLeave()
    Friend Event eClearTelestration()
    ''' <summary>
    ''' The address of User.config's CollaborationIPAddress setting, listened on and announced in
    ''' place of every interface and the host's addresses (a presenter and an attendee on one
    ''' machine take two loopback addresses). Nothing when the setting is absent.
    ''' </summary>
    Friend mLocalIPAddress As System.Net.IPAddress

    ''' <summary>
    ''' Reads an optional CollaborationIPAddress from User.config. UserAppDataPath ends in a
    ''' per-version folder, so trimming after its last separator puts the file in the folder one
    ''' level up.
    ''' </summary>
    Friend Sub New(ByRef CalroMex As AxCalroMex.AxCalroMexAx)
        mCalroMex = CalroMex
        Dim sUserConfig As String = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(Path.DirectorySeparatorChar)) & Path.DirectorySeparatorChar & "User.config"
        If File.Exists(sUserConfig) Then
            Dim oConfigDoc As New Xml.XmlDocument
            oConfigDoc.Load(sUserConfig)
            Dim oConfigNode As Xml.XmlNode = oConfigDoc.SelectSingleNode("/configuration/appsettings/CollaborationIPAddress")
            ' IPAddress.Parse throws on a malformed value, and that exception leaves the
            ' constructor.
            If oConfigNode IsNot Nothing Then mLocalIPAddress = System.Net.IPAddress.Parse(oConfigNode.Attributes.GetNamedItem("value").Value)
        End If
    End Sub

    ''' <summary>
    ''' UDPSocket.ReadPort listens on every interface; with mLocalIPAddress set the listener is bound
    ''' to that address and handed to the same receive loop.
    ''' </summary>
    Private Sub ReadPort(ByVal PortNumber As Integer)
        ' Without a configured address, UDPSocket opens its own listener. Otherwise the code below
        ' does the same work for one bound address.
        If mLocalIPAddress Is Nothing Then
            oUDPSocket.ReadPort(PortNumber)
        Else
            ' Binding to the configured address is what lets a presenter and an attendee share one
            ' machine on two loopback addresses while using the same port number.
            oUDPSocket.mUDPClient = New Sockets.UdpClient(New IPEndPoint(mLocalIPAddress, PortNumber))
            oUDPSocket.mReadPort = PortNumber
            ' The client is passed as the async state, which is how ReceiveCallback gets back to
            ' the socket it must read from.
            oUDPSocket.mUDPClient.BeginReceive(AddressOf oUDPSocket.ReceiveCallback, oUDPSocket.mUDPClient)
        End If
    End Sub

    Friend ReadOnly Property PresentationAttendees() As ArrayList
        Get
            ' Returns the live list itself, not a copy, so changes made by a caller change who
            ' receives control messages.
            PresentationAttendees = mPresentationAttendees
        End Get
    End Property

    ''' <summary>
    ''' Setting True opens the shared port for listening. Setting False tells each attendee the
    ''' session is over (unless a promotion is under way), closes the port and empties the attendee
    ''' list.
    ''' </summary>
    Friend Property IsPresenter() As Boolean
        Get
            IsPresenter = mIsPresenter
        End Get
        Set(ByVal value As Boolean)
            mIsPresenter = value
            If mIsPresenter Then
                ReadPort(PRESENTER_PORTNUMBER)
            Else
                'Unregister all attendees
                If (Not bPromotingPresenter) Then
                    Dim oAttendee As PresentationAttendee
                    For Each oAttendee In mPresentationAttendees
                        ' Attendees match this message only by its command name. The user and host
                        ' fields go along as the attendee unregister message carries them.
                        oUDPSocket.SendMessage("SYRITRAVideoPresenterUnregister" & DELIMITER & WindowsIdentity.GetCurrent().Name & DELIMITER & Dns.GetHostName(), PRESENTER_PORTNUMBER, oAttendee.IPAddress)
                    Next
                Else
                    bPromotingPresenter = False
                End If

                ' Clearing the list after the loop keeps the sends above working from a full list.
                oUDPSocket.ClosePort(PRESENTER_PORTNUMBER)
                mPresentationAttendees.Clear()
                mAttendeesDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike IPAddresses, this returns every address of the host, loopback and link-local
    ''' included, and it ignores mLocalIPAddress.
    ''' </summary>
    Friend ReadOnly Property IpAddress() As System.Net.IPAddress()
        Get
            IpAddress = Dns.GetHostAddresses(Dns.GetHostName())
        End Get
    End Property

    Friend ReadOnly Property IsAttendee() As Boolean
        Get
            IsAttendee = mIsAttendee
        End Get
    End Property

    Friend ReadOnly Property IPAddresses() As String
        Get
            Dim sIPAddresses As System.Net.IPHostEntry
            Dim arrIPAddresses As New ArrayList
            Dim CurrentIP As Integer

            If mLocalIPAddress IsNot Nothing Then Return mLocalIPAddress.ToString()
            sIPAddresses = Dns.GetHostEntry(Dns.GetHostName())
            For CurrentIP = 0 To sIPAddresses.AddressList.Length - 1
                ' Loopback and link-local addresses are left out because a remote peer could not
                ' use them to answer.
                If (Not sIPAddresses.AddressList(CurrentIP).IsIPv6LinkLocal) AndAlso (Not System.Net.IPAddress.IsLoopback(sIPAddresses.AddressList(CurrentIP))) Then
                    arrIPAddresses.Add(sIPAddresses.AddressList(CurrentIP).ToString())
                End If
            Next

            IPAddresses = Join(arrIPAddresses.ToArray, ",")
        End Get
    End Property

    ''' <summary>
    ''' Starts the attendee side of the handshake. The presenter replies with an address check, and
    ''' only when that check arrives does this machine set mIsAttendee and raise enteredAttendee.
    ''' </summary>
    Friend Sub EnterAttendeeMode(ByVal PresenterIPAddress As System.Net.IPAddress)
        ' lExpectedNumber is set to 0 whenever the machine sending numbered control messages
        ' changes: here, on exit, on a confirmed promotion and on SYRITRAVideoNewPresenter.
        oUDPSocket.lExpectedNumber = 0
        mPresenterIPAddress = PresenterIPAddress
        ReadPort(ATTENDEE_PORTNUMBER)
        ' The message carries every address of this attendee plus the presenter address it used.
        ' The presenter echoes that address back in its check, and the attendee stores it from
        ' there.
        oUDPSocket.SendMessage("SYRITRAVideoAttendeeRegister" & DELIMITER & IPAddresses & DELIMITER & PresenterIPAddress.ToString, ATTENDEE_PORTNUMBER, PresenterIPAddress)

        'Clear any telestration
        RaiseEvent eClearTelestration()
        'Set telestration details
        mCalroMex.OverlayEnabled = True
        ' The attendee starts from this machine's current telestration settings. The presenter
        ' overrides them with its own values once the attendee is confirmed.
        mTelestration.Flag = gTelestrationTool
        mTelestration.Color = gTelestrationColor
        mTelestration.PenWidth = gTelestrationSize
    End Sub

    Friend Sub ExitAttendeeMode(ByVal PresenterIPAddress As System.Net.IPAddress)
        ' The presenter matches this message against its list by user name and host name, not by
        ' address.
        oUDPSocket.SendMessage("SYRITRAVideoAttendeeUnregister" & DELIMITER & WindowsIdentity.GetCurrent().Name & DELIMITER & Dns.GetHostName(), ATTENDEE_PORTNUMBER, PresenterIPAddress)
        oUDPSocket.ClosePort(ATTENDEE_PORTNUMBER)
        oUDPSocket.lExpectedNumber = 0
        mIsAttendee = False
        mPresenterIPAddress = Nothing
        ' Play(0) pauses the local player after it stops following the presenter.
        mCalroMex.Play(0)
        'Clear any telestration
        RaiseEvent eClearTelestration()
        mCalroMex.OverlayEnabled = False
    End Sub

    ''' <summary>
    ''' Sent by a former presenter to the current one. That presenter answers by promoting the
    ''' sender again and passing along its attendee list.
    ''' </summary>
    Friend Sub RegainControl()
        oUDPSocket.SendMessage("RegainControl" & DELIMITER & IPAddresses & DELIMITER & mPresenterIPAddress.ToString, ATTENDEE_PORTNUMBER, mPresenterIPAddress)
    End Sub

    Friend Event MessageReceived(ByRef Message As String)

    Private mMessageNumber As Long


    ''' <summary>
    ''' The presenter sends the rate and its current position before playing locally, so attendees
    ''' jump to the same position and then play at that rate.
    ''' </summary>
    Friend Sub Play(ByVal Rate As Double)
        If mIsPresenter Then
            SendMessageToAttendees("Play" & DELIMITER & Rate.ToString() & DELIMITER & mCalroMex.Position())
        End If
        mCalroMex.Play(Rate)
    End Sub

    ''' <summary>
    ''' The presenter broadcasts the relative path and the marks. An attendee resolves that path
    ''' against its own base folders in ProcessMessage.
    ''' </summary>
    Friend Function SetCurrentMedia(ByVal oMediaFile As Chunk.MediaFile) As Boolean
        Models.SYRITRALogging.Debug("PresentationMode::SetCurrentMedia: Start", Nothing)
        If mIsPresenter Then
            SendMessageToAttendees("SetCurrentMedia" & DELIMITER & oMediaFile.RelativePath & DELIMITER & oMediaFile.MarkInFrame & DELIMITER & oMediaFile.MarkOutFrame)
        End If
        Models.SYRITRALogging.Debug("PresentationMode::SetCurrentMedia: Messages sent to attendees", Nothing)

        'On the attendee set the media in and out
        mMarkIn = oMediaFile.MarkInFrame
        mMarkOut = oMediaFile.MarkOutFrame

        ' An empty range is widened by one frame. For example, MarkInFrame 250 and MarkOutFrame
        ' 250 load frames 250 to 251.
        If mMarkIn = mMarkOut Then mMarkOut = mMarkIn + 1
        Models.SYRITRALogging.Debug("PresentationMode::SetCurrentMedia: MarkIn/MarkOut set, loading media file", Nothing)
        Return mCalroMex.SetCurrentMedia(oMediaFile.FullPath, mMarkIn, mMarkOut)
    End Function

    Friend Function SetCurrentMedia(ByVal oVideoClip As VideoClip) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("SetCurrentMedia" & DELIMITER & oVideoClip.RelativePath & DELIMITER & oVideoClip.MarkIn & DELIMITER & oVideoClip.MarkOut)
        End If

        mMarkIn = oVideoClip.MarkIn
        mMarkOut = oVideoClip.MarkOut

        If mMarkIn = mMarkOut Then mMarkOut = mMarkIn + 1
        Return mCalroMex.SetCurrentMedia(oVideoClip.FullPath, mMarkIn, mMarkOut)

    End Function


    ''' <summary>
    ''' Passes the marks to the player unchanged, together with the starting position pos.
    ''' </summary>
    Friend Function SetCurrentMediaAndPosition(ByVal oMediaFile As Chunk.MediaFile, ByVal pos As Integer) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("SetCurrentMediaAndPosition" & DELIMITER & oMediaFile.RelativePath & DELIMITER & oMediaFile.MarkInFrame & DELIMITER & oMediaFile.MarkOutFrame & DELIMITER & pos)
        End If
        mMarkIn = oMediaFile.MarkInFrame
        mMarkOut = oMediaFile.MarkOutFrame
        Return mCalroMex.SetCurrentMediaAndPosition(oMediaFile.FullPath, oMediaFile.MarkInFrame, oMediaFile.MarkOutFrame, pos)
    End Function

    Friend Function SetCurrentMediaAndPosition(ByVal oVideoClip As VideoClip, ByVal pos As Integer) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("SetCurrentMediaAndPosition" & DELIMITER & oVideoClip.RelativePath & DELIMITER & oVideoClip.MarkIn & DELIMITER & oVideoClip.MarkOut & DELIMITER & pos)
        End If
        mMarkIn = oVideoClip.MarkIn
        mMarkOut = oVideoClip.MarkOut
        Return mCalroMex.SetCurrentMediaAndPosition(oVideoClip.FullPath, oVideoClip.MarkIn, oVideoClip.MarkOut, pos)
    End Function

    ''' <summary>
    ''' Attendees receive the relative form of the path, because their files sit under different
    ''' base folders.
    ''' </summary>
    Friend Function UnloadMedia(ByVal media As String) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("UnloadMedia" & DELIMITER & getRelFromFullPath(media))
        End If
        Return mCalroMex.UnloadMedia(media)
    End Function

    Friend Function ClearMedia() As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("ClearMedia")
        End If
        mCalroMex.ClearMedia()
    End Function

    Friend Function LoadMedia(ByVal media As String) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("LoadMedia" & DELIMITER & getRelFromFullPath(media))
        End If

        Return mCalroMex.LoadMedia(media)

    End Function

    Friend Function SetTopText(ByVal text As String) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("SetTopText" & DELIMITER & text)
        End If

        mCalroMex.TopText = text

    End Function

    Friend Function SetBottomText(ByVal text As String) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("SetBottomText" & DELIMITER & text)
        End If

        mCalroMex.BottomText = text

    End Function

    ''' <summary>
    ''' Only notifies attendees. Each attendee raises eSetTopBottomTextSize when this message
    ''' arrives.
    ''' </summary>
    Friend Function SetTopBottomTextSize() As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("SetTopBottomTextSize")
        End If

    End Function

    Friend Function Zoom(ByVal factor As Double, ByVal x As Integer, ByVal y As Integer) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("Zoom" & DELIMITER & factor & DELIMITER & x & DELIMITER & y)
        End If
        mCalroMex.Zoom(factor, x, y)
    End Function

    ''' <summary>
    ''' These mouse messages change nothing locally. They carry the presenter's player width and
    ''' height so attendees can raise matching player mouse events.
    ''' </summary>
    Friend Function OnPlayerMouseButtonDown(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("PlayerMouseButtonDown" & DELIMITER & mkflags & DELIMITER & x & DELIMITER & y & DELIMITER & width & DELIMITER & height)
        End If
    End Function

    Friend Function OnPlayerMouseButtonUp(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("PlayerMouseButtonUp" & DELIMITER & mkflags & DELIMITER & x & DELIMITER & y & DELIMITER & width & DELIMITER & height)
        End If
    End Function

    Friend Function onPlayerMouseLeave() As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("PlayerMouseButtonLeave")
        End If
    End Function

    Friend Function OnPlayerMouseButtonMove(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("PlayerMouseButtonMove" & DELIMITER & mkflags & DELIMITER & x & DELIMITER & y & DELIMITER & width & DELIMITER & height)
        End If
    End Function

    Friend Function ClearTelestration() As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("ClearTelestration")
        End If
    End Function

    ''' <summary>
    ''' Colors travel as ARGB integers and are rebuilt on the attendee with Color.FromArgb.
    ''' </summary>
    Friend Function ChangedTelestrationColor(ByVal newColor As Drawing.Color) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("ChangedTelestrationColor" & DELIMITER & newColor.ToArgb())
        End If
    End Function

    Friend Function ChangedTelestrationWidth(ByVal newWidth As Single) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("ChangedTelestrationWidth" & DELIMITER & newWidth)
        End If
    End Function

    Friend Function ChangedTelestrationTool(ByVal newTool As SYRITRA.Telestration.DrawFlags) As Boolean
        If mIsPresenter Then
            SendMessageToAttendees("ChangedTelestrationTool" & DELIMITER & newTool)
        End If
    End Function

    ''' <summary>
    ''' Each message is numbered, then sent by UDP to every registered attendee. A message looks
    ''' like "00000042", DELIMITER, "SYRITRAVideoControl", DELIMITER, then the command and its
    ''' arguments.
    ''' </summary>
    Private Sub SendMessageToAttendees(ByVal Message As String)
        ' The counter is never reset here, so numbering carries on across media changes for as
        ' long as this object lives.
        mMessageNumber += 1
        Dim oAttendee As PresentationAttendee
        Dim sMessage As String = Format(mMessageNumber, "00000000") & DELIMITER & "SYRITRAVideoControl" & DELIMITER & Message
        ' The local MessageReceived event sees every outgoing control message too, the same way it
        ' sees incoming ones.
        RaiseEvent MessageReceived(sMessage)
        For Each oAttendee In mPresentationAttendees
            oUDPSocket.SendMessage(sMessage, PRESENTER_PORTNUMBER, oAttendee.IPAddress)
        Next
    End Sub

    ''' <summary>
    ''' Handles the session messages: registration, unregistration, promotion and regaining control.
    ''' Any parse or index error from a short or malformed message ends in the message box at the
    ''' end.
    ''' </summary>
    Private Sub oUDPSocket_MessageReceived(ByVal sMessage As String, ByVal lPortNumber As Long, ByVal IPAddress As System.Net.IPAddress) Handles oUDPSocket.MessageReceived
        Try
            ' Splits on the same character as DELIMITER. Field 0 is the command name for session
            ' messages, while numbered control messages start with their sequence number.
            Dim sMessageParts() As String = Split(sMessage, Chr(184))

            'AtendeeRegister = "SYRITRAVideoAttendeeRegister" & DELIMITER & IPAddresses & DELIMITER & IPAddress.ToString
            If lPortNumber = PRESENTER_PORTNUMBER Then
                Select Case sMessageParts(0)
                    Case "SYRITRAVideoAttendeeRegister"
                        ' Field 1 is the attendee's comma-separated address list, and field 2 is
                        ' the presenter address the attendee used.
                        Dim s() As String = Split(sMessageParts(1), ",")
                        Dim sAttendeePresenterIPAddress As String = sMessageParts(2)
                        Dim x As Integer

                        For x = 0 To UBound(s)
                            ' Each advertised address is probed separately. Only addresses that
                            ' actually reach the attendee produce a confirmation.
                            oUDPSocket.SendMessage("SYRITRAVideoAttendeeIPAddressCheck" & DELIMITER & s(x) & DELIMITER & sAttendeePresenterIPAddress & DELIMITER & WindowsIdentity.GetCurrent().Name & DELIMITER & Dns.GetHostName(), PRESENTER_PORTNUMBER, IPAddress.Parse(s(x)))
                        Next

                    Case "SYRITRAVideoAttendeeIPAddressConfirmed"
                        'Register Attendee
                        Dim oAttendee As PresentationAttendee
                        For Each oAttendee In mPresentationAttendees
                            ' A user name and host name already in the list ends the handler. This
                            ' removes duplicates when several probed addresses confirm for the
                            ' same attendee.
                            If oAttendee.Name = sMessageParts(2) And oAttendee.HostName = sMessageParts(3) Then Exit Sub
                        Next

                        oAttendee = New PresentationAttendee
                        oAttendee.IPAddress = IPAddress.Parse(sMessageParts(1))
                        oAttendee.Name = sMessageParts(2)
                        oAttendee.HostName = sMessageParts(3)
                        oAttendee.Version = sMessageParts(4)
                        mPresentationAttendees.Add(oAttendee)
                        mAttendeesDirty = True

                        'Send current media if any to this new attendee
                        If mCalroMex.CurrentMedia <> "" Then
                            ' These catch-up messages have a space where the sequence number would
                            ' be, so field 1 is still SYRITRAVideoControl. They load the current
                            ' media and marks, then position, rate and overlay texts.
                            oUDPSocket.SendMessage(" ¸SYRITRAVideoControl" & DELIMITER & "SetCurrentMedia" & DELIMITER & getRelFromFullPath(mCalroMex.CurrentMedia) & DELIMITER & mMarkIn & DELIMITER & mMarkOut, PRESENTER_PORTNUMBER, oAttendee.IPAddress)
                            oUDPSocket.SendMessage(" ¸SYRITRAVideoControl" & DELIMITER & "Play" & DELIMITER & mCalroMex.PlayRate & DELIMITER & mCalroMex.Position(), PRESENTER_PORTNUMBER, oAttendee.IPAddress)
                            oUDPSocket.SendMessage(" ¸SYRITRAVideoControl" & DELIMITER & "SetTopText" & DELIMITER & mCalroMex.TopText, PRESENTER_PORTNUMBER, oAttendee.IPAddress)
                            oUDPSocket.SendMessage(" ¸SYRITRAVideoControl" & DELIMITER & "SetBottomText" & DELIMITER & mCalroMex.BottomText, PRESENTER_PORTNUMBER, oAttendee.IPAddress)
                        End If

                        'Send current telestration details
                        oUDPSocket.SendMessage(" ¸SYRITRAVideoControl" & DELIMITER & "ChangedTelestrationColor" & DELIMITER & gTelestrationColor.ToArgb(), PRESENTER_PORTNUMBER, oAttendee.IPAddress)
                        ' Telestration settings are sent to the new attendee whether or not media
                        ' is loaded.
                        oUDPSocket.SendMessage(" ¸SYRITRAVideoControl" & DELIMITER & "ChangedTelestrationWidth" & DELIMITER & gTelestrationSize, PRESENTER_PORTNUMBER, oAttendee.IPAddress)
                        oUDPSocket.SendMessage(" ¸SYRITRAVideoControl" & DELIMITER & "ChangedTelestrationTool" & DELIMITER & gTelestrationTool, PRESENTER_PORTNUMBER, oAttendee.IPAddress)

                    ' Fields 1 and 2 are the user name and host name sent by ExitAttendeeMode.
                    Case "SYRITRAVideoAttendeeUnregister"
                        'Unregister attendee
                        Dim oAttendee As PresentationAttendee
                        For Each oAttendee In mPresentationAttendees
                            ' Exit For right after Remove keeps the For Each from going on over a
                            ' list that has just changed.
                            If oAttendee.Name = sMessageParts(1) And oAttendee.HostName = sMessageParts(2) Then
                                mPresentationAttendees.Remove(oAttendee)
                                mAttendeesDirty = True
                                Exit For
                            End If
                        Next

                    ' Runs on the old presenter once the promoted attendee accepts. This machine
                    ' stops presenting and registers as an attendee of the new presenter.
                    Case "SYRITRAVideoPromotedToPresenterConfirmed"
                        ' Set before exitPresenter is raised, so the IsPresenter = False that
                        ' follows skips telling attendees the session ended.
                        bPromotingPresenter = True
                        'ClearAttendees
                        RaiseEvent exitPresenter()
                        oUDPSocket.lExpectedNumber = 0
                        ' The port is reopened because dropping the presenter role closes it.
                        ReadPort(PRESENTER_PORTNUMBER)

                        'Register attendees with newly promoted presenter
                        Dim s() As String = Split(sMessageParts(1), ",")
                        Dim x As Integer
                        ' Field 1 holds the new presenter's addresses, and each one is sent a
                        ' registration request.
                        For x = 0 To UBound(s)
                            oUDPSocket.SendMessage("SYRITRAVideoAttendeeRegister" & DELIMITER & IPAddresses & DELIMITER & s(x), PRESENTER_PORTNUMBER, IPAddress.Parse(s(x)))
                        Next
                        mEnableRegainControlMenu = True
                        RaiseEvent startAttendeeTimer()
                        RaiseEvent eClearTelestration()
                        mCalroMex.OverlayEnabled = True

                    ' Runs on the current presenter. It promotes the requester again, sending it
                    ' this presenter's attendee list and addresses, as PromoteAttendeeToPresenter
                    ' does.
                    Case "RegainControl"
                        ' Field 1 is the comma-separated address list of the machine asking to
                        ' regain control.
                        Dim s() As String = Split(sMessageParts(1), ",")
                        Dim sAttendees As String = ""

                        For Each Attendee As PresentationAttendee In mPresentationAttendees
                            If sAttendees = "" Then
                                sAttendees = Attendee.IPAddress.ToString()
                            Else
                                sAttendees = sAttendees & "," & Attendee.IPAddress.ToString()
                            End If
                        Next

                        Dim z As Integer
                        For z = 0 To UBound(s)
                            oUDPSocket.SendMessage("SYRITRAVideoPromotedToPresenter" & DELIMITER & sAttendees & DELIMITER & IPAddresses, PRESENTER_PORTNUMBER, IPAddress.Parse(s(z)))
                        Next
                End Select

            End If

            'Attendee Messages
            If lPortNumber = ATTENDEE_PORTNUMBER Then
                ' Attendee-side session messages. The port test is the same as the presenter test
                ' above, so only the command name chooses the branch.
                Select Case sMessageParts(0)
                    Case "SYRITRAVideoAttendeeIPAddressCheck"
                        ' The check echoes back the presenter address the attendee registered
                        ' with. Confirmations and later messages go to that address.
                        mPresenterIPAddress = IPAddress.Parse(sMessageParts(2))
                        mPresenterUserName = sMessageParts(3)
                        mPresenterMachineName = sMessageParts(4)
                        ' Field 1 is the attendee address that was probed, and it is returned so
                        ' the presenter records that exact address.
                        oUDPSocket.SendMessage("SYRITRAVideoAttendeeIPAddressConfirmed" & DELIMITER & sMessageParts(1) & DELIMITER & WindowsIdentity.GetCurrent().Name & DELIMITER & Dns.GetHostName() & DELIMITER & Application.ProductVersion, ATTENDEE_PORTNUMBER, mPresenterIPAddress)
                        mIsAttendee = True
                        RaiseEvent enteredAttendee()
                        RaiseEvent eClearTelestration()
                        mCalroMex.OverlayEnabled = True
                    ' The presenter ended the session. Attendee state, loaded media and overlay
                    ' texts are cleared, and the port is closed.
                    Case "SYRITRAVideoPresenterUnregister"
                        oUDPSocket.ClosePort(ATTENDEE_PORTNUMBER)
                        mIsAttendee = False
                        mPresenterIPAddress = Nothing
                        mAttendeeLoadedMedia.Clear()
                        mCalroMex.ClearMedia()
                        RaiseEvent updateTopText("")
                        RaiseEvent updateBottomText("")
                        RaiseEvent presenterUnregister()
                        'Clear any telestration
                        RaiseEvent eClearTelestration()
                    ' This machine becomes presenter. Field 1 lists all current attendee
                    ' addresses, and field 2 lists the old presenter's addresses.
                    Case "SYRITRAVideoPromotedToPresenter"
                        'Send SYRITRAVideoNewPresenter to other attendees
                        RaiseEvent enterPresenter()
                        Dim sAllAttendeeIPs() As String
                        sAllAttendeeIPs = sMessageParts(1).Split(",")
                        Dim sIP As String
                        For Each sIP In sAllAttendeeIPs
                            ' Its own addresses are skipped, so this machine does not send
                            ' SYRITRAVideoNewPresenter to itself.
                            If Array.IndexOf(IPAddresses.Split(","c), sIP) < 0 Then
                                oUDPSocket.SendMessage("SYRITRAVideoNewPresenter" & DELIMITER & IPAddresses, ATTENDEE_PORTNUMBER, IPAddress.Parse(sIP))
                            End If
                        Next

                        ' Confirming to every old presenter address starts that machine's switch
                        ' to attendee.
                        Dim s() As String = Split(sMessageParts(2), ",")
                        Dim x As Integer
                        For x = 0 To UBound(s)
                            oUDPSocket.SendMessage("SYRITRAVideoPromotedToPresenterConfirmed" & DELIMITER & IPAddresses, ATTENDEE_PORTNUMBER, IPAddress.Parse(s(x)))
                        Next

                    ' Another attendee was promoted. This attendee pauses, resets the expected
                    ' message number and registers with the new presenter's addresses in field 1.
                    Case "SYRITRAVideoNewPresenter"
                        oUDPSocket.lExpectedNumber = 0
                        mCalroMex.Play(0)
                        Dim s() As String = Split(sMessageParts(1), ",")
                        Dim x As Integer
                        For x = 0 To UBound(s)
                            oUDPSocket.SendMessage("SYRITRAVideoAttendeeRegister" & DELIMITER & IPAddresses & DELIMITER & s(x), ATTENDEE_PORTNUMBER, IPAddress.Parse(s(x)))
                        Next
                        'Reconnect
                        RaiseEvent startAttendeeTimer()
                        'Clear any telestration
                        RaiseEvent eClearTelestration()

                        mCalroMex.OverlayEnabled = True
                End Select

            End If

        Catch ex As System.Exception
            MsgBox("Error processing message sent by Presenter." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Collaboration Mode")
        End Try
    End Sub

    ''' <summary>
    ''' Starts a handover. The chosen attendee gets every attendee address plus this presenter's
    ''' addresses, and the presenter role ends here only when the confirmation comes back.
    ''' </summary>
    Friend Sub PromoteAttendeeToPresenter(ByVal oAttendeeToPromote As PresentationAttendee)
        Try
            Dim sAttendeesIPAddresses As String = ""
            Dim oAttendee As PresentationAttendee
            For Each oAttendee In mPresentationAttendees
                If sAttendeesIPAddresses = "" Then
                    sAttendeesIPAddresses = oAttendee.IPAddress.ToString
                Else
                    sAttendeesIPAddresses = sAttendeesIPAddresses & "," & oAttendee.IPAddress.ToString
                End If
            Next
            oUDPSocket.SendMessage("SYRITRAVideoPromotedToPresenter" & DELIMITER & sAttendeesIPAddresses & DELIMITER & IPAddresses, PRESENTER_PORTNUMBER, oAttendeeToPromote.IPAddress)
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes on numbered control messages, where field 1 is SYRITRAVideoControl. Every received
    ''' message is then raised locally, session messages included.
    ''' </summary>
    Private Sub mUDPClientOrdering_MessageReceived(ByVal Message As String, ByVal PortNumber As Long, ByVal IPAddress As System.Net.IPAddress) Handles oUDPSocket.MessageReceived
        Dim sMessageParts() As String = Split(Message, Chr(184))
        If PortNumber = PRESENTER_PORTNUMBER Then
            If sMessageParts(1) = "SYRITRAVideoControl" Then
                ProcessMessage(sMessageParts)
            End If
        End If
        RaiseEvent MessageReceived(Message)
    End Sub

    ''' <summary>
    ''' Applies one control message to the attendee's player. Field 2 is the command name, and
    ''' arguments start at field 3.
    ''' </summary>
    Private Sub ProcessMessage(ByRef sMessageParts() As String)
        ' The socket calls back off the UI thread, so the call is marshalled through the player's
        ' parent control before it touches the player.
        If mCalroMex.InvokeRequired Then
            Dim d As New DelegateProcessMessage(AddressOf ProcessMessage)
            mCalroMex.Parent.Invoke(d, New Object() {sMessageParts})
        Else

            Dim sRelmedia As String = ""
            Dim sFullMedia As String = ""
            Dim sFullFolder As String = ""
            Dim sCommand As String

            sCommand = sMessageParts(2)

            Select Case sCommand
                ' Tries each online, enabled base folder in order, and the first folder holding a
                ' match is used. If none matches, the attendee shows the not-found state and drops
                ' all loaded media and texts.
                Case "SetCurrentMedia"
                    sRelmedia = sMessageParts(3)
                    For Each oVideoPath As VideoPath In gArrVideoBasePath
                        If oVideoPath.State = VideoPathState.Offline Or oVideoPath.State = VideoPathState.Disabled Then Continue For
                        If sRelmedia = "" Then Continue For
                        ' Example: relative path "Game1\clip.avi" under base "D:\Video" gives
                        ' folder "D:\Video\Game1", searched with the pattern "clip.*".
                        sFullFolder = Path.Combine(oVideoPath.Path, Path.GetDirectoryName(sRelmedia))
                        ' A relative path containing ".." cannot reach outside the base folder,
                        ' because IsWithinFolder rejects any folder that resolves elsewhere.
                        If IsWithinFolder(oVideoPath.Path, sFullFolder) AndAlso Directory.Exists(sFullFolder) Then
                            ' Any extension is accepted, so the attendee can hold the same clip in
                            ' a different file format.
                            sFullMedia = returnMediaFilePath(Directory.GetFiles(sFullFolder, Path.GetFileNameWithoutExtension(sRelmedia) & ".*"))
                            If sFullMedia <> "" Then
                                ' When more than 3 media are already open, everything is cleared
                                ' before the new one is loaded.
                                If mCalroMex.NumberMedia > 3 Then mCalroMex.ClearMedia()
                                mCalroMex.SetCurrentMedia(sFullMedia, sMessageParts(4), sMessageParts(5))
                                mMarkIn = sMessageParts(4)
                                mMarkOut = sMessageParts(5)
                                insertLoadedMedia(sRelmedia, sFullMedia)
                                ' Each newly loaded clip starts at zoom 1.
                                mCalroMex.Zoom(1, 320, 240)
                                If mInVideoNotFoundState Then RaiseEvent hideVideoNotFound()
                                Exit Sub
                            End If
                        End If
                    Next

                    RaiseEvent videoNotFoundEvent(sMessageParts(3))
                    mAttendeeLoadedMedia.Clear()
                    mCalroMex.ClearMedia()
                    RaiseEvent updateTopText("")
                    RaiseEvent updateBottomText("")
                    mInVideoNotFoundState = True

                    Exit Sub
                Case "SetCurrentMediaAndPosition"
                    sRelmedia = sMessageParts(3)
                    For Each oVideoPath As VideoPath In gArrVideoBasePath
                        If oVideoPath.State = VideoPathState.Offline Or oVideoPath.State = VideoPathState.Disabled Then Continue For
                        If sRelmedia = "" Then Continue For
                        sFullFolder = Path.Combine(oVideoPath.Path, Path.GetDirectoryName(sRelmedia))
                        If IsWithinFolder(oVideoPath.Path, sFullFolder) AndAlso Directory.Exists(sFullFolder) Then
                            sFullMedia = returnMediaFilePath(Directory.GetFiles(sFullFolder, Path.GetFileNameWithoutExtension(sRelmedia) & ".*"))
                            If sFullMedia <> "" Then
                                If mCalroMex.NumberMedia > 3 Then mCalroMex.ClearMedia()
                                mCalroMex.SetCurrentMediaAndPosition(sFullMedia, sMessageParts(4), sMessageParts(5), sMessageParts(6))
                                mMarkIn = sMessageParts(4)
                                mMarkOut = sMessageParts(5)
                                insertLoadedMedia(sRelmedia, sFullMedia)
                                mCalroMex.Zoom(1, 320, 240)
                                If mInVideoNotFoundState Then RaiseEvent hideVideoNotFound()
                                Exit Sub
                            End If
                        End If
                    Next

                    RaiseEvent videoNotFoundEvent(sMessageParts(3))
                    mAttendeeLoadedMedia.Clear()
                    mCalroMex.ClearMedia()
                    RaiseEvent updateTopText("")
                    RaiseEvent updateBottomText("")
                    mInVideoNotFoundState = True

                    Exit Sub
                Case "LoadMedia"
                    sRelmedia = sMessageParts(3)
                    For Each oVideoPath As VideoPath In gArrVideoBasePath
                        If oVideoPath.State = VideoPathState.Offline Or oVideoPath.State = VideoPathState.Disabled Then Continue For
                        If sRelmedia = "" Then Continue For
                        sFullFolder = Path.Combine(oVideoPath.Path, Path.GetDirectoryName(sRelmedia))
                        If IsWithinFolder(oVideoPath.Path, sFullFolder) AndAlso Directory.Exists(sFullFolder) Then
                            sFullMedia = returnMediaFilePath(Directory.GetFiles(sFullFolder, Path.GetFileNameWithoutExtension(sRelmedia) & ".*"))
                            If sFullMedia <> "" Then
                                If mCalroMex.NumberMedia > 3 Then mCalroMex.ClearMedia()
                                mCalroMex.LoadMedia(sFullMedia)
                                insertLoadedMedia(sRelmedia, sFullMedia)
                                Exit Sub
                            End If
                        End If
                    Next

                Case "Play"
                    ' Position is set before playing, so an attendee resumes from the presenter's
                    ' frame rather than its own.
                    mCalroMex.Position = sMessageParts(4)
                    mCalroMex.Play(sMessageParts(3))
                Case "UnloadMedia"
                    sRelmedia = sMessageParts(3)
                    Dim msgKey As String = sRelmedia
                    ' Falls back to the key without its extension. For example, "Game1\clip.avi"
                    ' becomes "Game1\clip" when that is the stored key.
                    If Not mAttendeeLoadedMedia.ContainsKey(msgKey) Then msgKey = Path.ChangeExtension(sRelmedia, Nothing)
                    If mAttendeeLoadedMedia.ContainsKey(msgKey) Then
                        mCalroMex.UnloadMedia(CStr(mAttendeeLoadedMedia.Item(msgKey)))
                        mAttendeeLoadedMedia.Remove(msgKey)
                    End If
                    Exit Sub
                Case "ClearMedia"
                    mCalroMex.ClearMedia()
                    Exit Sub
                Case "SetTopText"
                    RaiseEvent updateTopText(sMessageParts(3))
                    Exit Sub
                Case "SetBottomText"
                    RaiseEvent updateBottomText(sMessageParts(3))
                    Exit Sub
                Case "SetTopBottomTextSize"
                    RaiseEvent eSetTopBottomTextSize()
                Case "Zoom"
                    ' The string fields are converted implicitly to the numeric parameters, and a
                    ' non-numeric value throws.
                    mCalroMex.Zoom(sMessageParts(3), sMessageParts(4), sMessageParts(5))
                Case "PlayerMouseButtonDown"
                    RaiseEvent playerMouseButtonDown(sMessageParts(3), sMessageParts(4), sMessageParts(5), sMessageParts(6), sMessageParts(7))
                Case "PlayerMouseButtonUp"
                    RaiseEvent playerMouseButtonUp(sMessageParts(3), sMessageParts(4), sMessageParts(5), sMessageParts(6), sMessageParts(7))
                Case "PlayerMouseButtonLeave"
                    RaiseEvent playerMouseLeave()
                Case "PlayerMouseButtonMove"
                    RaiseEvent playerMouseButtonMove(sMessageParts(3), sMessageParts(4), sMessageParts(5), sMessageParts(6), sMessageParts(7))
                Case "ClearTelestration"
                    RaiseEvent eClearTelestration()
                Case "ChangedTelestrationColor"
                    mTelestration.Color = System.Drawing.Color.FromArgb(sMessageParts(3))
                Case "ChangedTelestrationWidth"
                    ' A width sent from a machine whose decimal format differs from this one's may
                    ' not convert to the same number.
                    mTelestration.PenWidth = sMessageParts(3)
                Case "ChangedTelestrationTool"
                    mTelestration.Flag = sMessageParts(3)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The first full path stored for a key is kept, so a later load of the same relative path does
    ''' not replace it.
    ''' </summary>
    Private Sub insertLoadedMedia(ByVal key As String, ByVal fullPath As String)
        If Not mAttendeeLoadedMedia.ContainsKey(key) Then mAttendeeLoadedMedia.Add(key, fullPath)
    End Sub

    ''' <summary>
    ''' Decides whether candidate is the base folder itself or a folder under it. Both paths are
    ''' normalised and stripped of trailing separators, and the comparison ignores case.
    ''' </summary>
    Private Shared Function IsWithinFolder(ByVal baseFolder As String, ByVal candidate As String) As Boolean
        ' An empty argument is treated as the current directory rather than causing an error in
        ' GetFullPath.
        Dim sBase As String = Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Dim sFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(candidate), ".", candidate)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        ' The separator is appended before the prefix test. Without it, "D:\Video" would wrongly
        ' contain "D:\VideoOld"; "D:\Video\..\Other" resolves to "D:\Other" and is rejected.
        Return sFull.Equals(sBase, StringComparison.OrdinalIgnoreCase) OrElse sFull.StartsWith(sBase & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
