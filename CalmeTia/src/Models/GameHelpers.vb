' Locates game XML files under the configured video base paths and builds Game objects from them.
' FindGameFile and FindXmlFileForGame walk gArrVideoBasePath in list order and return the first
' matching path, or an empty string. LoadGameFromFile opens that path and picks the schema version
' from the file-name suffix. It then hands the parsed document to LoadGameFromXml, which fills
' header fields from the single NFLGameVideo element and can pass the same document to PlayHelpers
' for the plays.
Imports System.IO
Imports System.Xml

Namespace Models
Public Class GameHelpers

    ''' <summary>
    ''' Only names ending in "_v3.xml" map to v3; any other name, including one with no version
    ''' suffix, falls back to v2.
    ''' </summary>
    Friend Shared Function GetXmlVersionFromFileName(gameFileName As String) As [Global].eXMLVersion
        If gameFileName.Right(7) = "_v3.xml" Then
            Return eXMLVersion.v3
        Else
            Return eXMLVersion.v2
        End If
    End Function

    Friend Shared Function FindGameFile(league As String, season As String, seasonType As String, week As String, gameKey As String) As String

        ' The pattern matches any XML file whose name starts with G followed by the game key.
        Dim gameFileName As String = "G" & gameKey & "*.xml"

        For Each videoPath As VideoPath In gArrVideoBasePath

            ' Only base paths in the Connected state are searched.
            If videoPath.State = VideoPathState.Connected Then

                Dim gamePath = Path.Combine(videoPath.Path, league, season, seasonType, week.ToWeekKeyString())
                If IO.Directory.Exists(gamePath) Then
                    ' The search includes subdirectories under the week folder, and the first hit
                    ' on the first matching base path wins.
                    Dim files = IO.Directory.GetFiles(gamePath, gameFileName, System.IO.SearchOption.AllDirectories)
                    If files.Length > 0 Then
                        Return files(0)
                    End If
                End If
            End If
        Next

        ' Reached when no connected base path holds a matching file.
        Return String.Empty

    End Function

    Public Shared Function LoadGameFromFile(gameFileName As String, Optional loadPlays As Boolean = True) As Game

        Dim xmlDoc = New XmlDocument

        ' FileShare.ReadWrite lets the document load while another process still has the file open
        ' for writing.
        Using stream = New FileStream(gameFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            xmlDoc.Load(stream)
            stream.Close()
        End Using

        Return GameHelpers.LoadGameFromXml(gameFileName, xmlDoc, GetXmlVersionFromFileName(gameFileName), loadPlays)

    End Function

    Friend Shared Function LoadGameFromXml(gameFileName As String, xmlDoc As XmlDocument, version As [Global].eXMLVersion, Optional loadPlays As Boolean = True) As Game

        Dim game = New Game

        Dim isFromCloudDownload As Boolean = False
        ' This is a prefix test on the containing folder, so a file anywhere under
        ' gCloudVideoDownloadPath counts as a cloud download; the flag is only passed on to
        ' PlayHelpers.LoadPlaysFromXml.
        isFromCloudDownload = Path.GetDirectoryName(gameFileName).StartsWith(gCloudVideoDownloadPath)

        Dim gv As XmlNodeList = xmlDoc.GetElementsByTagName("NFLGameVideo")

        ' Header fields are filled only when there is exactly one NFLGameVideo element.
        ' Otherwise the game keeps its defaults, but plays are still loaded if requested.
        If gv.Count = 1 Then

            ' Header attributes come from the first child node of NFLGameVideo, not from the
            ' element itself. Attributes read below without a Nothing check must be present, or
            ' .Value throws.
            Dim gNode As XmlAttributeCollection = gv(0).ChildNodes(0).Attributes

            game.GameFileName = gameFileName
            game.XmlVersion = version

            If gNode.GetNamedItem("League") IsNot Nothing Then
                game.League = gNode.GetNamedItem("League").Value
            Else
                ' A missing League attribute gets this fixed literal as its default.
                game.League = "SYRITRA"
            End If

            game.GameKey = CInt(gNode.GetNamedItem("Gamekey").Value)
            game.Season = CInt(gNode.GetNamedItem("Season").Value)
            ' ProperCase turns, for example, "REG" into "Reg".
            game.SeasonType = StrConv(gNode.GetNamedItem("SeasonType").Value, VbStrConv.ProperCase)

            ' A non-empty week is zero-padded to two digits, so "5" becomes "05"; a non-numeric
            ' value makes CInt throw.
            If gNode.GetNamedItem("Week").Value <> "" Then
                game.Week = Format(CInt(gNode.GetNamedItem("Week").Value), "00")
            Else
                game.Week = ""
            End If

            game.HomeClubCode = gNode.GetNamedItem("HomeClubCode").Value
            game.VisitClubCode = gNode.GetNamedItem("VisitClubCode").Value

            ' An empty score string becomes 0.
            If Not String.IsNullOrEmpty(gNode.GetNamedItem("HomeScore").Value) Then
                game.HomeScore = gNode.GetNamedItem("HomeScore").Value
            Else
                game.HomeScore = 0
            End If

            If Not String.IsNullOrEmpty(gNode.GetNamedItem("VisitScore").Value) Then
                game.VisitScore = gNode.GetNamedItem("VisitScore").Value
            Else
                game.VisitScore = 0
            End If

            game.VisitClubCode = gNode.GetNamedItem("VisitClubCode").Value
            ' For example, Season 2023, SeasonType "Reg", Week "05", visit "AAA" and home "BBB"
            ' give "23-Reg-05 AAA@BBB".
            game.GameDescription =
                game.Season.ToString.Right(2) & "-" & game.SeasonType & "-" & game.Week & " " & game.VisitClubCode & "@" & game.HomeClubCode

            game.HomeClubName = gNode.GetNamedItem("HomeClubName").Value
            game.HomeClubId = gNode.GetNamedItem("HomeClubId").Value
            game.VisitClubName = gNode.GetNamedItem("VisitClubName").Value
            game.VisitClubId = gNode.GetNamedItem("VisitClubId").Value

            If gNode.GetNamedItem("StartTime") IsNot Nothing Then game.GameStartTime = gNode.GetNamedItem("StartTime").Value
            If gNode.GetNamedItem("StartTimeET") IsNot Nothing Then game.GameStartTimeET = gNode.GetNamedItem("StartTimeET").Value

            If gNode.GetNamedItem("GameDate") IsNot Nothing Then
                game.GameDate = gNode.GetNamedItem("GameDate").Value
            End If

            If gNode.GetNamedItem("SiteId") IsNot Nothing Then game.SiteId = gNode.GetNamedItem("SiteId").Value
            If gNode.GetNamedItem("SiteCity") IsNot Nothing Then game.SiteCity = gNode.GetNamedItem("SiteCity").Value
            If gNode.GetNamedItem("SiteState") IsNot Nothing Then game.SiteState = gNode.GetNamedItem("SiteState").Value
            If gNode.GetNamedItem("SiteRoofType") IsNot Nothing Then game.SiteRoofType = gNode.GetNamedItem("SiteRoofType").Value

            gNode = Nothing

        End If

        gv = Nothing

        ' Plays are parsed from the same document after the header, so PlayHelpers receives the
        ' partly filled game.
        If loadPlays Then
            game.Plays = PlayHelpers.LoadPlaysFromXml(xmlDoc, version, game, isFromCloudDownload)
        End If

        Return game

    End Function

    ''' <summary>
    ''' Unlike FindGameFile, this skips only Offline and Disabled base paths, so paths in any other
    ''' state are searched. It also looks in a "Home vs Visit" folder under the week instead of
    ''' searching recursively.
    ''' </summary>
    Public Shared Function FindXmlFileForGame(League As String, Gamekey As String, _
                                               Season As String, SeasonType As String, Week As String, _
                                               HomeClubName As String, VisitClubName As String) As String
        Dim retVal As String = ""
        Try
            ' Relative paths are joined with backslashes and then combined with each base path.
            Dim gamePath As String = League & "\" & Season & "\" & SeasonType & "\" & Week & "\" & HomeClubName & " vs " & VisitClubName
            Dim weekPath As String = League & "\" & Season & "\" & SeasonType & "\" & Week

            For Each videoPath As VideoPath In gArrVideoBasePath
                If videoPath.State = VideoPathState.Offline Or videoPath.State = VideoPathState.Disabled Then Continue For
                Dim xmlPath = Path.Combine(videoPath.Path, gamePath)
                If System.IO.Directory.Exists(xmlPath) Then
                    ' Within one base path v3 is preferred over v2, but the first base path
                    ' holding either one wins. A v2 file on an earlier path therefore beats a v3
                    ' file on a later one.
                    Dim files = System.IO.Directory.GetFiles(xmlPath, "G" & Gamekey & "*_v3.xml")
                    If files.Length > 0 Then
                        retVal = files(0)
                        Exit For
                    Else
                        files = System.IO.Directory.GetFiles(xmlPath, "G" & Gamekey & "*_v2.xml")
                        If files.Length > 0 Then
                            retVal = files(0)
                            Exit For
                        End If
                    End If

                End If
            Next

            ' The fallback searches the week folder itself, without subdirectories, and looks for
            ' v2 files only.
            If retVal = "" Then
                For Each videoPath As VideoPath In gArrVideoBasePath
                    If videoPath.State = VideoPathState.Offline Or videoPath.State = VideoPathState.Disabled Then Continue For
                    Dim seasonPath = Path.Combine(videoPath.Path, weekPath)
                    If System.IO.Directory.Exists(seasonPath) Then
                        Dim files = System.IO.Directory.GetFiles(seasonPath, "G" & Gamekey & "*_v2.xml")
                        If files.Length > 0 Then
                            retVal = files(0)
                            Exit For
                        End If
                    End If
                Next
            End If

            Return retVal

        Catch ex As Exception
            ' Any exception, such as an unreadable directory, yields an empty string, the same
            ' result as finding no match.
            Return ""

        End Try
    End Function

End Class
End Namespace
