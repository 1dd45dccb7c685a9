' Handles the aggregated-stats tree, the statistics category radio buttons, printing of the play
' list and the playlist, per-play lookups for the printed report, and the connection settings
' dialog. Tree nodes flow through a recursive walk into nested MediaPlayList objects, while list
' view rows are copied into typed DataSet rows and handed to frmPrintPlaylist. The methods rely on
' form-wide state: gMPLManager must be initialized before the add-to-playlist dialog is shown, the
' ID counter is shared by every AddNodes call, and gOsqlConnWorkerThread is reused across lookups
' and rebuilt when the league changes.
Imports NFLEncryption
Imports JalnoTra
Imports NFLMessageBox
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports Windows7.Multitouch
Imports Windows7.Multitouch.WPF

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Add Playlist and Plays to Aggregated Stats"

    ''' <summary>
    ''' Walks the tree depth first. A branch node gets a new child playlist named after the node
    ''' text, and each leaf below it is added to that playlist and counted in iCount. For example, a
    ''' branch "Week 1" holding leaf "Play A" and branch "Drive 2" with two leaves creates "Week 1"
    ''' in the target, then "Drive 2" inside it, leaving iCount at 3.
    ''' </summary>
    Private Sub AddPlaylistAndPlaysAggStats(ByVal oTreeNode As TreeNode, ByVal oMPLTarget As MediaPlayList, ByRef iCount As Integer)

        Dim oChildNode As TreeNode
        ' Stays Nothing when oTreeNode is a leaf, because the branch-only block below never runs.
        Dim oMPLTemp As MediaPlayList = Nothing

        'first check if there are selected items in the treenode
        If oTreeNode.Nodes.Count > 0 Then
            'create a temporal playlist to recreate the stucture
            oMPLTemp = New MediaPlayList
            oMPLTemp.Name = oTreeNode.Text
            oMPLTemp.Description = ""
            oMPLTemp.InheritPermissions = True

            oMPLTarget.MediaItems.Add(oMPLTemp)

        End If

        ' A leaf passed in directly goes straight into the caller's playlist and is not counted in
        ' iCount.
        If oTreeNode.Nodes.Count = 0 Then
            AddNodeToPlaylist(oTreeNode, oMPLTarget)
        Else
            For Each oChildNode In oTreeNode.Nodes
                If oChildNode.Nodes.Count > 0 Then
                    ' Sub-branches nest inside this branch's playlist rather than the caller's
                    ' target.
                    AddPlaylistAndPlaysAggStats(oChildNode, oMPLTemp, iCount)
                Else
                    ' In this branch oMPLTemp was created above, so leaves go into the branch's
                    ' own playlist instead of the target that was passed in.
                    If Not oMPLTemp Is Nothing Then
                        oMPLTarget = oMPLTemp
                    End If
                    AddNodeToPlaylist(oChildNode, oMPLTarget)
                    iCount = iCount + 1
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Adds the selected aggregated-stats node to a playlist chosen in a modal dialog. A single
    ''' leaf triggers the comment overlay on the video; a branch shows a count message instead.
    ''' </summary>
    Private Sub mnuAddToPlaylistAggStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddToPlaylistAggStats.Click

        'exit if no node is selected
        If Me.trvAggStats.SelectedNode Is Nothing Then Exit Sub

        ' VideoStill is called before any dialog opens.
        VideoStill()

        Dim oTargetPlaylist As MediaPlayList
        'if the Playlist Manager is not initiazeted, do it now
        If gMPLManager Is Nothing Then
            ' The playlist manager is created on first use only; if that fails, nothing is added.
            Try
                Me.Cursor = Cursors.WaitCursor
                Application.DoEvents()
                InitializePlaylistManager()
            Catch ex As Exception
                Messagebox.Show("Error initializing Playlist Manager." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
                Exit Sub
            Finally
                Me.Cursor = Cursors.Arrow
            End Try
        End If

        ' ShowCursor is called so the pointer is visible for the modal dialog.
        Call ShowCursor()

        'when opening the form, centered in this form
        gFrmAddToPlaylist.ShowDialog(Me)
        Application.DoEvents()

        Try
            ' mTargetNode is Nothing when the dialog closes without a playlist being chosen, so
            ' the handler stops quietly.
            If Not (gFrmAddToPlaylist.mTargetNode Is Nothing) Then
                oTargetPlaylist = DirectCast(gFrmAddToPlaylist.mTargetNode.Tag, MediaPlayList)
            Else
                Exit Sub
            End If

            ' Only the system playlist with this name is refused; a user playlist that happens to
            ' share the name is accepted.
            If oTargetPlaylist.Name = "Recycle Bin" And oTargetPlaylist.IsSystemPlaylist = True Then
                Messagebox.Show("The selected items can't be added to the 'Recycle Bin' playlist.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor

                mTaggedMediaItems.Clear()
                'iCount variable is passed by reference to the function, because it is recursive
                Static iCount As Integer
                ' The Static variable keeps its value between clicks, so it is reset here before
                ' the recursive walk counts leaves.
                iCount = 0

                AddPlaylistAndPlaysAggStats(trvAggStats.SelectedNode, oTargetPlaylist, iCount)

                ' A single selected leaf takes the overlay path. In that case iCount stays 0
                ' because the top-level leaf path does not increment it, so no count message would
                ' make sense.
                If trvAggStats.SelectedNode.Nodes.Count = 0 Then

                    'Show the overlay only for one play
                    'Hide overlay if it is active
                    If CalroMex.OverlayEnabled = True Then
                        ' The overlay is switched off before its bitmap is replaced and is
                        ' switched back on at the end.
                        CalroMex.OverlayEnabled = False
                    End If

                    'The overlay changes only when only one play is added to playlist
                    If gPreferencesPlaylistsPromptForComments Then
                        Dim oFont As System.Drawing.Font
                        Dim oFontsize As Single = 16
                        Dim oGrUnit As GraphicsUnit = GraphicsUnit.Point
                        Dim oSolidBrush As SolidBrush
                        Dim oSolidBrushName As SolidBrush
                        Dim oMeasureSize As SizeF
                        Dim oBitmapClone As System.Drawing.Bitmap
                        Dim oGraphics As Graphics
                        Dim Rect As System.Drawing.Rectangle
                        Dim bmData As Imaging.BitmapData

                        ' Drawing happens on a clone, so the mOverlayPlayTagged template stays
                        ' unchanged for the next play.
                        oBitmapClone = DirectCast(mOverlayPlayTagged.Clone, Bitmap)

                        oGraphics = Graphics.FromImage(oBitmapClone)

                        oSolidBrush = New SolidBrush(Color.Black)
                        oSolidBrushName = New SolidBrush(Color.Blue)
                        'taken from the status bar
                        oFont = New Font("Tahoma", oFontsize, FontStyle.Bold, oGrUnit)
                        Dim msg As String = ""
                        Dim pName As String = ""
                        Dim msg2 As String = "Enter comments now..."

                        'empty the text box, to enter new comments
                        Me.txtNotes.Text = ""
                        Me.txtNotes.Enabled = True
                        Me.txtNotes.Focus()
                        Me.txtNotes.BringToFront()

                        mPresentationMode.SetBottomText("")
                        'update window message
                        Me.lblBottomText.Text = ""
                        msg = "Play added to: "
                        ' The playlist name is cut to 19 characters, so a 25-character name shows
                        ' only its first 19. It is drawn in blue at x=145, to the right of the
                        ' label drawn at x=10.
                        pName = Microsoft.VisualBasic.Left(oTargetPlaylist.Name, 19)
                        oMeasureSize = oGraphics.MeasureString(msg, oFont)

                        oGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        ' Text positions are fixed offsets from the bitmap bottom: the first line
                        ' is 70 pixels up and the prompt 50 pixels up, 20 pixels apart.
                        oGraphics.DrawString(msg, oFont, oSolidBrush, 10, oBitmapClone.Height - 70)

                        If pName <> "" Then
                            oMeasureSize = oGraphics.MeasureString(pName, oFont)
                            oMeasureSize.Height = oMeasureSize.Height + 5
                            oGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

                            oGraphics.DrawString(pName, oFont, oSolidBrushName, 145, oBitmapClone.Height - 70)
                        End If

                        oMeasureSize = oGraphics.MeasureString(msg2, oFont)
                        oGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                        oGraphics.DrawString(msg2, oFont, oSolidBrush, 10, oBitmapClone.Height - 50)

                        ' The Graphics, brushes and font are released before the bitmap bits are
                        ' locked.
                        oGraphics.Dispose()
                        oSolidBrush.Dispose()
                        oSolidBrushName.Dispose()
                        oFont.Dispose()

                        ' Lock the bitmap's bits.
                        Rect = Rectangle.Round(oBitmapClone.GetBounds(oGrUnit))
                        ' The bits are locked as 32bppArgb so that Stride and Scan0 match the 32
                        ' bits per pixel passed to SetOverlay.
                        bmData = oBitmapClone.LockBits(Rect, Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
                        ' Scan0 points at the pixel data only while the bits are locked, so
                        ' SetOverlay is called between LockBits and UnlockBits.
                        CalroMex.SetOverlay(bmData.Width, bmData.Height, bmData.Stride, 32, bmData.Scan0)
                        'Unlock bitmap from memory
                        oBitmapClone.UnlockBits(bmData)
                        oBitmapClone.Dispose()

                        If CalroMex.OverlayEnabled = False Then
                            'Activates the overlay
                            'bmData.Scan0 is a pointer to a System.IntPtr
                            CalroMex.OverlayEnabled = True
                        End If
                    End If
                Else
                    'message confirming success
                    Messagebox.Show(iCount & " plays were succesfully added to Playlist '" & oTargetPlaylist.Name & "'.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

        Catch ex As Exception
            ' Any failure while adding or drawing is reported, and the Finally block still
            ' restores the cursor.
            Messagebox.Show("Error adding items to selected Playlist." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' CheckedChanged fires for both the button being cleared and the one being set. The Checked
    ''' test makes LoadStatistics run once per switch; the other category buttons below follow the
    ''' same pattern.
    ''' </summary>
    Private Sub radOffense_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOffense.CheckedChanged
        If Me.radOffense.Checked = True Then
            Call LoadStatistics()
        End If
    End Sub

    Private Sub radDefense_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDefense.CheckedChanged
        If Me.radDefense.Checked = True Then
            Call LoadStatistics()
        End If
    End Sub
    Private Sub radKicks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radKicks.CheckedChanged
        If Me.radKicks.Checked = True Then
            Call LoadStatistics()
        End If
    End Sub

    Private Sub radTeam_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTeam.CheckedChanged
        If Me.radTeam.Checked = True Then
            Call LoadStatistics()
        End If
    End Sub

    Private Sub radOther_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOther.CheckedChanged
        If Me.radOther.Checked = True Then
            Call LoadStatistics()
        End If
    End Sub

    ''' <summary>
    ''' Flattens the tree into the Nodes table as ID/ParentID rows, in depth-first order. IDs come
    ''' from the form-level ID counter, which this method never resets. Starting from 0 with
    ''' parentID 0, children A (holding A1) and B become A=1/0, A1=2/1 and B=3/0.
    ''' </summary>
    Private Function AddNodes(ByVal dsAggStats As AggStats, ByVal oTargetNode As TreeNode, ByVal parentID As Integer) As AggStats

        Dim oTreeNode As TreeNode
        Dim oNewRow As DataRow

        For Each oTreeNode In oTargetNode.Nodes
            oNewRow = dsAggStats.Tables("Nodes").NewRow
            ID = ID + 1
            oNewRow("ID") = ID
            oNewRow("ParentID") = parentID
            oNewRow("Value") = oTreeNode.Text
            dsAggStats.Tables("Nodes").Rows.Add(oNewRow)
            If oTreeNode.Nodes.Count > 0 Then
                ' The recursive call fills the same DataSet object, so its return value is not
                ' needed.
                AddNodes(dsAggStats, oTreeNode, ID)
            End If
        Next

        Return dsAggStats

    End Function

    ''' <summary>
    ''' Copies every row of lvwPlays into a dsPlays table and opens the print form on it.
    ''' </summary>
    Private Sub mnuPrintPlays_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPlays.Click

        If Me.lvwPlays.Items.Count = 0 Then
            Messagebox.Show("There are no plays in the list to print.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim row As DataRow
        Dim ds As New dsPlays
        Dim oLvwItem As ListViewItem

        Try

            Me.Cursor = Cursors.WaitCursor

            ' VideoStill is called only while video is playing, when PlayRate is above zero.
            If CalroMex.PlayRate > 0 Then
                VideoStill()
            End If

            For Each oLvwItem In lvwPlays.Items
                row = ds.Tables("Plays").NewRow()
                row("Game") = oLvwItem.SubItems(0).Text
                row("ID") = oLvwItem.SubItems(1).Text
                row("Qtr") = oLvwItem.SubItems(3).Text
                row("Clock") = oLvwItem.SubItems(4).Text
                ' Sub-item 2 is skipped. Sub-items 5 to 8 are combined into one Situation text
                ' shaped as "a b-c d".
                row("Situation") = oLvwItem.SubItems(5).Text & " " & oLvwItem.SubItems(6).Text & "-" & oLvwItem.SubItems(7).Text & " " & oLvwItem.SubItems(8).Text
                row("Play Description") = oLvwItem.SubItems(9).Text
                ds.Tables("Plays").Rows.Add(row)
            Next

            Dim frm As New frmPrintPlaylist
            frm.mODSPlays = ds

            Call ShowCursor()
            frm.ShowDialog()
            frm.Dispose()

        Catch ex As Exception
            Messagebox.Show("Error printing plays." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Builds a printable copy of the selected playlist. First it lists the candidate annotations,
    ''' then it lets the user pick some, and finally it maps the picks onto the report's three fixed
    ''' fields: Position, Grade and Comment.
    ''' </summary>
    Private Sub cMnuPrintPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cMnuPrintPlaylist.Click

        If Me.lvwPlaylistItems.Items.Count = 0 Then
            Messagebox.Show("There are no media items in the playlist to print.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim row As DataRow
        Dim ds As New dsMediaItems

        Dim oLvwItem As ListViewItem
        Dim oMPL As MediaPlayList

        Dim ann1 As String = String.Empty
        Dim ann2 As String = String.Empty
        Dim ann3 As String = String.Empty
        Dim oFrmAnn As frmPrintPlaylistSelData = Nothing

        Try

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' If no playlist node is selected, this cast throws and the Catch block reports it.
            oMPL = DirectCast(Me.trvPlaylists.SelectedNode.Tag, MediaPlayList)

            If CalroMex.PlayRate > 0 Then
                VideoStill()
            End If

            'Check which annotations will be shown in the playlist report
            oFrmAnn = New frmPrintPlaylistSelData
            Dim oMPLItem As TextValuePair

            'Annotations added to the playlist
            oMPL.UserAnnotationDefinitions.Reset()
            For Each oAnnDef As MediaItemUserAnnotationDefinition In oMPL.UserAnnotationDefinitions
                ' The value is the list view column index found by the "col" + name key, and the
                ' text is the annotation name.
                oFrmAnn.arrAnnotations.Add(New TextValuePair(Me.lvwPlaylistItems.Columns.IndexOfKey("col" & oAnnDef.UserAnnotationDefinition.AnnotationName), oAnnDef.UserAnnotationDefinition.AnnotationName))
            Next

            ' The gsis entries are offered only when that SQL connection key is configured. Their
            ' values are string keys, not column indexes.
            Dim bHasGsisConn As Boolean = gSqlConnsAppConfig.ContainsKey("NFL")

            If bHasGsisConn = True Then
                oFrmAnn.arrAnnotations.Add(New TextValuePair("gsisGame", "Game"))
                oFrmAnn.arrAnnotations.Add(New TextValuePair("gsisGameKey", "GameKey"))
                oFrmAnn.arrAnnotations.Add(New TextValuePair("gsisQuarter", "Quarter"))
                oFrmAnn.arrAnnotations.Add(New TextValuePair("gsisYardline", "Yardline"))
                oFrmAnn.arrAnnotations.Add(New TextValuePair("gsisDownAndDistance", "DownAndDistance"))
            End If

            ' The column loop starts at 5, past the five fixed columns copied below, and stops
            ' before the last column. Columns whose header text is already listed are skipped, so
            ' each header appears once.
            Dim bExist As Boolean
            'Check for other annotations that do not exist as column on the playlist, like grades graded from graphs

            For i As Short = 5 To Me.lvwPlaylistItems.Columns.Count - 2 'grade and comment are handled separatedly
                'check if the annotation has been added to the available combobox, if not add it
                bExist = False
                For Each Annot As TextValuePair In oFrmAnn.arrAnnotations
                    If Annot.mText = Me.lvwPlaylistItems.Columns(i).Text Then
                        bExist = True
                        Exit For
                    End If
                Next
                If Not bExist Then
                    ' For columns found this way, the value is the column index i.
                    oFrmAnn.arrAnnotations.Add(New TextValuePair(i, Me.lvwPlaylistItems.Columns(i).Text))
                End If
            Next

            'Comments
            oFrmAnn.arrAnnotations.Add(New TextValuePair(Me.lvwPlaylistItems.Columns.IndexOfKey("colComment"), "Comment"))

            ' The checked items of lvwAnnotations in this dialog decide which annotations are
            ' printed.
            oFrmAnn.ShowDialog()

            Application.DoEvents()

            Dim arrTmp As New List(Of TextValuePair)
            Dim oCommentAnnot As TextValuePair = Nothing
            Dim oGradeAnnot As TextValuePair = Nothing
            Dim oPositionAnnot As TextValuePair = Nothing

            'READ selected annotations
            For Each oLvwItemChk As ListViewItem In oFrmAnn.lvwAnnotations.CheckedItems
                ' Picks named Comment, Grade or Position go to their matching fields; every other
                ' pick is kept in arrTmp.
                oMPLItem = DirectCast(oLvwItemChk.Tag, TextValuePair)

                'COMMENTS column has been handled separatedly
                If oMPLItem.mText = "Comment" Then
                    oCommentAnnot = oMPLItem
                ElseIf oMPLItem.mText = "Grade" Then
                    oGradeAnnot = oMPLItem
                ElseIf oMPLItem.mText = "Position" Then
                    oPositionAnnot = oMPLItem
                Else
                    arrTmp.Add(oMPLItem)
                End If

            Next

            For Each oLvwItem In lvwPlaylistItems.Items

                row = ds.Tables("MediaItems").NewRow()
                row("Num") = oLvwItem.SubItems(0).Text
                row("PlayID") = oLvwItem.SubItems(1).Text
                row("Source") = oLvwItem.SubItems(2).Text
                row("Name") = oLvwItem.SubItems(3).Text
                row("Description") = oLvwItem.SubItems(4).Text

                ' A True flag means that field was not picked, so it is free for an extra
                ' annotation.
                Dim bPosition As Boolean = oPositionAnnot Is Nothing
                Dim bGrade As Boolean = oGradeAnnot Is Nothing
                Dim bComment As Boolean = oCommentAnnot Is Nothing

                If Not bPosition Then
                    row("Position") = oLvwItem.SubItems(oPositionAnnot.mValue).Text
                    ann1 = oPositionAnnot.mText
                End If

                If Not bGrade Then
                    row("Grade") = oLvwItem.SubItems(oGradeAnnot.mValue).Text
                    ann2 = oGradeAnnot.mText
                End If


                If Not bComment Then
                    row("Comment") = oLvwItem.SubItems(oCommentAnnot.mValue).Text
                    ann3 = oCommentAnnot.mText
                End If

                ' Each extra pick fills the next free field, in the order Position, Grade,
                ' Comment. For example, with only Grade picked and extras X and Y, X goes into
                ' Position and Y into Comment.
                For Each oItem As TextValuePair In arrTmp
                    Dim str As String = String.Empty
                    Dim strRow As String = String.Empty
                    ' Values starting with "gsis" are looked up from the Play in the item's Tag.
                    ' Rows whose Tag is not a Play get an empty string.
                    If (oItem.mValue.ToString.StartsWith("gsis")) Then
                        If Not oLvwItem.Tag Is Nothing AndAlso TypeOf (oLvwItem.Tag) Is Play Then
                            'read the game
                            If oItem.mValue.Equals("gsisGameKey") Then
                                Dim oPlay As Play = DirectCast(oLvwItem.Tag, Play)
                                str = oPlay.GameKey
                            Else
                                Dim oPlay As Play = DirectCast(oLvwItem.Tag, Play)
                                str = GetGsisDataRow(oPlay, oItem.mText)
                            End If
                        End If
                    Else
                        ' Any other value is a column index into the row's sub-items.
                        str = oLvwItem.SubItems(oItem.mValue).Text
                    End If


                    If bPosition Then
                        ann1 = oItem.mText
                        strRow = "Position"
                        bPosition = False
                    ElseIf bGrade Then
                        ann2 = oItem.mText
                        strRow = "Grade"
                        bGrade = False
                    ElseIf bComment Then
                        ann3 = oItem.mText
                        strRow = "Comment"
                        bComment = False
                    End If

                    row(strRow) = str

                Next

                ds.Tables("MediaItems").Rows.Add(row)
            Next

            oFrmAnn.Dispose()

            ' ann1 to ann3 carry the annotation names that ended up in the Position, Grade and
            ' Comment fields, alongside the filled DataSet.
            Dim frm As New frmPrintPlaylist
            frm.mODSMediaItems = ds
            frm.mReportTitle = oMPL.Name
            frm.mAnn1 = ann1
            frm.mAnn2 = ann2
            frm.mAnn3 = ann3

            Call ShowCursor()
            frm.ShowDialog()
            frm.Dispose()

        Catch ex As Exception
            Messagebox.Show("Error printing plays." & vbCrLf & vbCrLf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
            Exit Sub
        Finally
            ' The selection form is disposed here as well, so it is released even when an error
            ' skips the normal path.
            If oFrmAnn IsNot Nothing Then oFrmAnn.Dispose()
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Fetches one value for a play by running the p_selectPlays stored procedure with its GameKey
    ''' and PlayId. The result is formatted according to sDataType, and an empty string is returned
    ''' when the connection, the query or the type match fails.
    ''' </summary>
    Private Function GetGsisDataRow(ByRef oPlay As Play, ByVal sDataType As String) As String

        Dim strText As String = String.Empty

        Try

            ' The shared worker connection is rebuilt when it does not exist or belongs to another
            ' league. If connecting fails, the method returns "".
            If gOsqlConnWorkerThread Is Nothing Or gSqlConnLeagueWorkerThread <> oPlay.League Then
                connectToDB(oPlay.League, True)
            End If
        Catch ex As Exception
            GetGsisDataRow = ""
            Exit Function
        End Try

        Dim ocommand As SqlCommand = Nothing

        ocommand = New SqlCommand("p_selectPlays", gOsqlConnWorkerThread)
        AddParameter(ocommand, False, "@GameKey", SqlDbType.Int, 0, oPlay.GameKey)
        AddParameter(ocommand, False, "@PlayId", SqlDbType.Int, 0, oPlay.PlayID)

        Dim sqlReader As SqlDataReader = Nothing

        Try

            ocommand.CommandType = CommandType.StoredProcedure
            ' The connection is opened for each call and closed in Finally, so every printed gsis
            ' cell makes its own round trip.
            gOsqlConnWorkerThread.Open()
            sqlReader = ocommand.ExecuteReader
            If sqlReader.Read Then
                If (sDataType.Equals("Game")) Then
                    ' The Game text is built from the last two characters of Season, the season
                    ' type, and the week padded to two digits (week 7 becomes 07), followed by
                    ' visitor@home.
                    strText = Microsoft.VisualBasic.Right(CStr(sqlReader("Season")), 2) & "-" & sqlReader("Season_Type") & "-" & Format(CInt(sqlReader("Week")), "00") & " " & sqlReader("VisitClub") & "@" & sqlReader("HomeClub")
                ElseIf (sDataType.Equals("Quarter")) Then
                    strText = sqlReader("Quarter")
                ElseIf (sDataType.Equals("Yardline")) Then
                    strText = sqlReader("Yardline")
                ElseIf (sDataType.Equals("DownAndDistance")) Then
                    Dim sDown As String = ""
                    ' Downs outside 1 to 4 leave sDown empty, so the text stays empty.
                    Select Case CInt(sqlReader("Down"))
                        Case 1
                            sDown = "1st"
                        Case 2
                            sDown = "2nd"
                        Case 3
                            sDown = "3rd"
                        Case 4
                            sDown = "4th"
                    End Select

                    If Not String.IsNullOrEmpty(sDown) Then
                        ' For example, Down 3 with YardsToGo 8 gives "3rd and 8".
                        strText = sDown & " and " & sqlReader("YardsToGo")
                    End If
                End If

            End If

        Catch ex As Exception
        Finally
            ' Query errors are swallowed above; whatever text was built, usually empty, is
            ' returned after the reader and connection are closed.
            If Not sqlReader Is Nothing Then
                sqlReader.Close()
            End If
            If Not gOsqlConnWorkerThread Is Nothing Then
                gOsqlConnWorkerThread.Close()
            End If
        End Try

        Return strText

    End Function

#Region "Options"

    ''' <summary>
    ''' After the connection settings dialog closes, only the visible tab is reloaded. The playlist
    ''' and graded-plays tabs reload only when their dirty flags are set.
    ''' </summary>
    Private Sub mnuConfigureConns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfigureConns.Click

        Dim o As New frmConfigDBConnections
        Call ShowCursor()
        o.ShowDialog()
        Application.DoEvents()
        o.Dispose()

        'reload tabs affected by the database connection

        If TabControl1.SelectedTab.Equals(Me.tabGSIS) Then
            'reload the advanced search tab
            InitAdvancedSearchTab()
        ElseIf TabControl1.SelectedTab.Equals(Me.tabTeam) Then
            'reload the team tab
            InitTeamTab()
        ElseIf TabControl1.SelectedTab.Equals(Me.tabPlaylists) Then
            If gPlaylistsDirty Then
                InitPlaylistsTab()
            End If
        ElseIf TabControl1.SelectedTab.Equals(Me.tabSearchGradedPlays) Then
            If gOfficialDBDirty Then
                InitOfficiatingSearchTab()
            End If
        End If

        ' Outside demo mode, the graded-plays tab is shown at position 4 only while the
        ' "OfficialDB" connection is configured, and it is removed when that connection is gone.
        If Not gDemoMode Then

            If gSqlConnsAppConfig.ContainsKey("OfficialDB") And Not TabControl1.TabPages.Contains(Me.tabSearchGradedPlays) Then
                TabControl1.TabPages.Insert(4, Me.tabSearchGradedPlays)
            ElseIf Not gSqlConnsAppConfig.ContainsKey("OfficialDB") And TabControl1.TabPages.Contains(Me.tabSearchGradedPlays) Then
                TabControl1.TabPages.Remove(Me.tabSearchGradedPlays)
            End If
        End If

    End Sub

#End Region

End Class
