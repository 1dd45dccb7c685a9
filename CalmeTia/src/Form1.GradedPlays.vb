Imports System.Data.SqlClient
Imports NFLMessageBox

''' <summary>
''' The Officiating (graded plays) tab: expanding and minimizing it, and filling its lists from the
''' OfficialDB database.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Despite its name, this handler runs on MouseHover. When CalroMex's PlayRate is not zero,
    ''' VideoStill is called before the tabs expand.
    ''' </summary>
    Private Sub tabSearchGradedPlays_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabSearchGradedPlays.MouseHover
        If CalroMex.PlayRate <> 0 Then
            VideoStill()
        End If
        ExpandTabs()
        ' Keeps the button 30 px inside the right edge of the tab control after it resizes.
        btnMinimizeSearchGradedPlays.Location = New Point(TabControl1.Location.X + TabControl1.Width - 30, btnMinimizeSearchGradedPlays.Location.Y)
    End Sub

    ''' <summary>
    ''' Hovering over the game-selection group, or over its season, week or season-type controls,
    ''' runs the tab's hover handler, which passes the hovered control on as sender.
    ''' </summary>
    Private Sub grpGameSelectionOffSearch_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpGameSelectionOffSearch.MouseHover, lvwSeasonOffSearch.MouseHover, lvwWeekOffSearch.MouseHover, cboSeasonTypeOffSearch.MouseHover
        tabSearchGradedPlays_MouseEnter(sender, e)
    End Sub

    Private Sub btnMinimizeSearchGradedPlays_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimizeSearchGradedPlays.MouseEnter
        btnMinimizeSearchGradedPlays.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub btnMinimizeSearchGradedPlays_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimizeSearchGradedPlays.Click
        CollapseTabs()
    End Sub

    ''' <summary>
    ''' Fills the Officiating tab's seasons, season types, clubs, official positions, quarters and downs (after each
    ''' list's "ALL" entry) from the OfficialDB database, then clears the criteria. The dirty flag
    ''' is cleared only when this succeeds.
    ''' </summary>
    Private Sub InitOfficiatingSearchTab()
        Dim oItem As ListViewItem
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The Using block closes the connection even when a query throws, and control then
            ' goes to the Catch below.
            Using oConn As New SqlConnection(CStr(gSqlConnsAppConfig("OfficialDB")))
                oConn.Open()
                ' One command object serves both queries, since only CommandText changes for
                ' p_getClub. The season reader must be closed, as it is at the end of its Using,
                ' before the second ExecuteReader can run on this connection.
                Dim oSQLCmd As New SqlCommand("p_getSeason", oConn)
                oSQLCmd.CommandType = CommandType.StoredProcedure

                ' Items are removed from the end until only the first ("ALL") remains, so repeated
                ' calls never duplicate seasons.
                While lvwSeasonOffSearch.Items.Count > 1
                    lvwSeasonOffSearch.Items(lvwSeasonOffSearch.Items.Count - 1).Remove()
                End While
                Using oSQLRdr As SqlDataReader = oSQLCmd.ExecuteReader
                    While oSQLRdr.Read
                        oItem = lvwSeasonOffSearch.Items.Add(CStr(oSQLRdr("Season")))
                        oItem.Tag = CStr(oSQLRdr("Season"))
                    End While
                End Using

                ' Combo boxes are cleared completely and their "ALL" entry is re-added with value
                ' "0", whereas the list views keep their first item.
                cboClubOffSearch.Items.Clear()
                cboClubOffSearch.Items.Add(New TextValuePair("0", "ALL"))
                oSQLCmd.CommandText = "p_getClub"
                Using oSQLRdr As SqlDataReader = oSQLCmd.ExecuteReader
                    While oSQLRdr.Read
                        ' The club Id is passed as the value and the club name as the shown text,
                        ' matching the "0"/"ALL" order above.
                        cboClubOffSearch.Items.Add(New TextValuePair(oSQLRdr("Club_Id"), oSQLRdr("Club_Name")))
                    End While
                End Using
            End Using

            ' Season types, positions, quarters and downs are fixed lists built after the
            ' connection has closed, so they need no database call.
            cboSeasonTypeOffSearch.Items.Clear()
            cboSeasonTypeOffSearch.Items.Add(New TextValuePair("0", "ALL"))
            cboSeasonTypeOffSearch.Items.Add(New TextValuePair("PRE", "Preseason"))
            cboSeasonTypeOffSearch.Items.Add(New TextValuePair("REG", "Regular"))
            cboSeasonTypeOffSearch.Items.Add(New TextValuePair("POST", "Postseason"))

            While lvwOffPositionOffSearch.Items.Count > 1
                lvwOffPositionOffSearch.Items(lvwOffPositionOffSearch.Items.Count - 1).Remove()
            End While
            For Each sPosition As String In New String() {"R", "U", "HL", "LJ", "FJ", "SJ", "BJ"}
                lvwOffPositionOffSearch.Items.Add(sPosition).Tag = sPosition
            Next

            ' Quarters and downs as the Search tab lists them; OT covers periods 5 through 9.
            While lvwQtrOffSearch.Items.Count > 1
                lvwQtrOffSearch.Items(lvwQtrOffSearch.Items.Count - 1).Remove()
            End While
            For Each sQuarter As String In New String() {"1", "2", "3", "4"}
                lvwQtrOffSearch.Items.Add(sQuarter).Tag = sQuarter
            Next
            lvwQtrOffSearch.Items.Add("OT").Tag = "5,6,7,8,9"
            While lvwDownOffSearch.Items.Count > 1
                lvwDownOffSearch.Items(lvwDownOffSearch.Items.Count - 1).Remove()
            End While
            For Each sDown As String In New String() {"1", "2", "3", "4"}
                lvwDownOffSearch.Items.Add(sDown).Tag = sDown
            Next

            ' The clear handler is called with Nothing for both sender and e, so it resets the
            ' criteria only after every list has been refilled.
            btnClearGradedPlays_Click(Nothing, Nothing)
            gOfficialDBDirty = False
        Catch ex As Exception
            ' A failure partway can leave some lists emptied back to "ALL" or only partly filled,
            ' because old items are removed before the new ones are read.
            NFLMessageBox.Messagebox.Show("Unable to initialize Officiating tab." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' The cursor is set to Arrow on both the success and failure paths, not back to
            ' whatever it was before the call.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

End Class
