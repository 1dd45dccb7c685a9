' Shared constants and messaging contracts. INotifier and ISubscriber form a publish–subscribe
' pair: a subscriber registers for chosen MessageType values, and a notifier calls its
' ReceiveMessage overloads, with or without a typed payload. The enums cover camera sources,
' timecode display modes, search direction, and playlist and media item kinds. Camera sources
' carry System.ComponentModel Description text.
Imports System.ComponentModel

Namespace Models
    ''' <summary>
    ''' Interface implemented by object that need to communicate with other objects in the system
    ''' </summary>
    Friend Interface INotifier
        ''' <summary>
        ''' ParamArray lets one call register a subscriber for several message types at once.
        ''' Unsubscribe takes the same list shape, so a caller can name just the types to drop.
        ''' </summary>
        Sub Subscribe(ByVal subscriber As ISubscriber, ParamArray messages As MessageType())
        Sub Unsubscribe(ByVal subscriber As ISubscriber, ParamArray messages As MessageType())
        ''' <summary>
        ''' Signal-only form, for messages whose type alone says what happened; it pairs with the
        ''' non-generic ReceiveMessage.
        ''' </summary>
        Sub Notify(sender As Object, messageType As MessageType)
        ''' <summary>
        ''' Carries a payload whose type the caller fixes through TMessage; the generic
        ''' ReceiveMessage has the matching shape.
        ''' </summary>
        Sub Notify(Of TMessage)(sender As Object, messageType As MessageType, message As TMessage)

    End Interface
    ''' <summary>
    ''' Interface that need to be implemented by the client to be able to subscribe to messages. 
    ''' The Notifier will execute the ReceiveMessage methods's
    ''' </summary>
    Friend Interface ISubscriber

        ReadOnly Property SubscriberName As String

        Sub ReceiveMessage(ByVal messageType As MessageType)
        ''' <summary>
        ''' The payload type reaches the receiver only as TMessage, so receivers and senders must
        ''' agree on which type each MessageType carries.
        ''' </summary>
        Sub ReceiveMessage(Of TMessage)(ByVal messageType As MessageType, message As TMessage)
    End Interface

    ''' <summary>
    ''' Values are explicit and sparse, so a member's number can't be derived from its position. No
    ''' member has the value 0, so the default value of a CameraSourceId variable names no camera.
    ''' Numbered variants take the next integer after their base: NearSidelineHandheld is 2000, then
    ''' 2001, 2002 and 2003.
    ''' </summary>
    Public Enum CameraSourceId
        ''' <summary>
        ''' Only the first six members, 1 through 6, carry StandardCameraSource; no later member has
        ''' it.
        ''' </summary>
        <Description("Broadcast")> <StandardCameraSource> Truck = 1
        <Description("All 29")> <StandardCameraSource> All29 = 2
        <Description("Sideline")> <StandardCameraSource> Sideline = 3
        <Description("Endzone")> <StandardCameraSource> EndZone = 4
        <Description("Scoreboard")> <StandardCameraSource> Scoreboard = 5
        <Description("Endzone 2")> <StandardCameraSource> EndZone2 = 6
        <Description("Amazon Alt Stats Feed")> AmazonStatsFeed = 22
        ''' <summary>
        ''' Four-digit values begin here. Within each group the numbered variants are consecutive:
        ''' MainFifty is 1201, MainFifty2 is 1202 and MainFifty3 is 1203.
        ''' </summary>
        <Description("Left 25")> LeftTwentyFive = 1100
        <Description("Main 50")> MainFifty = 1201
        <Description("Main 50 2")> MainFifty2 = 1202
        <Description("Main 50 3")> MainFifty3 = 1203
        <Description("Right 25")> RightTwentyFive = 1300
        <Description("Reverse 50")> ReverseFifty = 1400
        <Description("Reverse 50 2")> ReverseFifty2 = 1401
        <Description("Reverse 50 3")> ReverseFifty3 = 1402
        <Description("Near Sideline Handheld")> NearSidelineHandheld = 2000
        <Description("Near Sideline Handheld 2")> NearSidelineHandheld2 = 2001
        <Description("Near Sideline Handheld 3")> NearSidelineHandheld3 = 2002
        <Description("Near Sideline Handheld 4")> NearSidelineHandheld4 = 2003
        <Description("Far Sideline Handheld")> FarSidelineHandheld = 2050
        <Description("Far Sideline Handheld 2")> FarSidelineHandheld2 = 2051
        <Description("Far Sideline Handheld 3")> FarSidelineHandheld3 = 2052
        <Description("Near Left Sideline DTL")> NearLeftSidelineDTL = 2210
        <Description("Far Right Sideline DTL")> FarRightSidelineDTL = 2240
        <Description("Near Cart")> NearCart = 2500
        <Description("Near Cart 2")> NearCart2 = 2501
        <Description("Far Cart")> FarCart = 2520
        <Description("Far Cart 2")> FarCart2 = 2521
        <Description("Near Line to Gain")> NearLinetoGain = 2570
        <Description("Far Line to Gain")> FarLinetoGain = 2580
        <Description("Far Left Slash")> FarLeftSlash = 2810
        <Description("Far Right Slash")> FarRightSlash = 2820
        <Description("Near Left Slash")> NearLeftSlash = 2830
        <Description("Near Right Slash")> NearRightSlash = 2840
        <Description("Left EZ Goal Line")> LeftEZGoalLine = 3100
        <Description("High Left EZ")> HighLeftEZ = 3160
        <Description("Right EZ Goal Line")> RightEZGoalLine = 3170
        <Description("High Right EZ")> HighRightEZ = 3260
        <Description("Left Post EZ")> LeftPostEZ = 3310
        <Description("Right Post EZ")> RightPostEZ = 3330
        <Description("Near Left Low EZ")> NearLeftLowEZ = 3360
        <Description("Near Right Low EZ")> NearRightLowEZ = 3370
        <Description("Far Left Low EZ")> FarLeftLowEZ = 3510
        <Description("Far Right Low EZ")> FarRightLowEZ = 3520
        <Description("Near Left Goal Line")> NearLeftGoalLine = 3860
        <Description("Near Right Goal Line")> NearRightGoalLine = 3870
        <Description("Far Left Goal Line")> FarLeftGoalLine = 3880
        <Description("Far Right Goal Line")> FarRightGoalLine = 3890
        <Description("Near Left Goal Line Pylon")> NearLeftGoalLinePylon = 4100
        <Description("Near Left Goal Line Pylon 2")> NearLeftGoalLinePylon2 = 4101
        <Description("Near Left Goal Line Pylon 3")> NearLeftGoalLinePylon3 = 4102
        <Description("Near Right Goal Line Pylon")> NearRightGoalLinePylon = 4200
        <Description("Near Right Goal Line Pylon 2")> NearRightGoalLinePylon2 = 4201
        <Description("Near Right Goal Line Pylon 3")> NearRightGoalLinePylon3 = 4202
        <Description("Far Left Goal Line Pylon")> FarLeftGoalLinePylon = 4300
        <Description("Far Left Goal Line Pylon 2")> FarLeftGoalLinePylon2 = 4301
        <Description("Far Left Goal Line Pylon 3")> FarLeftGoalLinePylon3 = 4302
        <Description("Far Right Goal Line Pylon")> FarRightGoalLinePylon = 4400
        <Description("Far Right Goal Line Pylon 2")> FarRightGoalLinePylon2 = 4401
        <Description("Far Right Goal Line Pylon 3")> FarRightGoalLinePylon3 = 4402
        <Description("Near-Left End Line Pylon ")> NearLeftEndLinePylon = 4500
        <Description("Near-Left End Line Pylon 2")> NearLeftEndLinePylon2 = 4501
        <Description("Near-Right End Line Pylon ")> NearRightEndLinePylon = 4600
        <Description("Near-Right End Line Pylon 2")> NearRightEndLinePylon2 = 4601
        <Description("Far-Left End Line Pylon ")> FarLeftEndLinePylon = 4700
        <Description("Far-Left End Line Pylon 2")> FarLeftEndLinePylon2 = 4701
        <Description("Far-Right End Line Pylon ")> FarRightEndLinePylon = 4800
        <Description("Far-Right End Line Pylon 2")> FarRightEndLinePylon2 = 4801
        <Description("Booth Flycam")> BoothFlycam = 6240
        <Description("Steadicam")> Steadicam = 7010
        <Description("Steadicam 2")> Steadicam2 = 7011
        <Description("SkyCam")> SkyCam = 7110
        <Description("SkyCam 2")> SkyCam2 = 7111
        <Description("Beauty")> Beauty = 7310
        <Description("Megaladon")> Megaladon = 7610
        <Description("All 22")> AllTwentyTwo = 8022
        ''' <summary>
        ''' Shares the Description "Broadcast" with Truck = 1, so the description text alone does
        ''' not identify one member.
        ''' </summary>
        <Description("Broadcast")> Broadcast = 8110
        <Description("Play Clock")> PlayClock = 9110
        <Description("Game Clock / Scoreboard")> GameClockScoreboard = 9120
    End Enum

    ''' <summary>
    ''' Values 0–4 are set explicitly, so the integer form stays the same even if members are
    ''' reordered in source.
    ''' </summary>
    Public Enum enumTimeCodeDisplay
        Drop = 0
        NonDrop = 1
        FrameCount = 2
        TimecodeLocal = 3
        TimecodeUTC = 4
    End Enum
    ''' <summary>
    ''' Contains all message types that can be communicated between different objects
    ''' </summary>
    Public Enum MessageType
        ''' <summary>
        ''' MessageType has no explicit values, so members are numbered from 0 in declaration order:
        ''' XboxRemoteDetected is 0 and PlaysDropped is 19. Inserting a member anywhere but the end
        ''' shifts every later number, which changes any stored or compared integer form. A
        ''' MessageType left unset reads as XboxRemoteDetected.
        ''' </summary>
        XboxRemoteDetected
        XboxRemoteRemoved
        XboxRemoteButtonDown
        XboxRemoteButtonUp
        XboxRemoteStick
        XboxRemoteTrigger
        VideoPlaybackKeyUp
        VideoPlaybackKeyDown
        VideoPathsRefresh
        VideoStill
        PlaylistsRefreshTreeView
        PlaylistsRefreshMediaItems
        PlaylistsRefreshRecycleBin
        PlayerLoadGame
        ''' <summary>
        ''' ProgressHeader, ProgressMaximum and ProgressValue are separate message types, so a
        ''' subscriber must register for each one it needs.
        ''' </summary>
        ProgressHeader
        ProgressMaximum
        ProgressValue
        GamesRefresh
        StatusUpdate
        PlaysDropped
    End Enum


    ''' <summary>
    ''' Implicitly First = 0, Next = 1 and Prev = 2. Next is in brackets because it is a Visual
    ''' Basic keyword.
    ''' </summary>
    Friend Enum SearchStartPosition
        First
        [Next]
        Prev
    End Enum

    ''' <summary>
    ''' Playlist = 0 and MediaItem = 1, so an unassigned value reads as Playlist.
    ''' </summary>
    Friend Enum PlaylistItemType
        Playlist
        MediaItem
    End Enum

    ''' <summary>
    ''' Play = 0 and VideoClip = 1, so an unassigned value reads as Play.
    ''' </summary>
    Friend Enum MediaItemType
        Play 'stored in the SYRITRA video database
        VideoClip  'stored in the SYRITRA vision database

    End Enum
End Namespace
