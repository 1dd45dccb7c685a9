' Handles the Form1 work around loading games and playing playlists: UI-thread progress and error
' callbacks, building an annotation summary for a clip, and context-menu handlers. Background work
' reports through UpdateProgressNotAPlay and ErrorGetPlayGSISData, which re-invoke themselves on
' the UI thread before touching controls. Every "load game" handler ends in LoadGameWeekTab. It
' reads season, season type and week through p_selectPlays, then sets the season, season type and
' week combos in that order, selects the game in drpGames and finally selects the play row in
' lvwPlays. The play handlers pass a playlist and a start point to PlayPlaylist.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Threading
Imports JalnoTra.PlayAnnotationConverter
Imports NFLMessageBox.Messagebox
Imports Messagebox = NFLMessageBox.Messagebox
Imports NFLEncryption
Imports System.Security.Cryptography
Imports NFLMotionJPEG
Imports System.ServiceModel
Imports System.Security.Permissions
Imports CalmeTia.SharedHelper
Imports JalnoTra
Imports System.Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Delegate Methods"

    ''' <summary>
    ''' Shows progress as index + 1, so the last index fills the bar and hides it; e.g. Maximum 10
    ''' and index 9 give Value 10. A value above Maximum raises an exception that the empty Catch
    ''' absorbs, leaving the bar unchanged.
    ''' </summary>
    Private Sub UpdateProgressNotAPlay(ByVal lvwPlayIndex As Integer)
        Try
            'check whether this method was called on the UI thread or background thread
            If lvwPlays.InvokeRequired Then
                Dim d As New DelegateUpdateProgressNotAPlay(AddressOf UpdateProgressNotAPlay)
                ' Invoke blocks the worker until the UI thread has run this same method, which
                ' then takes the Else branch.
                Me.Invoke(d, New Object() {lvwPlayIndex})
            Else
                panProgress.Value = lvwPlayIndex + 1
                If panProgress.Value = panProgress.Maximum Then
                    panProgress.Visible = False
                    panProgressLbl.Visible = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lets a background thread cancel the video search by marshalling the AbortFindVideo call onto
    ''' the UI thread.
    ''' </summary>
    Private Sub ErrorGetPlayGSISData()
        Try
            'check whether this method was called on the UI thread or background thread (Other threads can not update the UI.)
            If lvwPlays.InvokeRequired Then
                Dim d As New DelegateErrorGetPlayGSISData(AddressOf ErrorGetPlayGSISData)
                Me.Invoke(d, New Object() {})
            Else
                AbortFindVideo()
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " Helper Methods"
    ''' <summary>
    ''' Returns the clip's non-empty annotation values joined by ", ". Defined annotations come
    ''' first in AnnotationOrder, then leftover ones in their collection order. For example,
    ''' definitions A (order 1) and B (order 2) with annotations B="x", A="" and C="z" give "x, z".
    ''' </summary>
    Private Function GenerateAnnotationString(ByVal oMPLVideoClip As JalnoTra.VideoClip) As String
        ' Definitions are sorted by AnnotationOrder, so the values come out in the order telestration
        ' shows them.
        Dim lstUserAnnotationDefinitions As List(Of MediaItemUserAnnotationDefinition) = oMPLVideoClip.ParentObject.UserAnnotationDefinitions.Definitions.Values.OrderBy(Function(x) x.AnnotationOrder).ToList
        Dim lstUserAnnotations As List(Of UserAnnotation) = oMPLVideoClip.UserAnnotations.Annotations.Values.Cast(Of UserAnnotation).ToList

        Dim lstAnnotationValues As List(Of String) = New List(Of String)

        Dim sAnnotationString As New StringBuilder

        'Put the annotations in the order that will be shown in telestration
        ' If the user edited an annotation name there will be an orphan, which is an annotation
        ' that is in the list of available annotations but does not have a definition anymore.
        For Each NFLMediaItemUserAnnotationDefinition In lstUserAnnotationDefinitions

            ' Matching is by AnnotationName and takes the first hit only; a second annotation with
            ' the same name stays in the list and is later output as an orphan.
            Dim oUserAnnotation As UserAnnotation = lstUserAnnotations.FirstOrDefault(Function(x) x.AnnotationName = NFLMediaItemUserAnnotationDefinition.UserAnnotationDefinition.AnnotationName)

            If Not oUserAnnotation Is Nothing Then

                lstAnnotationValues.Add(oUserAnnotation.Value)
                ' Removing the match leaves only orphans in lstUserAnnotations, so no value is
                ' written twice.
                lstUserAnnotations.Remove(oUserAnnotation)

            End If

        Next

        For Each sAnnotationValue As String In lstAnnotationValues
            If sAnnotationValue <> "" Then
                sAnnotationString.Append(sAnnotationValue & ", ")
            End If
        Next

        ' Any orphans go on the end
        For Each NFLMediaItemUserAnnotation As UserAnnotation In lstUserAnnotations

            If NFLMediaItemUserAnnotation.Value <> "" Then
                sAnnotationString.Append(NFLMediaItemUserAnnotation.Value & ", ")
            End If

        Next

        ' Each append ends in ", ", so any non-empty builder has at least those two characters to
        ' trim.
        If sAnnotationString.Length > 0 Then
            'chop off trailing comma
            sAnnotationString.Length -= 2
        End If

        Return sAnnotationString.ToString
    End Function

