' Imports pieces of a vendor disk into the playlist selected in the tree, and sends that playlist
' to chosen users. The import asks for a masterclip XML file and checks that it sits in a 'locker'
' folder whose parent holds an 'OMFI MediaFiles' folder. That parent must also lie under a
' configured video base path. Each segment under each MasterClip element then becomes a VideoClip,
' added either to the selected playlist or to one new child playlist per MasterClip, and the tree
' and list are reloaded. Both handlers read the MediaPlayList stored in
' trvPlaylists.SelectedNode.Tag and restore the arrow cursor in a Finally block.
Imports SYRITRAMessageBox
Imports JalnoTra
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports CalmeTia.SYRITRAPermissions
Imports Telestration
Imports System.Security

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
#End Region

#Region "Private and Public Variables"


#End Region

#Region "Form Event Handlers and Public Methods"

#Region "Context Menu Event Handlers"


    ''' <summary>
    ''' Reads the MediaPlayList tag of the selected tree node twice, first to name the import target
    ''' and then to receive the clips, so a playlist node must be selected.
    ''' </summary>
    Private Sub cMnuImportVendorDisk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuImportVendorDisk.Click

        Dim xmlDoc As New System.Xml.XmlDocument
        Dim rootNode As XmlNode
        Dim nodes As XmlNodeList
        ' Once validated, VendorDiskPath is the parent of the locker folder and always ends in a
        ' backslash, and VendorDiskBasePath is the configured base path that contains it.
        Dim MasterclipsPath As String = ""
        Dim VendorDiskPath As String = ""
        Dim VendorDiskBasePath As String = ""


        Dim xIdx As Long

        Try

            Try
                'prompt user to select the masterclip xml file

                With Me.OpenFileDialog1

                    .FileName = ""
                    .Title = "Select Vendor Disk MasterClip XML File"
                    .Multiselect = False
                    ' Lists only files whose names start with "masterclip" and end in .xml.
                    .Filter = "XML (*.xml)|masterclip*.xml"

                    ' The first base path in the Connected state becomes the dialog's starting
                    ' folder; if none is connected, the dialog keeps its default folder.
                    Dim ig As VideoPath
                    For Each ig In gArrVideoBasePath
                        If ig.State = VideoPathState.Connected Then
                            .InitialDirectory = ig.Path
                            Exit For
                        End If
                    Next

                    VendorDiskPath = ""
                    ShowCursor()

                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Try
                            MasterclipsPath = .FileName

                            'verify that masterclip xml file is in a 'locker' directory, which must in turn be in the root folder of a vendor disc
                            'we check this purely based on directory structure - not vendor disc name
                            Dim lckFldrPath As String = Path.GetDirectoryName(MasterclipsPath)
                            Dim lckFldr As New DirectoryInfo(lckFldrPath)

                            'verify locker folder
                            If Not UCase(lckFldr.Name) = "LOCKER" Then
                                SYRITRAMessageBox.Messagebox.Show("The MasterClip XML file must be in the 'locker' folder of the Vendor Disk", [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If

                            'verify root folder
                            Dim vdFldr As DirectoryInfo = lckFldr.Parent
                            If vdFldr IsNot Nothing Then
                                VendorDiskPath = vdFldr.FullName
                                ' The trailing backslash lets the folder names below be appended
                                ' directly.
                                If Not Strings.Right(VendorDiskPath, 1) = "\" Then VendorDiskPath = VendorDiskPath & "\"
                                If Not Directory.Exists(VendorDiskPath & "OMFI MediaFiles") Then
                                    SYRITRAMessageBox.Messagebox.Show("Directory '" & VendorDiskPath & "OMFI MediaFiles' was not found.", [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Exit Sub
                                End If
                            Else
                                SYRITRAMessageBox.Messagebox.Show("The 'locker' folder that contains the MasterClip XML file must be in the root directory of the Vendor Disk.", [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If

                        Catch exError As Exception
                            SYRITRAMessageBox.Messagebox.Show("Error verifying directory structure of Vendor Disk.", [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, exError)
                            Exit Sub
                        End Try

                    Else
                        Exit Sub
                    End If

                End With


            Catch exError As Exception

                SYRITRAMessageBox.Messagebox.Show("Error opening 'Windows Open File' Dialog." & vbLf & vbLf & "Error Details:" & exError.Message, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, exError)

            End Try


            Dim bpFnd As Boolean = False
            Dim ig2 As VideoPath
            ' Every configured path is tried here, whatever its state. For example, base
            ' "D:\Video" matches "D:\Video\Disk1\" because character 9 of the disk path is a
            ' backslash, but it does not match "D:\Videos\Disk1\", where character 9 is "s".
            For Each ig2 In gArrVideoBasePath
                ' The base path must be a prefix of the disk path that ends at a folder boundary.
                ' The first configured path that matches wins.
                If VendorDiskPath.StartsWith(ig2.Path, StringComparison.OrdinalIgnoreCase) AndAlso (Strings.Right(ig2.Path, 1) Like "[\/]" OrElse Mid(VendorDiskPath, Len(ig2.Path) + 1, 1) Like "[\/]") Then
                    bpFnd = True
                    VendorDiskBasePath = ig2.Path
                    Exit For
                End If
            Next

            If bpFnd = False Then
                Dim sMsg As String
                sMsg = "The Vendor Disk must be under one of the video paths configured in the software. Your current video paths are:" & vbNewLine & vbNewLine
                Dim ig3 As VideoPath
                For Each ig3 In gArrVideoBasePath
                    sMsg &= ig3.Path & vbNewLine
                Next
                sMsg &= vbNewLine & "You can either copy the contents of the Vendor Disk under one of your current video paths or add the video path of where the Vendor Disk currently exists by clicking on 'File->Manage Video Paths'."
                SYRITRAMessageBox.Messagebox.Show(sMsg, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

        Catch ex As Exception

            SYRITRAMessageBox.Messagebox.Show("Error opening Windows Folder Browser Dialog! Please enter Vendor Disk path manually." & vbLf & vbLf & "Error Details:" & ex.Message, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)

        End Try


        'load the masterclip xml file into an XmlDocument
        Try

            ' With no resolver, the document does not fetch external DTDs or entities while
            ' loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(MasterclipsPath)
            ' Collects MasterClip elements at any depth, in document order.
            nodes = xmlDoc.GetElementsByTagName("MasterClip")

            'exit if no nodes to be imported
            If nodes.Count = 0 Then

                SYRITRAMessageBox.Messagebox.Show("The selected MasterClip XML file doesn't contain any data.", [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                Exit Sub

            End If

            Dim bMultiplePlayLists As Boolean = False

            'if nodes to be imported get the name and load it into the frmImportVendorDisk form
            Dim importDialog As New frmImportVendorDisk
            importDialog.mNodeList = nodes
            ' The dialog is given the target playlist's name; the caller then reads back the
            ' import method the user picked.
            importDialog.mTargetNode = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList).Name

            'Show the frmImportVendorDisk form
            ShowCursor()
            If importDialog.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                importDialog.Dispose()
                Exit Sub
            End If

            If importDialog.mImportMethod = frmImportVendorDisk.ImportMethod.MultiplePlaylists Then
                bMultiplePlayLists = True
            End If

            'If the user chose to proceed with the import, begin looping through the nodes stored in the nodes variable
            importDialog.Dispose()
            ' Lets pending window messages run, so the area under the closed dialog repaints
            ' before the long loop starts.
            Application.DoEvents()

            Me.Cursor = Cursors.WaitCursor

            '15-Aug-11 New code to enable import of vendor disk into a multi-level structure of playlists
            Dim pl As MediaPlayList = CType(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            For Each rootNode In nodes

                If rootNode.Name = "MasterClip" Then

                    ' A MasterClip lacking any of these three attributes raises an exception. That
                    ' exception ends the import in the outer handler, while clips added for
                    ' earlier MasterClips stay in the playlist. Duration is converted implicitly
                    ' from the attribute text.
                    Dim strItemName As String = rootNode.Attributes.GetNamedItem("Name").Value
                    Dim strMediaFileName As String = rootNode.Attributes.GetNamedItem("MediaFileBaseName").Value
                    Dim DurationInFrames As Long = rootNode.Attributes.GetNamedItem("Duration").Value

                    Dim mplNew As MediaPlayList

                    ' In multiple-playlist mode, each MasterClip becomes a child playlist named
                    ' after it, and its clips go into that child instead of the selected playlist.
                    If bMultiplePlayLists Then
                        mplNew = New MediaPlayList()
                        mplNew.InheritPermissions = True
                        mplNew.Name = strItemName
                        mplNew.Description = ""
                        pl.MediaItems.Add(mplNew)
                    End If


                    ' Each child of the MasterClip's first child element is one segment and yields
                    ' one clip.
                    For xIdx = 0 To rootNode.ChildNodes(0).ChildNodes.Count - 1

                        Dim mc As JalnoTra.VideoClip = New JalnoTra.VideoClip

                        If bMultiplePlayLists Then
                            ' Clip names restart at "1" for each MasterClip. In single-playlist
                            ' mode, the MasterClip name goes into the description so clips from
                            ' different MasterClips can still be told apart.
                            mc.Name = CStr(xIdx + 1)
                            mc.Description = ""
                        Else
                            mc.Name = CStr(xIdx + 1)
                            mc.Description = strItemName
                        End If


                        ' StartOff is assigned from the attribute text by implicit conversion.
                        mc.MarkIn = rootNode.ChildNodes.Item(0).ChildNodes(xIdx).Attributes.GetNamedItem("StartOff").Value

                        '22-Apr-13 - Several cases where no EndOff property exists, so need to catch this
                        Dim attrNode As XmlNode = Nothing
                        Dim attrNodeValue As String
                        attrNode = rootNode.ChildNodes.Item(0).ChildNodes(xIdx).Attributes.GetNamedItem("EndOff")

                        If Not attrNode Is Nothing Then
                            attrNodeValue = attrNode.Value
                            mc.MarkOut = CInt(attrNodeValue)
                        Else
                            Try
                                ' Without EndOff, a segment ends one frame before the next one
                                ' starts: a next StartOff of 250 gives MarkOut 249. For the last
                                ' segment, index xIdx + 1 has no node, the attribute access
                                ' throws, and MarkOut falls back to the MasterClip's Duration.
                                mc.MarkOut = rootNode.ChildNodes(0).ChildNodes(xIdx + 1).Attributes.GetNamedItem("StartOff").Value - 1
                            Catch ex As Exception
                                mc.MarkOut = CInt(DurationInFrames)
                            End Try
                        End If

                        ' Replace is case-sensitive, while the base-path match above ignored
                        ' case, so both sides are lowercased first.
                        VendorDiskPath = LCase(VendorDiskPath)
                        VendorDiskBasePath = LCase(VendorDiskBasePath)

                        mc.RelativePath = Path.Combine(Path.Combine(Replace(VendorDiskPath, VendorDiskBasePath, ""), "OMFI MediaFiles"), strMediaFileName)

                        'If for some reason a backslash gets prepended to the relative path, deletes that backslash
                        If Strings.Left(mc.RelativePath, 1) = "\" Then mc.RelativePath = mc.RelativePath.Remove(0, 1)

                        If bMultiplePlayLists Then
                            mplNew.MediaItems.Add(mc)
                        Else
                            pl.MediaItems.Add(mc)
                        End If

                    Next

                End If

            Next

            ' The tree and list view are reloaded from the selected node, so new child playlists
            ' and clips appear, and the node is expanded to show them.
            pl.MediaItems.Refresh()
            Me.LoadMediaPlayListsInTreeNode(Me.trvPlaylists.SelectedNode)
            Me.LoadMediaItemsInListView(Me.trvPlaylists.SelectedNode, True)

            Me.trvPlaylists.SelectedNode.Expand()

        Catch ex As Exception

            SYRITRAMessageBox.Messagebox.Show("Error importing vendor disk at path '" & VendorDiskPath & "'." & vbCrLf & vbCrLf & "Error Details: " & ex.Message, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)

        Finally

            ' Runs on every exit from the import Try, including the early Exit Sub calls, so the
            ' wait cursor never stays on.
            Me.Cursor = Cursors.Arrow

        End Try


    End Sub
#End Region

    ''' <summary>
    ''' Shows the user-selection dialog in SendTo mode and sends the selected playlist to each
    ''' chosen user, optionally including annotations. It reports the names sent to and can open an
    ''' Outlook draft addressed to those users.
    ''' </summary>
    Private Sub cMnuSendToPlaylist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuSendToPlaylist.Click

        Dim sNames As String = ""
        Dim sEmails As String = ""

        Dim frm As CalmeTia.frmUserSelection = Nothing

        Dim pl As JalnoTra.MediaPlayList = CType(Me.trvPlaylists.SelectedNode.Tag, JalnoTra.MediaPlayList)

        Try

            frm = New CalmeTia.frmUserSelection
            frm.mDialogType = CalmeTia.frmUserSelection.dialogType.SendTo

            ShowCursor()
            If frm.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            Dim i As Integer
            For i = 0 To frm.arrSelectedUsers.Count - 1

                ' The selection list is read only up to its first empty entry.
                If frm.arrSelectedUsers.Item(i) Is Nothing Then Exit For

                pl.SendTo(frm.arrSelectedUsers.Item(i), frm.chkSendAnnotations.Checked)

                sNames &= frm.arrSelectedUsers.Item(i).Name & "; "
                sEmails &= Replace(frm.arrSelectedUsers.Item(i).Name, Strings.Left(frm.arrSelectedUsers.Item(i).Name, InStr(frm.arrSelectedUsers.Item(i).Name, "\")), "") & "; "


            Next

            ' Both lists are built with a trailing "; ", which is cut off here. An empty list is
            ' left as is.
            If sNames <> "" Then sNames = sNames.Substring(0, sNames.Length - 2)
            If sEmails <> "" Then sEmails = Strings.Left(sEmails, sEmails.Length - 2)

            SYRITRAMessageBox.Messagebox.Show("The """ & pl.Name & """ playlist was successfully sent to the following users:" & vbCrLf & sNames, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            'Send email to recipients of playlist,if accepted
            Try
                ' Any failure in this block, such as Outlook not being installed, only shows a
                ' warning, because the playlist has already been sent.
                If frm.chkSendEmail.Checked = True Then
                    Dim outlookApp As New Microsoft.Office.Interop.Outlook.Application
                    Dim eMailItem As Microsoft.Office.Interop.Outlook.MailItem = outlookApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)

                    Dim recips As Microsoft.Office.Interop.Outlook.Recipients = eMailItem.Recipients
                    recips.Add(sEmails)

                    eMailItem.Subject = "SYRITRA Vision"
                    eMailItem.Body = "I sent you playlist '" & pl.Name & "' in your SYRITRA Vision Inbox"
                    eMailItem.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
                    ' Display opens the draft for the user to review and send, rather than sending
                    ' it directly.
                    eMailItem.Display()

                    eMailItem = Nothing
                    outlookApp = Nothing
                End If

            Catch ex As Exception
                SYRITRAMessageBox.Messagebox.Show("Email to recipients of playlist could not be sent." & vbCrLf & vbCrLf & "Microsoft Outlook is required for this feature.", [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try


        Catch ex As Exception

            SYRITRAMessageBox.Messagebox.Show("Error sending selected playlist." & vbCrLf & vbCrLf & "Error Details: " & ex.Message, [Global].gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)

        Finally

            ' The selection dialog is disposed on every path, including the cancel exit above.
            If Not frm Is Nothing Then frm.Dispose()
            Me.Cursor = Cursors.Arrow


        End Try

    End Sub

#End Region

End Class
