Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Web
Imports System.Math
Imports System.Threading
Imports System.Reflection


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Public Sub DetectScreenRotation(sender As Object, e As System.EventArgs)


        Try
            ' Dropping to Normal and back to Maximized makes the form re-fit the new screen size
            ' after rotation. DoEvents lets each state change be processed before the next.
            Me.WindowState = FormWindowState.Normal
            Application.DoEvents()
            Threading.Thread.Sleep(200)
            Me.WindowState = FormWindowState.Maximized
            Application.DoEvents()

            If (Me.CalroMex.FullScreen) Then
                Me.VideoFull()

                Me.VideoFull()
            End If

            If (mFrmInput IsNot Nothing) Then
                ' Centres the input form horizontally and places its top 480 pixels above the
                ' bottom of this form.
                mFrmInput.Location = New Point(CInt(Me.Width / 2 - mFrmInput.Width / 2), Me.Height - 480)
            End If

        Catch ex As Exception

        End Try


    End Sub

    Private WithEvents mTimerFinishPageLoad As New Windows.Forms.Timer
    'This boolean is set to true after the Form_Load routine has completed


    'Perform tasks that must happen after the form's Load event as finished running
    Private Sub mTimerFinishPageLoad_Tick(sender As System.Object, e As System.EventArgs) Handles mTimerFinishPageLoad.Tick
        Try
            ' Stopped first so this Tick acts once, as a one-shot deferred step after Load.
            mTimerFinishPageLoad.Stop()
            Me.Cursor = Cursors.Arrow

            ' Opacity values above 1 are clamped to 1, so this makes the form fully opaque.
            Me.Opacity = 100
            Me.FinishPageLoad()
            mTimerFinishPageLoad.Dispose()
        Catch ex As Exception
            'Do Nothing
        Finally
            ' Set in Finally so the flag is raised even when FinishPageLoad throws.
            bFinishedPageLoad = True
        End Try
    End Sub

    Private Sub CalroMex_Initialized(sender As System.Object, e As System.EventArgs) Handles CalroMex.Initialized
        [Global].gCalroMexInitialized = True

        ' Tabs become usable only once the player control has initialized.
        Me.TabControl1.Enabled = True

        If (Me.lvwPlays.Items.Count > 0) Then
            Me.lvwPlays.SelectedItems.Clear()
            Me.lvwPlays.Focus()
        End If

        If (Me.Visible) Then
            Me.CalroMex.AudioEnabled = Not gVideoVolumeMuted
            Me.CalroMex.MaintainVideoAspectRatio = Me.mnuMaintainAspectRatio.Checked
            ' Acceleration settings are applied only when the player reports hardware acceleration
            ' is available.
            If (Me.CalroMex.VideoHardwareAccelerationAvailable) Then
                Me.CalroMex.AccelerateH264VideoDecoding = Me.mnuAccelerateH264.Checked
                Me.CalroMex.AccelerateMpeg2VideoDecoding = Me.mnuAccelerateMPEG2.Checked
            End If
            Me.CalroMex.GammaCorrection = Me.mnuGammaCorrection.Checked
            Me.CalroMex.DualVideoEnabled = Me.mnuDualVideo.Checked
            Dim iLevel As Integer
            Dim iBrightnessLevel As Integer = Abs(gBrightnessLevel)
            ' Packs the same level into three bytes, one per colour channel. For example,
            ' gBrightnessLevel 3 gives 3*65536 + 3*256 + 3 = 197379, and -3 gives -197379. Zero
            ' yields 0 because the sign factor multiplies zero. Each byte only holds 0 to 255, so
            ' magnitudes above 255 carry into the next byte.
            iLevel = CInt(IIf(gBrightnessLevel > 0, 1, -1) * (iBrightnessLevel * 65536.0 + iBrightnessLevel * 256.0 + iBrightnessLevel))
            Me.CalroMex.ColorLevel = iLevel
        End If

        Me.CalroMex.TopForeColor = Color.White
        Me.CalroMex.BottomForeColor = Color.White

        If (gDemoMode) Then
            Me.mnuTelestration.PerformClick()
        End If

    End Sub

    Private Sub FinishPageLoad()

        'Load Leagues
        If (gArrVideoBasePath.Count > 0) Then
            Me.LoadLeagues()
        End If

    End Sub

    Private Sub LoadRemote(remoteName As String)
        Me.mRemoteType = remoteName
    End Sub

    Private Sub LoadActionsInterfaceDevices()
        Dim xmlDocGet As New XmlDocument
        Dim xmlDoc_ As New XmlDocument
        Dim oXmlNode As Xml.XmlNode = Nothing
        Dim xmlNode_ As Xml.XmlNode = Nothing
        Dim xmlNode__ As Xml.XmlNode = Nothing
        Dim dblCurVersion As Double
        Dim oXmlNodeList As XmlNodeList
        Dim streamD As System.IO.Stream = Nothing
        Dim oStreamReader As StreamReader = Nothing

        ' No resolver, so DTDs or external entities in these files are never fetched.
        xmlDocGet.XmlResolver = Nothing
        xmlDoc_.XmlResolver = Nothing

        Try
            ' The manifest resource name must match the namespace plus file name, or Nothing is
            ' returned and the reader throws into the Catch below.
            streamD = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.Actions.xml")
            oStreamReader = New StreamReader(streamD)
            xmlDocGet.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = xmlDocGet.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
            Next

            ' The version element must be the first child of ACTIONS. Otherwise dblCurVersion
            ' keeps its previous value.
            oXmlNode = oXmlNode.ChildNodes(0)
            If (UCase(oXmlNode.Name) = "VERSION") Then
                dblCurVersion = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
            End If

            ' The parent of UserAppDataPath drops the version folder, so one copy of the file is
            ' shared by every application version.
            If (Not System.IO.File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml")) Then
                xmlDocGet.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml")
            Else
                streamD = New FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                oStreamReader = New StreamReader(streamD)
                xmlDoc_.LoadXml(oStreamReader.ReadToEnd)
                oStreamReader.Close()

                oXmlNodeList = xmlDoc_.ChildNodes
                For Each oXmlNode In oXmlNodeList
                    If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
                Next

                oXmlNode = oXmlNode.ChildNodes(0)
                If (UCase(oXmlNode.Name) = "VERSION") Then
                    Dim dblVersionDoc_ As Double = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
                    ' The user's copy is replaced by the embedded default only when the embedded
                    ' version is strictly higher. Edits in the user's copy are lost on such an
                    ' upgrade.
                    If (dblCurVersion > dblVersionDoc_) Then
                        xmlDocGet.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml")
                    End If
                Else
                    ' A user file without a leading version element is always overwritten with the
                    ' default.
                    xmlDocGet.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml")
                End If
            End If


            ' Always re-read from disk so the user's edits, or the freshly saved default, are what
            ' gets loaded.
            streamD = New FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            oStreamReader = New StreamReader(streamD)
            xmlDoc_.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = xmlDoc_.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
            Next


            ' The collection is evaluated once before the loop variable is reassigned, so reusing
            ' oXmlNode here walks the children of ACTIONS.
            For Each oXmlNode In oXmlNode.ChildNodes
                If (UCase(oXmlNode.Name) = "ACTION") Then
                    ' An empty FuncParam is stored as Nothing. A missing attribute throws and
                    ' lands in the restore prompt below.
                    gActions.Add(New Action(oXmlNode.Attributes.GetNamedItem("Name").Value, oXmlNode.Attributes.GetNamedItem("FuncName").Value, IIf(oXmlNode.Attributes.GetNamedItem("FuncParam").Value = "", Nothing, oXmlNode.Attributes.GetNamedItem("FuncParam").Value)))
                End If
            Next

            'Get Interface Device configurations from xml file
            streamD = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("CalmeTia.InterfaceDevices.xml")
            oStreamReader = New StreamReader(streamD)
            xmlDocGet.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = xmlDocGet.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
            Next

            oXmlNode = oXmlNode.ChildNodes(0)
            If (UCase(oXmlNode.Name) = "VERSION") Then
                dblCurVersion = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
            End If

            If (Not System.IO.File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml")) Then
                xmlDocGet.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml")
            Else
                streamD = New FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                oStreamReader = New StreamReader(streamD)
                xmlDoc_.LoadXml(oStreamReader.ReadToEnd)
                oStreamReader.Close()

                oXmlNodeList = xmlDoc_.ChildNodes
                For Each oXmlNode In oXmlNodeList
                    If (UCase(oXmlNode.Name) = "ACTIONS") Then Exit For
                Next

                oXmlNode = oXmlNode.ChildNodes(0)
                If (UCase(oXmlNode.Name) = "VERSION") Then
                    Dim dblVersionDoc_ As Double = CDbl(oXmlNode.Attributes.GetNamedItem("Value").Value)
                    If (dblCurVersion > dblVersionDoc_) Then
                        xmlDocGet.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml")
                    End If
                Else
                    xmlDocGet.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml")
                End If
            End If


            streamD = New FileStream(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            oStreamReader = New StreamReader(streamD)
            xmlDoc_.LoadXml(oStreamReader.ReadToEnd)
            oStreamReader.Close()

            oXmlNodeList = xmlDoc_.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "INTERFACEDEVICES") Then Exit For
            Next

            oXmlNodeList = oXmlNode.ChildNodes
            For Each oXmlNode In oXmlNodeList
                If (UCase(oXmlNode.Name) = "INTERFACEDEVICE") Then
                    Dim iDevice As New InterfaceDevice(oXmlNode.Attributes.GetNamedItem("Name").Value)
                    For Each xmlNode_ In oXmlNode.ChildNodes
                        If (UCase(xmlNode_.Name) = "BUTTON") Then
                            Dim iButton As New InterfaceDevice.Button(xmlNode_.Attributes.GetNamedItem("Name").Value, CBool(xmlNode_.Attributes.GetNamedItem("Visible").Value), CSng(xmlNode_.Attributes.GetNamedItem("PositionX").Value), CSng(xmlNode_.Attributes.GetNamedItem("PositionY").Value), xmlNode_.Attributes.GetNamedItem("TextLine1").Value, xmlNode_.Attributes.GetNamedItem("TextLine2").Value)
                            For Each xmlNode__ In xmlNode_.ChildNodes
                                ' An empty CurPlayRate is stored as Double.NaN rather than parsed.
                                Dim iBehavior As New InterfaceDevice.Behavior(xmlNode__.Attributes.GetNamedItem("BtnEvent").Value, IIf(xmlNode__.Attributes.GetNamedItem("CurPlayRate").Value = "", Double.NaN, xmlNode__.Attributes.GetNamedItem("CurPlayRate").Value), gGetAction(xmlNode__.Attributes.GetNamedItem("Action").Value))
                                iButton.mBehaviors.Add(iBehavior)
                            Next
                            iDevice.mButtons.Add(iButton)
                        End If
                    Next
                    gInterfaceDevices.Add(iDevice)
                End If
            Next
        Catch ex As Exception
            ' Any failure above, such as a missing attribute, a bad number or unreadable XML, ends
            ' here.
            If oStreamReader IsNot Nothing Then
                oStreamReader.Close()
            End If

            If SYRITRAMessageBox.Messagebox.Show("The configuration files 'Action.xml' and 'InterfaceDevices.xml' located in directory" & vbCrLf & "'" & Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "' are corrupt or contain improper values." & vbCrLf & vbCrLf & "Restore default settings?", "Error Loading Config Files", SYRITRAMessageBox.Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", SYRITRAMessageBox.Messagebox.MsgBoxStyle.Standard, Nothing) = SYRITRAMessageBox.Messagebox.DialogResult.Yes Then

                Try
                    If File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml") Then
                        File.Delete(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\Actions.xml")
                    End If

                    If File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml") Then
                        File.Delete(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "\InterfaceDevices.xml")
                    End If

                    ' Cleared before reloading so entries added before the failure are not
                    ' duplicated. With both files deleted, the recursive call rebuilds them from
                    ' the embedded defaults.
                    gActions.Clear()
                    gInterfaceDevices.Clear()
                    LoadActionsInterfaceDevices()
                Catch ex_ As Exception
                    SYRITRAMessageBox.Messagebox.Show("Error restoring default configuration files 'Action.xml' and 'InterfaceDevices.xml' in directory" & vbCrLf & "'" & Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf("\")) & "'.", gAppName, SYRITRAMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Error, ex_)
                End Try
            Else
                ' Declining the restore ends the process; End stops execution immediately after.
                Application.Exit()
                Me.Close()
                End
            End If

        End Try
    End Sub

    Private Sub mnuAdjustBrightness_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdjustBrightness.Click
        Dim frm As New frmBrightness
        frm.oCalroMex = Me.CalroMex
        ShowCursor()
        frm.ShowDialog()
        frm.Dispose()
    End Sub


    ''' <summary>
    ''' Draws the text onto oImage and returns that same image. The picture box's current image is
    ''' disposed here, so the caller is expected to assign the returned image to the box.
    ''' </summary>
    Private Function createBtnImage(oPicBox As System.Windows.Forms.PictureBox, oState As btnState, oImage As Image, btnText As String, fontSize As Single, fontColor As Color, Optional btnTextLine2 As String = "", Optional fontSizeLine2 As Single = 0) As Image
        Dim g As System.Drawing.Graphics = Graphics.FromImage(oImage)
        Dim myBrush As New SolidBrush(fontColor)
        Dim drawFont As New System.Drawing.Font("Arial", fontSize, FontStyle.Bold, GraphicsUnit.Point)
        Dim segment As Integer
        Dim sf As Drawing.SizeF

        ' A pressed button shifts the text 2 pixels right and down.
        If (oState = btnState.Down) Then
            segment = 2
        End If

        sf = g.MeasureString(btnText, drawFont)

        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        ' Centres the text in a 52-pixel-wide button. For example, 30-pixel-wide text starts at
        ' (52 - 30 - 2) / 2 = 10.
        g.DrawString(btnText, drawFont, myBrush, (52 - sf.Width - 2) / 2 + segment, 5 + segment)

        ' The optional second line uses its own font size and sits 12 pixels below the first.
        If (btnTextLine2 <> "") Then
            drawFont.Dispose()
            drawFont = New System.Drawing.Font("Arial", fontSizeLine2, FontStyle.Bold, GraphicsUnit.Point)
            sf = g.MeasureString(btnTextLine2, drawFont)
            g.DrawString(btnTextLine2, drawFont, myBrush, (52 - sf.Width - 2) / 2 + segment, 17 + segment)
        End If

        g.Dispose()
        myBrush.Dispose()
        drawFont.Dispose()
        If (oPicBox.Image IsNot Nothing) Then
            oPicBox.Image.Dispose()
        End If

        Return oImage
    End Function


    Public Sub mTimerCheckVideoPaths_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTimerCheckVideoPaths.Tick

        Try

            ' A new check starts only after the previous one finishes, so checks never overlap.
            ' mCheckVideoPathsThread must be assigned before the first tick; otherwise the Catch
            ' swallows the error and the battery update is skipped too.
            If (Not mCheckVideoPathsThread.IsAlive) Then
                mCheckVideoPathsThread = New Thread(AddressOf CheckVideoPathsThread)
                mCheckVideoPathsThread.IsBackground = True
                mCheckVideoPathsThread.Start()
            End If

            Me.UpdateXBOXBatteryLevel()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckVideoPaths()

        Dim iVideoFolders As IO.DirectoryInfo

        Try

            For Each iPath As VideoPath In gArrVideoBasePath
                'Check path for existence and accessibility
                Try
                    If (iPath.State = VideoPathState.Disabled) Then
                        Continue For
                    End If

                    Try
                        ' UNC paths are pinged first with a 1000 ms timeout. Element 2 of the
                        ' split is the host, e.g. "\\srv\share" gives "", "", "srv", "share". A
                        ' path shorter than 2 characters throws and is marked Offline.
                        If (iPath.Path.Substring(0, 2) = "\\") Then
                            If (My.Computer.Network.Ping(iPath.Path.Split("\"c)(2), 1000) = False) Then
                                iPath.State = VideoPathState.Offline
                                Continue For
                            End If
                        End If

                    Catch ex As Exception
                        iPath.State = VideoPathState.Offline
                        Continue For
                    End Try

                    iVideoFolders = New IO.DirectoryInfo(iPath.Path)
                    ' Listing subfolders is only a reachability probe; the result is discarded.
                    iVideoFolders.GetDirectories()
                    iPath.State = VideoPathState.Connected
                Catch ex As System.IO.IOException
                    iPath.State = VideoPathState.Offline
                Catch ex As Exception
                End Try

            Next iPath

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the background thread and, unlike CheckVideoPaths, does not ping hosts first.
    ''' </summary>
    Private Sub CheckVideoPathsThread()

        Dim iVideoFolders As IO.DirectoryInfo

        Try
            For Each iPath As VideoPath In gArrVideoBasePath

                Try

                    If (iPath.State = VideoPathState.Disabled) Then
                        Continue For
                    End If

                    iVideoFolders = New IO.DirectoryInfo(iPath.Path)
                    iVideoFolders.GetDirectories()

                    ' Only transitions between Offline and Connected set gVideoPathStatusDirty, so
                    ' it signals changes rather than every check.
                    If (iPath.State = VideoPathState.Offline) Then
                        iPath.State = VideoPathState.Connected
                        gVideoPathStatusDirty = True
                    End If

                Catch ex As System.IO.IOException
                    If (iPath.State = VideoPathState.Connected) Then
                        iPath.State = VideoPathState.Offline
                        gVideoPathStatusDirty = True
                    End If
                Catch ex As Exception
                End Try

            Next iPath

        Catch ex As Exception

        End Try

    End Sub

    Dim f As Integer

End Class