#End Region

#Region " Playlist Methods"

    Private Sub cMnuPlayPlaylist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuPlayPlaylist.Click

        Try

            ' A missing selection or a Tag that is not a MediaPlayList throws here and is reported
            ' by the Catch below.
            Dim oMPL As MediaPlayList = DirectCast(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            ' -1 with VideoSource.None plays the playlist from its start.
            PlayPlaylist(oMPL, -1, VideoSource.None, False)

        Catch ex As Exception
            Messagebox.Show("Error playing selected playlist.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Errors after the connection step have no Catch in this method, so they propagate to the
    ''' calling menu handler, which shows them in its "Unable to load game." box.
    ''' </summary>
    Private Sub LoadGameWeekTab(ByVal sLeague As String, ByVal sGamekey As String, ByVal sPlayId As String)
        'sLeague is required, sGamekey and sPlayId are optional.
        Dim oSqlCmd As SqlClient.SqlCommand = Nothing
        Dim oSqlDr As SqlClient.SqlDataReader = Nothing

        Try

            ' Reconnects only when there is no connection yet or it points at a different league.
            If gOSqlConn Is Nothing Or gSqlConnLeague <> sLeague Then
                connectToDB(sLeague, False)
            End If


        Catch ex As Exception

            Messagebox.Show("Unable to load game. Problem connecting to Gamevideo database." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error, ex)
            Exit Sub
        End Try

        Dim sSeason As String
        Dim sSeasonType As String
        Dim sWeek As String
        Dim sCommand As String

        Try
            gOSqlConn.Open()
            sCommand = "p_selectPlays"
            oSqlCmd = New SqlClient.SqlCommand(sCommand, gOSqlConn)
            AddParameter(oSqlCmd, True, "@GameKey", SqlDbType.Int, 0, sGamekey)
            AddParameter(oSqlCmd, True, "@PlayId", SqlDbType.Int, 0, sPlayId)
            oSqlCmd.CommandTimeout = 30
            oSqlCmd.CommandType = CommandType.StoredProcedure
            oSqlDr = oSqlCmd.ExecuteReader

            ' The Exit Sub still runs the Finally below, which closes the reader, command and
            ' connection again.
            If oSqlDr.HasRows = False Then
                oSqlDr.Close()
                oSqlCmd.Dispose()
                gOSqlConn.Close()
                MessageBox.Show("Unable to load game. Game data is missing from Gamevideo database.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            oSqlDr.Read()

            ' Only the first row is used. Week is padded to two digits (3 becomes "03") so it can
            ' match the week combo's items.
            sSeason = CType(oSqlDr("Season"), String)
            sSeasonType = CType(oSqlDr("Season_Type"), String)
            sWeek = Format(CType(oSqlDr("Week"), Integer), "00")
        Finally
            If oSqlDr IsNot Nothing Then oSqlDr.Close()
            If oSqlCmd IsNot Nothing Then oSqlCmd.Dispose()
            gOSqlConn.Close()
        End Try

        cboLeague.Text = sLeague

        ' The flag stays set while season and season type are assigned and is cleared before the
        ' week is set.
        mAppLoading = True

        If sSeason <> "" And sSeasonType <> "" And sWeek <> "" Then

            ' Each value must already be an item in its combo. Otherwise the thrown message sends
            ' the user to the video path settings.
            If cboSeason.Items.IndexOf(sSeason) <> -1 Then
                cboSeason.Text = sSeason
            Else
                mAppLoading = False
                Throw New Exception("Check your video paths under 'File->Manage Video Paths' to make sure you have access to " & sSeason & " " & sSeasonType & " " & sWeek & " video.")
            End If

            If cboSeasonType.Items.IndexOf(sSeasonType) <> -1 Then
                cboSeasonType.Text = sSeasonType
            Else
                mAppLoading = False
                Throw New Exception("Check your video paths under 'File->Manage Video Paths' to make sure you have access to " & sSeason & " " & sSeasonType & " " & sWeek & " video.")
            End If

            ' When the week is the first item (index 0), the week handler is also called directly
            ' after the Text assignment.
            If cboWeek.Items.IndexOf(sWeek) <> -1 Then
                mAppLoading = False
                cboWeek.Text = sWeek
                If cboWeek.Items.IndexOf(sWeek) = 0 Then
                    cboWeek_SelectedIndexChanged(Nothing, Nothing)
                End If
            Else
                mAppLoading = False
                ' The week handler runs with the season and season type already set, and only then
                ' does the exception leave the method.
                cboWeek_SelectedIndexChanged(Nothing, Nothing)
                Throw New Exception("Check your video paths under 'File->Manage Video Paths' to make sure you have access to " & sSeason & " " & sSeasonType & " " & sWeek & " video.")
            End If

            TabControl1.SelectedTab = tabBasic

            Dim bFoundGame As Boolean = False
            ' A game is matched when its item text contains the gamekey as a substring, so the
            ' first item containing those digits wins. mGameSelCommited is set before the
            ' selection is assigned.
            For Each oListItem As Object In drpGames.Items
                If oListItem.ToString.Contains(sGamekey) Then
                    mGameSelCommited = True
                    drpGames.SelectedItem = oListItem
                    bFoundGame = True
                    Exit For
                End If
            Next

            ' Select the requested play

            ' Set the vertical scrollbar to the play selected for edit.
            lvwPlays.SelectedItems.Clear()
            Dim iPrevTopIndex As Int16
            Dim lvwItem As ListViewItem
            If lvwPlays.SelectedItems.Count = 0 Then
                iPrevTopIndex = 0
            Else
                iPrevTopIndex = CType(lvwPlays.SelectedItems(0).Index, Int16)
            End If
            For intCtr As Integer = 0 To lvwPlays.Items.Count - 1
                lvwItem = lvwPlays.Items(intCtr)
                ' The play is matched on exact text in the second column. With no match, nothing
                ' ends up selected because the selection was cleared above.
                If lvwItem.SubItems(1).Text = sPlayId Then
                    lvwPlays.Items(lvwItem.Index).Selected = True
                    lvwPlays.Items(lvwItem.Index).EnsureVisible()
                    ' The row is both scrolled into view and made the top item before the list
                    ' takes focus.
                    lvwPlays.TopItem() = lvwPlays.Items(lvwItem.Index)
                    lvwPlays.TopItem() = lvwPlays.Items(lvwItem.Index)
                    lvwPlays.TopItem() = lvwPlays.Items(lvwItem.Index)
                    lvwPlays.Focus()
                    lvwPlays.Items(lvwItem.Index).Focused = True
                    Exit For
                End If
            Next

        Else

            MessageBox.Show("Unable to load game. Game data is missing from Gamevideo database.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End If


    End Sub

    ''' <summary>
    ''' Opens the game week of the selected playlist item. It requires the item's runtime type name
    ''' to be exactly "JalnoTra.Play".
    ''' </summary>
    Private Sub cmnuLoadGameMediaItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuLoadGameMediaItem.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            Dim oMediaItem As MediaItem
            Dim oMediaItemPlay As JalnoTra.Play = Nothing

            oMediaItem = DirectCast(lvwPlaylistItems.SelectedItems(0).Tag, MediaItem)

            If oMediaItem.GetType.ToString = "JalnoTra.Play" Then
                oMediaItemPlay = DirectCast(oMediaItem, JalnoTra.Play)
                ' League name, game key and play ID are passed as strings, matching
                ' LoadGameWeekTab's parameters.
                LoadGameWeekTab(oMediaItemPlay.League.LeagueName, CType(oMediaItemPlay.GameKey, String), CType(oMediaItemPlay.PlayID, String))
            Else
                MessageBox.Show("Unable to load game. Selected media item is not a play.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Unable to load game." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub cMnuPlayLoadGame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMnuPlayLoadGame.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            Dim oPlay As Play

            ' Throws if no play row is selected or its Tag is not a Play; the Catch reports it.
            oPlay = DirectCast(lvwPlays.SelectedItems(0).Tag, Play)

            ' Gamekey values 0 and -1 are treated as plays without GSIS data, so no lookup is
            ' attempted.
            If oPlay.Gamekey <> 0 And oPlay.Gamekey <> -1 Then

                LoadGameWeekTab(oPlay.League, CType(oPlay.Gamekey, String), CType(oPlay.PlayId, String))

            Else
                MessageBox.Show("Unable to load game. Selected item is not a play with GSIS data.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            MessageBox.Show("Unable to load game." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Plays the selected playlist starting from the chosen clip. The clip's MediaItemID and
    ''' VideoSource replace the -1/None start used for full-playlist playback.
    ''' </summary>
    Private Sub cmnuPlayMediaItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuPlayMediaItem.Click

        Try

            Dim oMPL As MediaPlayList = DirectCast(trvPlaylists.SelectedNode.Tag, MediaPlayList)

            Dim oVCSelected As JalnoTra.VideoClip = DirectCast(lvwPlaylistItems.SelectedItems(0).Tag, JalnoTra.VideoClip)

            PlayPlaylist(oMPL, oVCSelected.MediaItemID, oVCSelected.VideoSource, False)

        Catch ex As Exception
            Messagebox.Show("Error playing selected playlist.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning, ex)
        End Try

    End Sub

#End Region

End Class
