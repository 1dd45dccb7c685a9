' Holds the application-wide shared state as module fields, plus the helpers that read and write
' the per-user XML settings files (App.config, User.config, Actions.xml, InterfaceDevices.xml) in
' the product folder one level above Application.UserAppDataPath. InsertConfigValue writes most
' settings and is used by SaveVideoPaths and MigrateUserConfigSettings; creating a new file
' through it also calls InsertConnPlaceholder. LoadActionsInterfaceDevices must fill gActions
' before it builds gInterfaceDevices, because each device behaviour looks up its action by name
' through gGetAction. AdjustControl and RevertControl share the hashOriginal tables, so a revert
' only restores what an earlier adjust recorded. The rest are small helpers for paths, time
' values, HTTP requests and restyling controls.
Imports System.Configuration
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Telerik.WinControls

Module [Global]

    ''' <summary>
    ''' These numbers match the Win32 device-change notification values: the window message, then
    ''' the wParam events for arrival, removal complete and removal pending, and the header device
    ''' type that marks a volume.
    ''' </summary>
    Friend Const WM_DEVICECHANGE As Integer = 537
    Friend Const DBT_DEVICEARRIVAL As Integer = 32768
    Friend Const DBT_DEVICEREMOVECOMPLETE As Integer = 32772
    Friend Const DBT_DEVICEREMOVEPENDING As Integer = 32771
    Friend Const DBT_DEVTYP_VOLUME As Integer = 2

	''' <summary>
	''' Field order and Integer sizes match the native broadcast header, so a pointer received with
	''' a device-change message can be marshalled into it and dbch_devicetype checked before reading
	''' further.
	''' </summary>
	Friend Structure DEV_BROADCAST_HDR
		Dim dbch_size As Integer
		Dim dbch_devicetype As Integer
		Dim dbch_reserved As Integer
	End Structure

	''' <summary>
	''' Read this layout only after the header's device type equals DBT_DEVTYP_VOLUME; it starts
	''' with the same three header fields.
	''' </summary>
	Friend Structure DEV_BROADCAST_VOLUME
		Dim dbcv_size As Integer
		Dim dbcv_devicetype As Integer
		Dim dbcv_reserved As Integer
		''' <summary>
		''' Bit n set means drive letter "A" + n; GetDriveLetterFromMask turns a single-bit mask
		''' into its letter.
		''' </summary>
		Dim dbcv_unitmask As Integer
		Dim dbcv_flags As Short
	End Structure

    Friend Enum eXMLVersion
        v2
        v3
        NotSet
    End Enum

    Friend Enum eCloudVideoQuality
        Native 'Full proxy resolution 1280 * 720 Sections per Cloud Video is 10
        Medium '724 * 406 Sections per Cloud Video is 20
        Low '400 * 226 Sections per Cloud Video is 30
    End Enum

    Friend Enum eTabletModeOptions
        AutoSelect
        AlwaysRegular
        AlwaysTablet
    End Enum

    Friend Enum eTabletModeControllerPositions
        Left
        Right
		Off
    End Enum


    Friend Enum eExtractReturnCodes
        Success
        Success_Some_Media_Files_Not_Found
        Error_Extraction
        Error_Extraction_Stop
    End Enum

    ''' <summary>
    ''' One configured video root folder. SaveVideoPaths stores Path with a 1 or 0 flag, and
    ''' getRelFromFullPath only matches roots whose State is Connected.
    ''' </summary>
    Class VideoPath
        Friend Path As String
        Friend State As VideoPathState
        ''' <summary>
        ''' Starts False for every path built through the constructor; nothing in this module sets
        ''' or reads it.
        ''' </summary>
        Friend IsCloudDownloadPath As Boolean = False
        Friend Sub New(iPath As String, iState As VideoPathState)
            Path = iPath
            State = iState
        End Sub
    End Class

    Friend Enum VideoPathState
        Connected
        Offline
        Disabled
    End Enum

    Friend Enum eAppState
        Normal
        Tagging
        Telestration
        TrainingVideo
    End Enum

    Friend Enum ePreferencesPlaylistsPlayTagging
        CurrentVideoClip
        AllSelectedVideoClips
        AllVideoClips
    End Enum

    Friend AppVersion As String
    Friend SYRITRAVideoPlayerVersion As String
    Friend LorleNiaVersion As String
    Friend JalnoTraVersion As String

    Friend gVideoPathDirty As Boolean = True
    ''' <summary>
    ''' Holds VideoPath objects. Its order matters: getRelFromFullPath returns on the first matching
    ''' root, and SaveVideoPaths writes the roots in this order.
    ''' </summary>
    Friend gArrVideoBasePath As New ArrayList
    Friend gSqlConn As String
    Friend gSqlConnWorkerThread As String
    Friend gSqlConnLeague As String
    Friend gSqlConnLeagueWorkerThread As String
    Friend gLeague As String
    Friend gBrightnessLevel As Integer
    Friend gOSqlConn As SqlClient.SqlConnection
    Friend gOsqlConnWorkerThread As SqlClient.SqlConnection
    Friend gLeagueSearch As String
    Friend gCaptureFramePath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Friend gMPLManager As JalnoTra.MediaPlayListManager
	Friend gVideoPathStatusDirty As Boolean
    Friend gInterfaceDevices As New ArrayList
    Friend gActions As New ArrayList
    Friend gCurPlayListControl As Control
	Friend gAggStatsInitialized As Boolean
    Friend gExploreTabDirty As Boolean = True
    Friend gPlaylistsDirty As Boolean = True
    Friend gOfficialDBDirty As Boolean = True
    Friend gLoadedHDNetworkFile As String
    Friend gLoadedXML As Xml.XmlDocument
    Friend gLoadedXMLFileName As String
	Friend gLoadedXMLFilePath As String
	Friend gLastPresenterIPAddress As String
    Friend gPreferencesPlaylistsPlayTagging As ePreferencesPlaylistsPlayTagging
    Friend gFrmAddToPlaylist As frmAddToPlaylist

    Friend gXBOX360Present As Boolean
    Friend gShuttlePROv2Present As Boolean
    Friend gShuttleXpressPresent As Boolean
    Friend gTelestrationColor As Color
    Friend gTelestrationSize As Short
    Friend gTelestrationTool As SYRITRA.Telestration.DrawFlags
    Friend gTopBottomSizeSet As Boolean
    Friend gViewExploreSelectedIndex As Integer = 0
    Friend gSpeedJumpingSeconds As Double
    Friend gLastLoadedPlaylist As Integer
	Friend gLastAddedToPlaylist As Integer
	Friend gLastExploreTabFolder As String
	Friend gSecondsBeforeBallsnap As Integer
    Friend gVideoVolume As Short
    Friend gVideoVolumeMuted As Boolean
    Friend gTabletModeControllerPosition As eTabletModeControllerPositions


    Friend gHTTPListener As httpListener
    Friend gCloudusername As String
	''' <summary>
	''' AddConnStr passes every connection string through this object's Decrypt before storing it.
	''' </summary>
	Friend gSYRITRAEncryption As New SYRITRA.PritaRex("PLACEHLD")
    ''' <summary>
    ''' Maps a connection ID to its decrypted connection string; AddConnStr is the only writer here,
    ''' and a repeated ID overwrites the earlier value.
    ''' </summary>
    Friend gSqlConnsAppConfig As New Hashtable
    Friend gHTTPListenerPort As Integer
    Friend gPingAllowed As Boolean = True
    Friend gHaveShownDenyPermission As Boolean = False
    ''' <summary>
    ''' Starts with two empty entries, so indexes 0 and 1 exist before any media file is loaded.
    ''' </summary>
    Friend gLoadedMediaFiles As New ArrayList(New String() {"", ""})
	Friend gPreferencesPlaylistsPromptForComments As Boolean = True
    Friend gPreferencesPlaylistsIncludeChunks As Boolean = True
    Friend gLocatorGames As New LocatorGames
    Friend gTaggingShortcuts As New TaggingShortcuts
    Friend gAppState As eAppState = eAppState.Normal
    ''' <summary>
    ''' The default extract folder is a "My Videos" folder inside the user's Documents folder.
    ''' </summary>
    Friend gExtractVideoClipsPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "My Videos")
    Friend gExtractFilenamePattern As String = " "
    Friend gDemoMode As Boolean = False
    Friend gFullScreenOnly As Boolean = False
    Friend gDisableTagging As Boolean = False
    Friend gInitSearchTab As Boolean = True
    Friend gInitTeamTab As Boolean = True
    Friend gOldUI As Boolean = False
    Friend gAltColorsPlaylistItems As Boolean = True
    Friend gLoopPlayback As Boolean = False
    Friend gAppName As String = My.Application.Info.Title
    Friend gCalroMexInitialized As Boolean = False
    ''' <summary>
    ''' Read once when the module is initialised; GetKeyboardType checks it before it queries WMI.
    ''' </summary>
    Friend gIsMultiTouchReady As Boolean = Windows7.Multitouch.Handler.DigitizerCapabilities.IsMultiTouchReady
    Friend gTabletMode As Boolean = False
    Friend gTabletModeOption As eTabletModeOptions = eTabletModeOptions.AutoSelect
    ''' <summary>
    ''' All three tables are keyed by the top-level form name, a space, and the control name.
    ''' AdjustControl adds an entry only the first time it sees a key, so each table keeps the value
    ''' from before the first adjustment.
    ''' </summary>
    Friend hashOriginalLocations As New Hashtable 'used when setting OldUI first time to original locations
    Friend hashOriginalSizes As New Hashtable
    Friend hashOriginalFonts As New Hashtable
    Friend gCloudEnabled As Boolean = False
    Friend gCloudServiceURL As String = ""
    Friend gCloudDataAPIServiceURL As String
    Friend gCloudDataAPISeasonURL As String
    Friend gCloudMediaBaseURL As String = ""
	Friend gCloudMediaBaseURLCollection As New ArrayList
    Friend gCloudVideoEnabled As Boolean = False
    Friend gCloudVideoDownloadPath As String = "C:\Media"
	Friend gSoftwareUpdatesEnabled As Boolean = False
    Friend gSoftwareUpdatesVersionURL As String = ""
    Friend gSoftwareUpdatesDownloadBaseURL As String = ""
    Friend gLastUserAnnotations As String = ""
    ''' <summary>
    ''' Set after the first disk-full warning in InsertConfigValue, so the warning shows at most
    ''' once per run while later saves are still skipped.
    ''' </summary>
    Friend gShownDiskFullMessage As Boolean = False
    Friend gProcessingMessageReceived As Boolean = False
    Friend gNotFoundColor As Color = Color.Yellow
	Friend gShowScoreboardAngle As Boolean = True
	Friend gShowSidelineAngle As Boolean = True
	Friend gShowEndzoneAngle As Boolean = True
	Friend gShowEndzone2Angle As Boolean = True
	Friend gShowTVBroadcastAngle As Boolean = True
    Friend gShowAll29Angle As Boolean = True
    Friend gShowScoreboardAngleChunks As Boolean = True
	Friend gShowSidelineAngleChunks As Boolean = True
	Friend gShowEndzoneAngleChunks As Boolean = True
	Friend gShowEndzone2AngleChunks As Boolean = True
	Friend gShowTVBroadcastAngleChunks As Boolean = True
    Friend gShowAll29AngleChunks As Boolean = True
    Friend gWarnings As New ArrayList
    Friend gFormPositions As List(Of Models.FormPosition)
    Friend gShowWarningsOnStartup As Boolean = True
	Friend gCloudVideoQuality As eCloudVideoQuality = eCloudVideoQuality.Native
	Friend gAutoUpdateEnabled As Boolean = True
    Friend sLastWeekXMLFiles As String = ""
    Friend gDownloadingGame As Boolean = False
    Friend gDownloadingGameQueueCount As Integer = 0
	Friend gDownloadingGameCompleted As Integer = 0
	Friend gInitPlayIndex As Integer = 0
    Friend gShowedVirtualKeyboard As Boolean = False
    Friend gCurVideoClipIndexOverride As Short

    ''' <summary>
    ''' Both API calls are declared Auto, so the ANSI or Unicode entry point is picked to match the
    ''' platform's string marshalling.
    ''' </summary>
    Friend Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Friend Declare Auto Function PostMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
    ''' <summary>
    ''' Returns a message number that is the same for every process registering the same string,
    ''' which lets separate programs agree on a private window message.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Function RegisterWindowMessage(ByVal lpString As String) As UInteger
    End Function

    ''' <summary>
    ''' Decrypts first and then stores. The ContainsKey branch is needed because Hashtable.Add
    ''' throws on a duplicate key, so a second call with the same ID replaces the value instead of
    ''' failing.
    ''' </summary>
    Friend Sub AddConnStr(ByVal ID As String, ByVal connStrEncrytped As String)
        If gSqlConnsAppConfig.ContainsKey(ID) Then
            gSqlConnsAppConfig(ID) = gSYRITRAEncryption.Decrypt(connStrEncrytped)
        Else
            gSqlConnsAppConfig.Add(ID, gSYRITRAEncryption.Decrypt(connStrEncrytped))
        End If
    End Sub

    ''' <summary>
    ''' Linear search compared through UCase, so "Xbox" and "XBOX" match the same device. The first
    ''' match wins, and Nothing is returned when there is none.
    ''' </summary>
    Public Function gGetInterfaceDevice(ByVal Name As String) As InterfaceDevice
        For Each oDevice As InterfaceDevice In gInterfaceDevices
            If UCase(oDevice.DeviceName) = UCase(Name) Then
                Return oDevice
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same case-insensitive first-match search over gActions. LoadActionsInterfaceDevices depends
    ''' on it to bind each behaviour to its action, so gActions must already be filled when devices
    ''' are loaded.
    ''' </summary>
    Public Function gGetAction(ByVal Name As String) As Action
        For Each oAction As Action In gActions
            If UCase(oAction.Name) = UCase(Name) Then
                Return oAction
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Each invalid character becomes a space rather than being removed, so the length does not
    ''' change. For example, "a:b?c" becomes "a b c".
    ''' </summary>
    Friend Function RemoveInvalidFileNameChars(ByVal UserInput As String) As String
        For Each c As Char In IO.Path.GetInvalidFileNameChars
            UserInput = UserInput.Replace(c, " ")
        Next
        Return UserInput
    End Function

    ''' <summary>
    ''' Finds the installed CalroMex and LorleNia components through the registry. The ProgID's
    ''' CLSID key gives the class ID, whose InprocServer32 default value is the DLL path, and the
    ''' file version is read from that path. Each version falls back to "Error" on its own. If any
    ''' registry step fails, all three are set to "Error" and the exception is passed up, so callers
    ''' must handle it.
    ''' </summary>
    Friend Sub GetDllVersions()

        'Read values from registry
        Try

            Dim oKey As RegistryKey
            Dim sCLSID As String
            Dim sCalroMexFile As String
            Dim sLorleNiaFile As String

            'Get install path
            oKey = Registry.ClassesRoot.OpenSubKey("CalroMex.CalroMexAx\CLSID")
            ' OpenSubKey returns Nothing for a missing key, so a missing registration fails on
            ' this GetValue call and goes to the outer handler. The empty name reads the key's
            ' default value.
            sCLSID = CStr(oKey.GetValue(""))
            oKey.Close()

            'Get path of CalroMex.dll file
            oKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\CLSID\" & sCLSID & "\InprocServer32")
            sCalroMexFile = CStr(oKey.GetValue(""))
            oKey.Close()

            'Get install path
            oKey = Registry.ClassesRoot.OpenSubKey("LorleNia.LorleNiaAx\CLSID")
            sCLSID = CStr(oKey.GetValue(""))
            oKey.Close()

            'Get path of LorleNia.dll file
            oKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\CLSID\" & sCLSID & "\InprocServer32")
            sLorleNiaFile = CStr(oKey.GetValue(""))
            oKey.Close()

            'Now get version numbers
            Try
                SYRITRAVideoPlayerVersion = FileVersionInfo.GetVersionInfo(sCalroMexFile).FileVersion
            Catch ex As Exception
                SYRITRAVideoPlayerVersion = "Error"
            End Try

            Try
                LorleNiaVersion = FileVersionInfo.GetVersionInfo(sLorleNiaFile).FileVersion
            Catch ex As Exception
                LorleNiaVersion = "Error"
            End Try

            Try
                ' JalnoTra is not looked up in the registry; its DLL is expected in the
                ' application's startup folder.
                JalnoTraVersion = FileVersionInfo.GetVersionInfo(IO.Path.Combine(Application.StartupPath, "JalnoTra.dll")).FileVersion
            Catch ex As Exception
                JalnoTraVersion = "Error"
            End Try

        Catch ex As Exception
            'Error
            SYRITRAVideoPlayerVersion = "Error"
            LorleNiaVersion = "Error"
            JalnoTraVersion = "Error"
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Copies the four settings files from the old product's folder into the new one, each only
    ''' when the source exists. File.Copy without overwrite throws when the target already exists,
    ''' and the single catch then skips every file after that one.
    ''' </summary>
    Friend Sub CopyUserConfigSettings(ByVal NewProductName As String, ByVal OldProductName As String)

        Dim sNewPath As String = ""
        Dim sOldPath As String = ""

        Try

            ' UserAppDataPath ends in a version folder. Cutting at the last path separator keeps the
            ' product folder, so these files are shared by every version.
            sNewPath = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar
            ' The old folder comes from a plain text replacement on the path. For example,
            ' "...\Roaming\Co\NewProd\" with NewProd to OldProd gives "...\Roaming\Co\OldProd\".
            ' Every occurrence of the name in the path is replaced.
            sOldPath = sNewPath.Replace(NewProductName, OldProductName)

            If IO.File.Exists(IO.Path.Combine(sOldPath, "App.config")) Then
                IO.File.Copy(IO.Path.Combine(sOldPath, "App.config"), IO.Path.Combine(sNewPath, "App.config"))
            End If

            If IO.File.Exists(IO.Path.Combine(sOldPath, "User.config")) Then
                IO.File.Copy(IO.Path.Combine(sOldPath, "User.config"), IO.Path.Combine(sNewPath, "User.config"))
            End If

            If IO.File.Exists(IO.Path.Combine(sOldPath, "Actions.xml")) Then
                IO.File.Copy(IO.Path.Combine(sOldPath, "Actions.xml"), IO.Path.Combine(sNewPath, "Actions.xml"))
            End If

            If IO.File.Exists(IO.Path.Combine(sOldPath, "InterfaceDevices.xml")) Then
                IO.File.Copy(IO.Path.Combine(sOldPath, "InterfaceDevices.xml"), IO.Path.Combine(sNewPath, "InterfaceDevices.xml"))
            End If

        Catch ex As Exception
            'Ignore error
        End Try

    End Sub

    ''' <summary>
    ''' Moves every direct child of /configuration/appsettings in App.config into User.config
    ''' through InsertConfigValue, except videoBasePath and Connections, which stay in App.config.
    ''' Each moved element is deleted from App.config, which is saved only when at least one child
    ''' was found. A missing App.config makes the whole call do nothing.
    ''' </summary>
    Friend Sub MigrateUserConfigSettings()

        Dim sNewPath As String = ""
        Dim node As Xml.XmlNode

        Try

            sNewPath = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar

            Dim newAppXmlDoc As New Xml.XmlDocument
            newAppXmlDoc.Load(sNewPath & "App.config")

            Dim oNodes As Xml.XmlNodeList = newAppXmlDoc.SelectNodes("/configuration/appsettings/*")
            If oNodes.Count > 0 Then

                For Each node In oNodes

                    ' A child with no value attribute throws inside the inner Try, so it is
                    ' neither copied nor removed and stays in App.config.
                    If node.Name <> "videoBasePath" And node.Name <> "Connections" Then

                        Try
                            ' InsertConfigValue catches its own errors and shows a message box, so
                            ' the removal on the next line runs even when the write to User.config
                            ' failed.
                            InsertConfigValue(node.Name, node.Attributes.GetNamedItem("value").Value, "User.config")
                            node.ParentNode.RemoveChild(node)
                        Catch ex As Exception
                            'Ignore error
                        End Try

                    End If

                Next

                Try
                    newAppXmlDoc.Save(sNewPath & "App.config")
                    newAppXmlDoc = Nothing
                    oNodes = Nothing
                    node = Nothing
                Catch ex As Exception
                    'Ignore error
                End Try

            End If

        Catch ex As Exception
            'Do nothing
        End Try

    End Sub

    ''' <summary>
    ''' Writes oNode into configFile as the TaggingShortcuts entry under appsettings, replacing any
    ''' existing one. It first creates a skeleton file with empty configuration/appsettings elements
    ''' when the file is missing. Returns True on success; on any error it shows a message box and
    ''' returns False.
    ''' </summary>
    Friend Function InsertTaggingShortcuts(ByVal oNode As Xml.XmlNode, ByVal configFile As String) As Boolean

        Dim sPath As String = ""

        Try

            'Get folder path (typically \username\AppData\Roaming\CalmeTia\2.10.009)
            sPath = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar

            'Check if config file exists
            If Not IO.File.Exists(sPath & configFile) Then
                'If file not found, create it
                Dim writer As New Xml.XmlTextWriter(sPath & configFile, System.Text.Encoding.UTF8)
                writer.WriteStartDocument()
                writer.WriteStartElement("configuration")
                writer.WriteString(vbNewLine) 'force carriage return
                writer.WriteStartElement("appsettings")
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndDocument()
                writer.Close()
            End If

            If IO.File.Exists(sPath & configFile) Then

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.Load(sPath & configFile)

                'Remove if exists
                Dim oNodeTemp As Xml.XmlNode = xmlDoc.SelectSingleNode("/configuration/appsettings/TaggingShortcuts")

                ' ImportNode with deep copy is needed because oNode belongs to another document;
                ' appending it directly would throw.
                Dim oImportedNode As Xml.XmlNode = xmlDoc.ImportNode(oNode, True)

                Dim oNodes As Xml.XmlNodeList = xmlDoc.SelectNodes("/configuration/appsettings")
                ' SelectNodes returns an empty list rather than Nothing. If appsettings is
                ' missing, oNodes(0) is Nothing and the calls throw into the catch, which returns
                ' False.
                If oNodes IsNot Nothing Then
                    If oNodeTemp IsNot Nothing Then
                        oNodes(0).RemoveChild(oNodeTemp)
                    End If
                    oNodes(0).AppendChild(oImportedNode)
                End If

                'Save file
                xmlDoc.Save(sPath & configFile)

                oNodeTemp = Nothing

            End If

        Catch ex As Exception
            MsgBox("Error inserting Tagging Shortcuts in XML configuration file '" & sPath & configFile & "'." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Error Saving Config File")
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Sets the value attribute of the element named Key under /configuration/appsettings, or under
    ''' the optional slash-separated relXPath below it, in configFile. An existing first match is
    ''' updated in place. Missing elements, and any missing relXPath levels, are created. A missing
    ''' file is written from scratch with just this key. Errors are reported in a message box and
    ''' never thrown.
    ''' </summary>
    Friend Sub InsertConfigValue(ByVal Key As String, ByVal Value As String, ByVal configFile As String, Optional ByVal relXPath As String = "")

        Dim sPath As String = ""

        Try

            'Get folder path (typically \username\AppData\Roaming\CalmeTia\2.10.009)
            sPath = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar

            'Check if config file exists
            If IO.File.Exists(sPath & configFile) Then

                'If file already exists, use its values
                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.Load(sPath & configFile)

                'Get appsettings node
                Dim oNodes As Xml.XmlNodeList
                If relXPath <> "" Then
                    ' For example, relXPath "Grid/Cols" with Key "Width" selects
                    ' /configuration/appsettings/Grid/Cols/Width.
                    oNodes = xmlDoc.SelectNodes("/configuration/appsettings/" & relXPath & "/" & Key)
                Else
                    oNodes = xmlDoc.SelectNodes("/configuration/appsettings/" & Key)
                End If

                If oNodes.Count = 0 Then

                    'Key not found, create a new node
                    Dim oNewNode As Xml.XmlElement
                    ' New keys always carry their data in a value attribute, the same shape the
                    ' update branch and MigrateUserConfigSettings read.
                    oNewNode = xmlDoc.CreateElement(Key)
                    oNewNode.Attributes.Append(xmlDoc.CreateAttribute("value"))
                    oNewNode.Attributes.GetNamedItem("value").Value = Value

                    oNodes = xmlDoc.SelectNodes("/configuration/appsettings")
                    If oNodes.Count <> 0 Then
                        Dim actionNode As Xml.XmlNode = oNodes.Item(0)

                        'Create sets of nodes if specified in relXPath
                        If relXPath <> "" Then
                            ' Walks the path one level at a time. Each missing level is created
                            ' under the current node, and actionNode moves down to the level just
                            ' found or made, so "Grid/Cols" with neither present creates Grid
                            ' under appsettings and then Cols under Grid.
                            Dim arrXPaths() As String = relXPath.Split("/")
                            Dim newNodeXPath As String = "/configuration/appsettings"
                            For Each relPath As String In arrXPaths
                                newNodeXPath = newNodeXPath & "/" & relPath
                                If xmlDoc.SelectSingleNode(newNodeXPath) Is Nothing Then
                                    Dim oNewSubNode As Xml.XmlElement = xmlDoc.CreateElement(relPath)
                                    ' InsertAfter with the current first child puts the new
                                    ' element second. When the node has no children the reference
                                    ' is Nothing, and InsertAfter then places the element first.
                                    actionNode = actionNode.InsertAfter(oNewSubNode, actionNode.FirstChild)
                                Else
                                    actionNode = xmlDoc.SelectSingleNode(newNodeXPath)
                                End If
                            Next
                        End If

                        ' The key goes next to the first child of the deepest level, or of
                        ' appsettings itself when relXPath is empty.
                        actionNode.InsertAfter(oNewNode, actionNode.FirstChild)
                    End If

                Else

                    'Key found, update key value
                    oNodes(0).Attributes.GetNamedItem("value").Value = Value

                End If

                'Save config file before procedure ends
                'See if drive is full
                Try
                    ' Below 1024 free bytes on the settings drive, the method exits before saving,
                    ' so the change is lost and the file keeps its old content. Errors while
                    ' reading free space are ignored and the save goes ahead.
                    If My.Computer.FileSystem.GetDriveInfo(System.IO.Path.GetPathRoot(sPath)).TotalFreeSpace < 1024 Then
                        'Drive is full
                        If Not gShownDiskFullMessage Then
                            RadMessageBox.Show("Your drive is full. Please close down SYRITRA Vision, delete content from your '" & System.IO.Path.GetPathRoot(sPath) & "' drive and then re-start SYRITRA Vision.", gAppName, MessageBoxButtons.OK, Telerik.WinControls.RadMessageIcon.Exclamation)
                            gShownDiskFullMessage = True
                        End If
                        Exit Sub
                    End If

                Catch ex As Exception
                    'Ignore error retrieving free space
                End Try

                'Save file
                xmlDoc.Save(sPath & configFile)

                xmlDoc = Nothing
                oNodes = Nothing

            Else

                'If file is not present, create XML text file
                Dim writer As New Xml.XmlTextWriter(sPath & configFile, System.Text.Encoding.UTF8)
                writer.WriteStartDocument()
                writer.WriteStartElement("configuration")
                writer.WriteString(vbNewLine) 'force carriage return
                writer.WriteStartElement("appsettings")
                ' Each relXPath level is opened as a nested element inside appsettings. Only Key,
                ' appsettings and configuration are closed explicitly; WriteEndDocument closes any
                ' levels still open, so the nesting comes out complete.
                If relXPath <> "" Then
                    For Each relPath As String In relXPath.Split("/")
                        writer.WriteStartElement(relPath)
                    Next
                End If
                writer.WriteStartElement(Key)
                writer.WriteAttributeString("value", Value)
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndDocument()
                writer.Close()

                ' Runs whichever configFile was created and always works on App.config, adding the
                ' Connections placeholder when App.config exists and has none.
                InsertConnPlaceholder()

            End If

        Catch ex As Exception
            'Error saving value
            'Delete file if 0 bytes
            Try
                ' A failed write can leave an empty file, which would make the next Load fail.
                ' Only a zero-length file is deleted; a missing file throws into the empty catch.
                Dim oFileInfo As New IO.FileInfo(sPath & configFile)
                If oFileInfo.Length = 0 Then
                    'Delete file
                    IO.File.Delete(sPath & configFile)
                End If
            Catch

            End Try
            MsgBox("Error inserting key '" & Key & "' in XML configuration file '" & sPath & configFile & "'.", MsgBoxStyle.Critical, "Error Saving Config File")
        End Try

    End Sub

    ''' <summary>
    ''' Saves gArrVideoBasePath as the App.config key videoBasePath in the form "path|flag" joined
    ''' by commas. The flag is 0 for Disabled and 1 for Connected or Offline, so an Offline root
    ''' stays enabled. An empty list writes nothing and leaves the stored value as it was.
    ''' </summary>
    Friend Sub SaveVideoPaths()

        'Save configuration in App.config or User.config
        Dim sVideoPaths As String
        Try

            sVideoPaths = ""

            For Each oVideoPath As VideoPath In gArrVideoBasePath

                If oVideoPath.State <> VideoPathState.Disabled Then
                    ' For example, C:\Media Connected and D:\Old Disabled produce
                    ' "C:\Media|1,D:\Old|0," before the trailing comma is trimmed.
                    sVideoPaths = sVideoPaths & oVideoPath.Path & "|1,"
                Else
                    sVideoPaths = sVideoPaths & oVideoPath.Path & "|0,"
                End If

            Next

            If sVideoPaths <> "" Then
                sVideoPaths = Left(sVideoPaths, sVideoPaths.Length - 1)
                InsertConfigValue("videoBasePath", sVideoPaths, "App.config")
            End If

        Catch ex As Exception
            MsgBox("Error saving video paths in XML app.config file", MsgBoxStyle.Critical, "Error Saving Config File")
        End Try

    End Sub

    ''' <summary>
    ''' Adds a Connections element to App.config holding one Connection with ID "GamevideoUser" and
    ''' an empty connStr, but only when no Connections element exists yet, so repeated calls do not
    ''' duplicate it. Every error, including a missing App.config, is swallowed.
    ''' </summary>
    Friend Sub InsertConnPlaceholder()
        'Insert a connection placeholder in app.config for the user to type in his password
        Dim sPath As String = ""
        Try

            'Get folder path (typically \username\AppData\Roaming\CalmeTia\2.10.009)
            sPath = Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar

            'Load XML file
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.Load(sPath & "App.config")

            'Get app.config node
            Dim oNodes As Xml.XmlNodeList = xmlDoc.SelectNodes("/configuration/appsettings/Connections")

            If oNodes.Count = 0 Then

                'Key not found, create a new node
                Dim oChildNode As Xml.XmlNode = Nothing
                Dim oNewNode As Xml.XmlElement
                oNewNode = xmlDoc.CreateElement("Connections")

                oNodes = xmlDoc.SelectNodes("/configuration/appsettings")
                If oNodes.Count <> 0 Then
                    ' InsertAfter returns the inserted node, so oChildNode becomes the new
                    ' Connections element. It stays Nothing when appsettings is missing, and the
                    ' later insert then throws into the catch, leaving the file unsaved.
                    oChildNode = oNodes(0).InsertAfter(oNewNode, oNodes(0).FirstChild)
                End If

                Dim oGamevideoUserNode As Xml.XmlElement
                oGamevideoUserNode = xmlDoc.CreateElement("Connection")
                oGamevideoUserNode.Attributes.Append(xmlDoc.CreateAttribute("ID"))
                oGamevideoUserNode.Attributes.GetNamedItem("ID").Value = "GamevideoUser"

                oGamevideoUserNode.Attributes.Append(xmlDoc.CreateAttribute("connStr"))
                oGamevideoUserNode.Attributes.GetNamedItem("connStr").Value = "" 'This is blank to force user to provide password

                'Insert node
                oChildNode.InsertAfter(oGamevideoUserNode, oChildNode.FirstChild)

                'Save file before procedure ends
                xmlDoc.Save(sPath & "App.config")

            End If

            xmlDoc = Nothing
            oNodes = Nothing

        Catch
            'Ignore errors
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites the FuncParam of one action in the Actions.xml in the product folder; gActions in
    ''' memory is not changed. The file is opened with ReadWrite sharing so another open handle does
    ''' not block the read. I/O and XML errors are not caught and reach the caller.
    ''' </summary>
    Friend Sub UpdateAction(ByVal ActionName As String, ByVal Value As Double)

        'Load actions.xml file from local AppData folder
        Dim oStream As IO.Stream = Nothing
        Dim oReader As IO.StreamReader = Nothing

        Const sFileName As String = "Actions.xml"

        Dim xmlDoc As New Xml.XmlDocument
        Dim oNodeList As Xml.XmlNodeList
        Dim actionNode As Xml.XmlNode = Nothing

        'Load content into string
        oStream = New IO.FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & sFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        oReader = New IO.StreamReader(oStream)
        xmlDoc.LoadXml(oReader.ReadToEnd)
        oReader.Close()

        'Get actions node
        oNodeList = xmlDoc.ChildNodes
        For Each actionNode In oNodeList
            ' Top-level nodes are scanned for the first one whose name is "ACTIONS" in any case;
            ' its children are searched next.
            If UCase(actionNode.Name) = "ACTIONS" Then Exit For
        Next

        For Each actionNode In actionNode.ChildNodes
            If UCase(actionNode.Name) = "ACTION" Then
                ' Unlike gGetAction, this name comparison is case-sensitive. When no action
                ' matches, the document is still saved unchanged.
                If actionNode.Attributes.GetNamedItem("Name").Value = ActionName Then
                    ' Format with "0.0" keeps one decimal place using the current culture's
                    ' separator, so 2 is stored as "2.0" and 1.5 as "1.5".
                    actionNode.Attributes.GetNamedItem("FuncParam").Value = Format(Value, "0.0")
                    Exit For
                End If
            End If
        Next

        'Save file
        xmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & sFileName)

    End Sub

    ''' <summary>
    ''' Loads Actions.xml and InterfaceDevices.xml from the configuration folder into gActions and
    ''' gInterfaceDevices, first copying the embedded defaults there when missing or older.
    ''' </summary>
    Friend Sub LoadActionsInterfaceDevices()
        Dim defaultXmlDoc As New Xml.XmlDocument
        Dim userXmlDoc As New Xml.XmlDocument
        Dim oXmlNode As Xml.XmlNode = Nothing
        Dim buttonNode As Xml.XmlNode = Nothing
        Dim behaviorNode As Xml.XmlNode = Nothing
        Dim dblCurVersion As Double
        Dim oXmlNodeList As Xml.XmlNodeList
        Dim streamD As System.IO.Stream = Nothing
        Dim oStreamReader As IO.StreamReader = Nothing

        ' With no resolver, LoadXml does not fetch external DTDs or entities named in the files.
        defaultXmlDoc.XmlResolver = Nothing
        userXmlDoc.XmlResolver = Nothing

        Try
            streamD = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.Actions.xml")
            oStreamReader = New IO.StreamReader(streamD)
            defaultXmlDoc.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = defaultXmlDoc.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
            Next

            ' The version must be the first child of ACTIONS, in a Value attribute. CDbl parses it
            ' with the current culture.
            oXmlNode = oXmlNode.ChildNodes(0)
            If (UCase(oXmlNode.Name) = "VERSION") Then
                dblCurVersion = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
            End If

            If (Not System.IO.File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml")) Then
                defaultXmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml")
            Else
                streamD = New IO.FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                oStreamReader = New IO.StreamReader(streamD)
                userXmlDoc.LoadXml(oStreamReader.ReadToEnd)
                oStreamReader.Close()

                oXmlNodeList = userXmlDoc.ChildNodes
                For Each oXmlNode In oXmlNodeList
                    If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
                Next

                oXmlNode = oXmlNode.ChildNodes(0)
                If (UCase(oXmlNode.Name) = "VERSION") Then
                    Dim dblUserVersion As Double = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
                    ' The embedded default replaces the user file only when its version is
                    ' strictly greater; for example, 1.3 over 1.2 replaces it and user edits are
                    ' lost, while equal versions keep the user's file. A user file whose first
                    ' child is not VERSION is always replaced.
                    If (dblCurVersion > dblUserVersion) Then
                        defaultXmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml")
                    End If
                Else
                    defaultXmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml")
                End If
            End If


            ' The file is read again after the copy step, so the lists below always come from the
            ' file on disk, whether it was kept or just replaced.
            streamD = New IO.FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            oStreamReader = New IO.StreamReader(streamD)
            userXmlDoc.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = userXmlDoc.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
            Next


            ' Entries are appended without clearing gActions, so a second call without Clear
            ' duplicates every action; the recovery path below clears both lists before reloading.
            For Each oXmlNode In oXmlNode.ChildNodes
                If (UCase(oXmlNode.Name) = "ACTION") Then
                    ' An empty FuncParam becomes Nothing. IIf evaluates both branches, so the
                    ' attribute must exist even when empty, or the load fails into the recovery
                    ' prompt.
                    gActions.Add(New Action(oXmlNode.Attributes.GetNamedItem("Name").Value, oXmlNode.Attributes.GetNamedItem("FuncName").Value, IIf(oXmlNode.Attributes.GetNamedItem("FuncParam").Value = "", Nothing, oXmlNode.Attributes.GetNamedItem("FuncParam").Value)))
                End If
            Next

            'Get Interface Device configurations from xml file
            streamD = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.InterfaceDevices.xml")
            oStreamReader = New IO.StreamReader(streamD)
            defaultXmlDoc.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = defaultXmlDoc.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
            Next

            oXmlNode = oXmlNode.ChildNodes(0)
            If (UCase(oXmlNode.Name) = "VERSION") Then
                dblCurVersion = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
            End If

            If (Not System.IO.File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml")) Then
                defaultXmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml")
            Else
                streamD = New IO.FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                oStreamReader = New IO.StreamReader(streamD)
                userXmlDoc.LoadXml(oStreamReader.ReadToEnd)
                oStreamReader.Close()

                oXmlNodeList = userXmlDoc.ChildNodes
                For Each oXmlNode In oXmlNodeList
                    If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
                Next

                oXmlNode = oXmlNode.ChildNodes(0)
                If (UCase(oXmlNode.Name) = "VERSION") Then
                    Dim dblUserVersion As Double = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
                    If (dblCurVersion > dblUserVersion) Then
                        defaultXmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml")
                    End If
                Else
                    defaultXmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml")
                End If
            End If


            streamD = New IO.FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            oStreamReader = New IO.StreamReader(streamD)
            userXmlDoc.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = userXmlDoc.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "INTERFACEDEVICES") Then Exit For
            Next

            ' Builds the tree device, then Button, then Behavior. Visible is read with CBool and
            ' the positions with CSng under the current culture; any missing attribute throws into
            ' the recovery prompt.
            oXmlNodeList = oXmlNode.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "INTERFACEDEVICE") Then
                    Dim iDevice As New InterfaceDevice(oXmlNode.Attributes.GetNamedItem("Name").Value)
                    For Each buttonNode In oXmlNode.ChildNodes
                        If (UCase(buttonNode.Name) = "BUTTON") Then
                            Dim iButton As New InterfaceDevice.Button(buttonNode.Attributes.GetNamedItem("Name").Value, CBool(buttonNode.Attributes.GetNamedItem("Visible").Value), CSng(buttonNode.Attributes.GetNamedItem("PositionX").Value), CSng(buttonNode.Attributes.GetNamedItem("PositionY").Value), buttonNode.Attributes.GetNamedItem("TextLine1").Value, buttonNode.Attributes.GetNamedItem("TextLine2").Value)
                            For Each behaviorNode In buttonNode.ChildNodes
                                ' An empty CurPlayRate becomes Double.NaN. The Action name is
                                ' resolved through gGetAction, so a name not present in gActions
                                ' gives the behaviour a Nothing action rather than an error.
                                Dim iBehavior As New InterfaceDevice.Behavior(behaviorNode.Attributes.GetNamedItem("BtnEvent").Value, IIf(behaviorNode.Attributes.GetNamedItem("CurPlayRate").Value = "", Double.NaN, behaviorNode.Attributes.GetNamedItem("CurPlayRate").Value), gGetAction(behaviorNode.Attributes.GetNamedItem("Action").Value))
                                iButton.mBehaviors.Add(iBehavior)
                            Next
                            iDevice.mButtons.Add(iButton)
                        End If
                    Next
                    gInterfaceDevices.Add(iDevice)
                End If
            Next
        Catch ex As Exception
            If oStreamReader IsNot Nothing Then
                oStreamReader.Close()
            End If

            ' Any failure above, in either file, lands here. Yes deletes both user files and
            ' reloads; No closes the application.
            If SYRITRAMessageBox.Messagebox.Show("The configuration files 'Action.xml' and 'InterfaceDevices.xml' located in directory" & vbCrLf & "'" & Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & "' are corrupt or contain improper values." & vbCrLf & vbCrLf & "Restore default settings?", "Error Loading Config Files", SYRITRAMessageBox.Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.Standard, Nothing) = SYRITRAMessageBox.Messagebox.DialogResult.Yes Then

                Try
                    If IO.File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml") Then
                        IO.File.Delete(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "Actions.xml")
                    End If

                    If IO.File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml") Then
                        IO.File.Delete(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "InterfaceDevices.xml")
                    End If

                    gActions.Clear()
                    gInterfaceDevices.Clear()
                    ' The files were just deleted, so the recursive call takes the missing-file
                    ' branch and saves the embedded defaults before loading them. If that fails
                    ' too, the prompt appears again from the nested call.
                    LoadActionsInterfaceDevices()
                Catch ex_ As Exception
                    SYRITRAMessageBox.Messagebox.Show("Error restoring default configuration files 'Action.xml' and 'InterfaceDevices.xml' in directory" & vbCrLf & "'" & Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & "'.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex_)
                End Try
            Else
                ' Application.Exit only asks the message loop to stop; End then ends the process
                ' at once, so nothing after this runs.
                Application.Exit()
                End
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Several remote types share one display name; for example, Keyboard and HiBallX both show as
    ''' "Cowboy Remote". Any type not listed returns "Unknown".
    ''' </summary>
    Friend Function GetRemoteName(ByVal remote As LorleNia.RemoteType) As String

        If remote = LorleNia.RemoteType.Keyboard Or remote = LorleNia.RemoteType.HiBallX Then
            Return "Cowboy Remote"
        ElseIf remote = LorleNia.RemoteType.SerialCommandoExp Or remote = LorleNia.RemoteType.SerialCommando Or remote = LorleNia.RemoteType.CommandoPro Then
            Return "Commando Pro"
        ElseIf remote = LorleNia.RemoteType.SerialMiniXOS Or remote = LorleNia.RemoteType.SerialStandardXOS Or remote = LorleNia.RemoteType.USBMiniXOS Or remote = LorleNia.RemoteType.XOS_29 Then
            Return "XOS"
        ElseIf remote = LorleNia.RemoteType.DVSport Then
            Return "DVSport"
        ElseIf remote = LorleNia.RemoteType.Xbox360 Then
            Return "Xbox 360"
        ElseIf remote = LorleNia.RemoteType.ShuttlePROv2 Then
            Return "ShuttlePRO v2"
        ElseIf remote = LorleNia.RemoteType.ShuttleXpress Then
            Return "ShuttleXpress"
        Else
            Return "Unknown"
        End If

    End Function

    ''' <summary>
    ''' Turns a full file path into a path relative to the first Connected root in
    ''' gArrVideoBasePath. It returns "" when no root matches, and any error also gives "". A file
    ''' that is itself a root also yields "", so an empty result cannot tell those cases apart.
    ''' </summary>
    Friend Function getRelFromFullPath(ByVal fullPath As String) As String

        Dim temp As String

        Try

            For Each oVideoPath As VideoPath In gArrVideoBasePath
                'Go through paths in gArrVideoBasePath collection to find out which root path the file belongs to.
                With oVideoPath
                    If Not .State = VideoPathState.Offline And Not .State = VideoPathState.Disabled Then
                        ' The base path must start fullPath, ignoring case, and end at a folder
                        ' boundary.
                        If InStr(fullPath, .Path, CompareMethod.Text) = 1 AndAlso (Right(.Path, 1) Like "[\/]" OrElse Mid(fullPath & "\", Len(.Path) + 1, 1) Like "[\/]") Then

                            'Removed delimeted presented by @ to allow DB comparison with the path
                            'Pass the complete file path without the @ for file existance check and Substring it in the file playing area
                            'To locate the playlist item be passing the complete file path to the update playlist items
                            temp = Replace(fullPath, .Path, "", , , CompareMethod.Text)

                            ' A root given without a trailing separator leaves one at the front,
                            ' for example "\Game1\a.mp4", which is stripped to "Game1\a.mp4".
                            If Left(temp, 1) = "\" Or Left(temp, 1) = "/" Then
                                temp = temp.Substring(1, temp.Length - 1)
                            End If

                            Return temp
                        End If
                    End If
                End With

            Next

        Catch

        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Returns the first entry whose extension, compared in upper case, is none of .LOCK, .INDEX,
    ''' .ENCODING, .XCHANGE, .PARTIAL or .LIVE. An empty array, or one with only those extensions,
    ''' returns "".
    ''' </summary>
    Friend Function returnMediaFilePath(ByVal arrFiles() As String) As String

        If arrFiles.Length > 0 Then
            For Each file As String In arrFiles

                If UCase(IO.Path.GetExtension(file)) <> ".LOCK" And UCase(IO.Path.GetExtension(file)) <> ".INDEX" And UCase(IO.Path.GetExtension(file)) <> ".ENCODING" And UCase(IO.Path.GetExtension(file)) <> ".XCHANGE" And UCase(IO.Path.GetExtension(file)) <> ".PARTIAL" And UCase(IO.Path.GetExtension(file)) <> ".LIVE" Then
                    Return file
                End If

            Next

        End If

        Return ""

    End Function

    ''' <summary>
    ''' Recursively applies the old colour scheme to a control tree. Matching uses exact type
    ''' equality, so a subclass is skipped unless its own type is listed, and the order of the
    ''' branches never changes which one runs. Containers such as tab pages, group boxes,
    ''' TableLayoutPanel and SYRITRAPanel are walked into. Any exception stops the remaining
    ''' controls silently.
    ''' </summary>
    Friend Sub SetOldUIChildren(ByVal controls As Control.ControlCollection)

        Try

            For Each ctrl As Control In controls

                'OldUI is set a property of the "1st level" controls, in this case a group box called grpPreferences, tabVideoRemote, etc
                'All controls in this group box are part of the collection controls.PreferencesNew.ScaleControls.

                If ctrl.GetType.Equals(GetType(SYRITRATabControl)) Then
                    ' The tab control's own SetOldUI runs first, and each page is then recoloured
                    ' and walked, because page contents are not reached through the outer
                    ' collection.
                    Dim oTab As SYRITRATabControl = ctrl
                    oTab.SetOldUI()
                    oTab.BackColor = Color.White
                    For Each t As TabPage In oTab.TabPages
                        t.ForeColor = System.Drawing.Color.Black
                        t.BackColor = System.Drawing.SystemColors.ControlLight
                        SetOldUIChildren(t.Controls)
                    Next

                ElseIf ctrl.GetType.Equals(GetType(NFLComboBox)) Then
                    Dim oSYRITRAComboBox As NFLComboBox = ctrl
                    oSYRITRAComboBox.setOldUI()
                ElseIf ctrl.GetType.Equals(GetType(Label)) Then
                    Dim oLabel As Label = ctrl
                    oLabel.ForeColor = System.Drawing.Color.Black
                ElseIf ctrl.GetType.Equals(GetType(Button)) Then
                    Dim oButton As Button = ctrl
                    oButton.BackColor = System.Drawing.SystemColors.Control
                    oButton.ForeColor = System.Drawing.Color.Black
                    oButton.FlatStyle = FlatStyle.System
                ElseIf ctrl.GetType.Equals(GetType(NFLTreeView)) Then
                    Dim oTree As NFLTreeView = ctrl
                    oTree.BackColor = System.Drawing.SystemColors.Window
                    oTree.ForeColor = System.Drawing.Color.Black
                    ' The tree's stored original and disabled colours are also set to Window,
                    ' presumably so they stay white when its enabled state changes later.
                    oTree.originalBackColor = System.Drawing.SystemColors.Window
                    oTree.disabledBackColor = System.Drawing.SystemColors.Window
                    oTree.bOldUI = True
                ElseIf ctrl.GetType.Equals(GetType(NFLGroupBox)) Then
                    Dim oGroupBox As NFLGroupBox = ctrl
                    oGroupBox.ForeColor = Color.SteelBlue
                    oGroupBox.setOldUI()
                    SetOldUIChildren(oGroupBox.Controls)
                ElseIf ctrl.GetType.Equals(GetType(GroupBox)) Then
                    Dim oGroupBox As GroupBox = ctrl
                    oGroupBox.ForeColor = Color.SteelBlue
                    oGroupBox.BackColor = System.Drawing.SystemColors.Control
                    SetOldUIChildren(oGroupBox.Controls)
                ElseIf ctrl.GetType.Equals(GetType(TableLayoutPanel)) Then
                    Dim oPanel As TableLayoutPanel = ctrl
                    SetOldUIChildren(oPanel.Controls)
                ElseIf ctrl.GetType.Equals(GetType(SYRITRAListView)) Then
                    Dim oListView As SYRITRAListView = ctrl
                    oListView.setOldUI()
                ElseIf ctrl.GetType.Equals(GetType(ListViewWinMessages)) Then
                    Dim oListView As ListViewWinMessages = ctrl
                    oListView.ForeColor = System.Drawing.Color.Black
                    oListView.BackColor = System.Drawing.SystemColors.Window
                    oListView.setOldUI()
                ElseIf ctrl.GetType.Equals(GetType(ListViewNoFlicker)) Then
                    Dim oListView As ListViewNoFlicker = ctrl
                    oListView.setOldUI()
                ElseIf ctrl.GetType.Equals(GetType(ListView)) Then
                    Dim oListView As ListView = ctrl
                    oListView.ForeColor = System.Drawing.Color.Black
                    oListView.BackColor = System.Drawing.SystemColors.Window
                ElseIf ctrl.GetType.Equals(GetType(SYRITRAListBox)) Then
                    Dim oListBox As SYRITRAListBox = ctrl
                    oListBox.setOldUI()
                ElseIf ctrl.GetType.Equals(GetType(SYRITRATextBox)) Then
                    Dim oSYRITRATextBox As SYRITRATextBox = ctrl
                    oSYRITRATextBox.setOldUI()
                ElseIf ctrl.GetType.Equals(GetType(TextBox)) Then
                    Dim oTextBox As TextBox = ctrl
                    oTextBox.BackColor = SystemColors.Control
                    oTextBox.ForeColor = Color.Black
                    oTextBox.BorderStyle = BorderStyle.Fixed3D
                ElseIf ctrl.GetType.Equals(GetType(RadioButton)) Then
                    Dim oRadio As RadioButton = ctrl
                    oRadio.ForeColor = Color.Black
                ElseIf ctrl.GetType.Equals(GetType(ListBox)) Then
                    Dim oListBox As ListBox = ctrl
                    oListBox.DrawMode = DrawMode.Normal
                    oListBox.BackColor = System.Drawing.SystemColors.Window
                    oListBox.ForeColor = Color.Black
                ElseIf ctrl.GetType.Equals(GetType(SYRITRAPanel)) Then
                    Dim oPanel As SYRITRAPanel = ctrl
                    SetOldUIChildren(oPanel.Controls)
                ElseIf ctrl.GetType.Equals(GetType(CheckBox)) Then
                    Dim oCheckBox As CheckBox = ctrl
                    oCheckBox.ForeColor = Color.Black
                End If

            Next

        Catch ex As Exception
            'Exit
        End Try

    End Sub

    ''' <summary>
    ''' Pairs a display text with any value for list controls. ToString returns mText, so a ComboBox
    ''' shows the text while SelectedItem still carries mValue.
    ''' </summary>
    Public Class TextValuePair
        Public mValue As Object, mText As String
        Public Sub New(ByVal NewValue As Object, ByVal NewText As String)
            mValue = NewValue
            mText = NewText
        End Sub
        Public Overrides Function ToString() As String
            Return mText 'set the display mValue in the ComboBox
        End Function
    End Class

    ''' <summary>
    ''' Divides frames by the frame rate, so 90 frames at 30 fps give 3 seconds. A zero rate returns
    ''' 0 rather than the Infinity or NaN that Double division would give.
    ''' </summary>
    Friend Function GetSecondsFromFrames(ByVal iFrames As Integer, ByVal dFrameRate As Double) As Double

        If dFrameRate = 0 Then
            Return 0
        End If

        Return iFrames / dFrameRate

    End Function

    ''' <summary>
    ''' Returns whole seconds from a timecode and ignores frames. "01:02:03:15" splits on ":", ";"
    ''' or "." and gives 1*3600+2*60+3 = 3723. Text that is not three numbers is tried with
    ''' DateTime.Parse, where only the time of day counts. A parse failure returns the default 0.
    ''' </summary>
    Friend Function GetSecondsFromSMPTE(ByVal SMPTE As String) As Integer
        'Returns the seconds from a string in SMPTE format (00:00:00:00)
        Dim dtSMPTE As DateTime
        Try
            Dim parts() As String = SMPTE.Split(":"c, ";"c, "."c)
            Dim h, m, s As Integer
            If parts.Length >= 3 AndAlso Integer.TryParse(parts(0), h) AndAlso Integer.TryParse(parts(1), m) AndAlso Integer.TryParse(parts(2), s) Then Return h * 3600 + m * 60 + s
            dtSMPTE = DateTime.Parse(SMPTE)
            ' TotalSeconds is a Double that is narrowed to Integer on return.
            Return New TimeSpan(dtSMPTE.Hour, dtSMPTE.Minute, dtSMPTE.Second).TotalSeconds
        Catch
            '  value doesn't exist
        End Try
    End Function

    ''' <summary>
    ''' CInt rounds half to even, so 3725.5 becomes 3726 and then "01:02:06". Only the Hours part is
    ''' shown, so values of a day or more wrap: 90000 seconds gives "01:00:00".
    ''' </summary>
    Friend Function FormatTimeString(ByVal dSeconds As Double) As String
        Dim tsSecondsSpan As New TimeSpan(0, 0, CInt(dSeconds))
        Return String.Format("{0}:{1}:{2}", tsSecondsSpan.Hours.ToString("00"), tsSecondsSpan.Minutes.ToString("00"), tsSecondsSpan.Seconds.ToString("00"))
    End Function

    ''' <summary>
    ''' Performs a GET and returns the whole body decoded with the given Encoding. A TimeoutSeconds
    ''' of 0 or less keeps the request's default timeout. WebException and other errors reach the
    ''' caller; the Finally closes the response whichever way the method ends.
    ''' </summary>
    Friend Function HttpGetString(ByVal sURL As String, ByVal Encoding As System.Text.Encoding, Optional ByVal TimeoutSeconds As Integer = 0) As String

        Dim HTTP_Request As System.Net.WebRequest = System.Net.WebRequest.Create(sURL)
        Dim HTTP_Response As System.Net.WebResponse
        HTTP_Request.Method = "GET"

        Try

            If TimeoutSeconds > 0 Then
                ' Timeout is in milliseconds, so 10 seconds becomes 10000.
                HTTP_Request.Timeout = TimeoutSeconds * 1000 'convert seconds to milliseconds
            End If

            HTTP_Response = HTTP_Request.GetResponse

            ' Get the HTTP_Response stream into a reader.
            Dim oReader As IO.StreamReader = New IO.StreamReader(HTTP_Response.GetResponseStream, Encoding)

            ' Read the whole contents and return as a string
            Dim sResult As String = oReader.ReadToEnd()

            ' Close both HTTP_Response and reader
            oReader.Close()
            HTTP_Response.Close()

            'Return result
            Return sResult

        Catch ex As System.Net.WebException
            Throw ex
        Finally
            HTTP_Request = Nothing
            If HTTP_Response IsNot Nothing Then HTTP_Response.Close()
            HTTP_Response = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Applies a new location, size and font to a control, passed late-bound so a
    ''' ToolStripStatusLabel can be used too. Before the first change to each control it records the
    ''' originals in the hashOriginal tables, so calling it again keeps the values from before the
    ''' first adjustment for RevertControl. An empty Point or Size means the location or size is
    ''' left as it is. All errors are ignored.
    ''' </summary>
    Friend Sub AdjustControl(ByRef oCtrl As Object, ByVal newLoc As Point, ByVal newSize As Size, ByVal newFont As Font)
        Try

            Dim sTopLevel As String

            ' A ToolStripStatusLabel is not a Control and has no TopLevelControl, so the name of
            ' the strip that owns it is used in the key instead.
            If oCtrl.GetType.ToString = "System.Windows.Forms.ToolStripStatusLabel" Then
                sTopLevel = oCtrl.owner.Name
            Else
                sTopLevel = oCtrl.TopLevelControl.Name
            End If

            'Save original location, source and spacing
            If Not newLoc.IsEmpty AndAlso Not hashOriginalLocations.ContainsKey(sTopLevel & " " & oCtrl.Name) Then hashOriginalLocations.Add(sTopLevel & " " & oCtrl.Name, oCtrl.Location)
            ' Size is recorded only when a new size is given, while the font is always recorded
            ' because it is always replaced.
            If Not newSize.IsEmpty AndAlso Not hashOriginalSizes.ContainsKey(sTopLevel & " " & oCtrl.Name) Then hashOriginalSizes.Add(sTopLevel & " " & oCtrl.Name, oCtrl.Size)
            If Not hashOriginalFonts.ContainsKey(sTopLevel & " " & oCtrl.Name) Then hashOriginalFonts.Add(sTopLevel & " " & oCtrl.Name, oCtrl.Font)

            'Set control with new values
            If Not newLoc.IsEmpty Then oCtrl.Location = newLoc
            oCtrl.Font = newFont
            If Not newSize.IsEmpty Then oCtrl.Size = newSize

        Catch ex As Exception
            'Ignore
        End Try
    End Sub

    ''' <summary>
    ''' Puts back the recorded location, size and font for the control's key. Location and size are
    ''' restored only when recorded. The font is read without a key check, and any error, such as a
    ''' failed top-level name lookup, is ignored.
    ''' </summary>
    Friend Sub RevertControl(ByRef oCtrl As Object)
        Try

            Dim sTopLevel As String

            If oCtrl.GetType.ToString = "System.Windows.Forms.ToolStripStatusLabel" Then
                sTopLevel = oCtrl.owner.Name
            Else
                sTopLevel = oCtrl.TopLevelControl.Name
            End If
            If hashOriginalLocations.ContainsKey(sTopLevel & " " & oCtrl.Name) Then oCtrl.Location = hashOriginalLocations.Item(sTopLevel & " " & oCtrl.Name)
            oCtrl.Font = hashOriginalFonts.Item(sTopLevel & " " & oCtrl.Name)
            If hashOriginalSizes.ContainsKey(sTopLevel & " " & oCtrl.Name) Then oCtrl.Size = hashOriginalSizes.Item(sTopLevel & " " & oCtrl.Name)

        Catch ex As Exception
            'Ignore error
        End Try

    End Sub

    ''' <summary>
    ''' Copies the items out, clears the list and re-adds the same objects, which makes the combo
    ''' box ask each item for its text again, for example after a TextValuePair's mText changed. The
    ''' given selection is then restored. An index out of range throws and is ignored, leaving
    ''' nothing selected.
    ''' </summary>
    Friend Sub refreshList(ByRef oControl As NFLComboBox, ByVal selIndex As Integer)

        Try

            Dim NewCollection(oControl.Items.Count - 1) As Object
            oControl.Items.CopyTo(NewCollection, 0) 'copy the collection

            oControl.Items.Clear() 'clear the items in the Listbox
            For Each o As Object In NewCollection 'cycle through the Collection
                oControl.Items.Add(o) 'add each item to the Listbox
            Next

            oControl.SelectedIndex = selIndex

        Catch ex As Exception
            'Ignore error
        End Try

    End Sub

    ''' <summary>
    ''' Returns 2 without querying when the digitizer is not multi-touch ready. Otherwise it returns
    ''' how many Win32_Keyboard instances WMI reports. Nothing for an Int16 result is 0, so a query
    ''' failure reads as no keyboards.
    ''' </summary>
    Friend Function GetKeyboardType() As Int16

        Try

            If gIsMultiTouchReady = False Then Return 2

            With New System.Management.ManagementObjectSearcher("Select Name from Win32_Keyboard")
                Dim count As Int16 = 0
                For Each instance As System.Management.ManagementObject In .Get()
                    count += 1
                Next
                Return count
            End With

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    Friend Sub ShowVirtualKeyboard()
        'CTRL + WIN + O

        Try

            'Windows 7 tabtip.exe
            If System.IO.File.Exists("C:\Program Files\Common Files\microsoft shared\ink\tabtip.exe") Then
                Process.Start("C:\Program Files\Common Files\Microsoft Shared\ink\TabTip.exe")
            Else
                'Windows XP / Vista On-Screen Keyboard
                Process.Start("osk.exe")
            End If
            ' Set only when Process.Start did not throw, so callers can tell that a keyboard was
            ' launched in this run.
            gShowedVirtualKeyboard = True

        Catch ex As Exception
            'Ignore error
        End Try
    End Sub

    ''' <summary>
    ''' Matches the mask against each single bit, 2^0 for A through 2^25 for Z; for example, 8 = 2^3
    ''' gives "D". A mask with several bits set, or 0, matches no bit and returns Nothing, which for
    ''' a Char is Chr(0).
    ''' </summary>
    Friend Function GetDriveLetterFromMask(ByRef Unit As Integer) As Char
        'Returns the drive letter from the mask value (eg. 8 for D:)

        Try

            For n As Integer = 0 To 25
                If Unit = (2 ^ n) Then
                    Return Chr(Asc("A") + n)
                End If
            Next

        Catch
            'Ignore error
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Sends a HEAD request and returns True only for status codes 100 to 399. GetResponse throws
    ''' WebException for 4xx and 5xx codes, so those return False through the catch. Timeouts, bad
    ''' URLs and all other errors also return False.
    ''' </summary>
    Function UrlIsValid(ByVal url As String) As Boolean
        Dim hwrequest As System.Net.HttpWebRequest
        Dim hwresponse As System.Net.HttpWebResponse = Nothing
        Try
            hwrequest = TryCast(System.Net.WebRequest.Create(url), System.Net.HttpWebRequest)
            hwrequest.Timeout = 5000
            ' These settings change the ServicePoint object that every request to the same host
            ' shares, so they also apply to later requests made elsewhere to that host.
            hwrequest.ServicePoint.MaxIdleTime = 10
            hwrequest.ServicePoint.ConnectionLeaseTimeout = 10
            hwrequest.ServicePoint.ConnectionLimit = 300
            hwrequest.Method = "HEAD"
            ' Without keep-alive the connection closes after the check, so repeated validations do
            ' not hold connections open.
            hwrequest.KeepAlive = False
            hwresponse = TryCast(hwrequest.GetResponse(), System.Net.HttpWebResponse)
            Dim iResCode As Integer = hwresponse.StatusCode
            hwresponse.Close()
            hwresponse = Nothing
            If iResCode >= 100 AndAlso iResCode < 400 Then
                Return True
            ElseIf iResCode >= 500 AndAlso iResCode <= 510 Then
                Return False
            End If
        Catch ex As System.Net.WebException
            If Not hwresponse Is Nothing Then
                hwresponse.Close()
            End If
            If ex.Status = System.Net.WebExceptionStatus.ProtocolError Then
                Return False
            End If
        Catch
        End Try
        Return False
    End Function

End Module
