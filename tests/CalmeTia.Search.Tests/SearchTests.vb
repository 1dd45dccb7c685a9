Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports CalmeTia
Imports CalmeTia.CalmeTiaAnywhere
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI
Imports Xunit

' Needs the HTTP stand-in and its sample plays: bash stubs/HttpStandIn/start.sh
Public Class SearchTests

    Private Const ServiceURL As String = "http://127.0.0.1:8089/CalmeTiaAnywhere/api/"

    ''' <summary>
    ''' Finds only non-public instance methods. An overloaded name makes GetMethod throw, and an
    ''' unknown name gives Nothing and then a NullReferenceException.
    ''' </summary>
    Private Shared Function Invoke(form As frmPlaySearch, method As String, ParamArray args As Object()) As Object
        Return GetType(frmPlaySearch).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    ' The form as the Media menu opens it: Load fills every list from the stand-in.
    Private Shared Function SearchForm() As frmPlaySearch
        Using client As New WebClient()
            ' The result is not used: the request throws a WebException when the service is not
            ' reachable, before any form opens.
            client.DownloadString(ServiceURL & "GameVideo/GetSeasons?league=NFL")
        End Using
        API.ServiceURL = ServiceURL
        [Global].gLeagueSearch = "NFL"
        Dim form As New frmPlaySearch(Nothing, Nothing)
        ' Show runs Load, which fills the lists from the service; DoEvents handles the messages
        ' still pending.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ' Apply, as the button runs it; the plays PlaySearchCompleted hands to the main window.
    Private Shared Function Search(form As frmPlaySearch) As String()
        Dim found As String() = Nothing
        ' found stays Nothing if the event is not raised while Search runs.
        Dim handler As EventHandler(Of PlaySearchCompletedArgs) = Sub(sender, args) found = args.Plays.Select(Function(p) p.Gamekey & "/" & p.PlayId).ToArray()
        AddHandler form.PlaySearchCompleted, handler
        Invoke(form, "Search")
        ' Removed after each search, so a second Search on the same form does not also fill the
        ' first call's variable.
        RemoveHandler form.PlaySearchCompleted, handler
        Return found
    End Function

    Private Shared Sub Check(list As RadCheckedDropDownList, text As String)
        ' FindStringExact returns -1 when there is no exact match, and Items(-1) then throws.
        list.Items(list.FindStringExact(text)).Checked = True
    End Sub

    <Fact>
    Public Sub SearchByDownAndDistanceReturnsTheMatchingPlays()
        Using form = SearchForm()
            Assert.Equal({"2026", "2025"}, form.rckddlSeason.Items.Select(Function(i) i.Text))
            Check(form.rckddlDown, "2")
            ' Yards to go from 4 to 6 inclusive, together with down 2.
            form.rspnYardsToGoMin.Value = 4
            form.rspnYardsToGoMax.Value = 6
            Assert.Equal({"58001/75", "58001/147"}, Search(form))
        End Using
    End Sub

    <Fact>
    Public Sub SearchByPlayersTakesOrAndNotFromTheToggles()
        Using form = SearchForm()
            ' Display text, then the value the search sends as the player id.
            form.rlstPlayers.Items.Add(New RadListDataItem("Pike, Gus", "00-0040010"))
            form.rlstPlayers.Items.Add(New RadListDataItem("Quint, Pete", "00-0040009"))
            form.rtbPlayersOr.ToggleState = ToggleState.On
            ' Turning Or on leaves And off.
            Assert.Equal(ToggleState.Off, form.rtbPlayersAnd.ToggleState)
            Assert.Equal({"57990/44", "57990/68", "57990/1190", "58001/36"}, Search(form))

            form.rtbPlayersNot.ToggleState = ToggleState.On
            Check(form.rckddlQuarter, "2")
            ' Not on top of the same players, limited to quarter 2.
            Assert.Equal({"58001/190", "58001/214"}, Search(form))
        End Using
    End Sub

    ' Answers the next file dialog with the given path, as a user would type it and press Save or Open.
    Private Shared Sub AnswerFileDialog(path As String)
        ' A Windows Forms timer ticks on the UI thread, and the modal dialog's message loop keeps
        ' it ticking while Save or Load waits.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms
                    Dim controls = Descendants(dialog)
                    ' The exact ComboBox type with the DropDown style is the editable file-name
                    ' box; subclasses are excluded.
                    Dim fileName = controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                    Dim button = controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Contains("Save") OrElse b.Text.Contains("Open"))
                    If fileName IsNot Nothing AndAlso button IsNot Nothing Then
                        ' Stopped before answering, so each call answers one dialog only; until
                        ' one matches, the timer keeps looking.
                        timer.Stop()
                        fileName.Text = path
                        button.PerformClick()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Depth first, each child listed before its own children.
    ''' </summary>
    Private Shared Function Descendants(parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In parent.Controls
            all.Add(child)
            all.AddRange(Descendants(child))
        Next
        Return all
    End Function

    <Fact>
    Public Sub SavedSearchLoadsBackAfterClear()
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Using form = SearchForm()
            Check(form.rckddlDown, "3")
            Check(form.rckddlQuarter, "4")
            form.rddlStatsCategory.SelectedIndex = 1
            Check(form.rddchkStatistics, "Rushing Yards")
            form.rspnYardsToGoMax.Value = 10
            form.rlstPlayers.Items.Add(New RadListDataItem("Fenn, Ben", "00-0040006"))
            form.rtbPlayersOr.ToggleState = ToggleState.On
            form.rtxtPlayDescription.Text = "pass short"

            ' Armed before the call, because the Save handler blocks in the modal dialog.
            AnswerFileDialog(file)
            Invoke(form, "rcbbtnSave_Click", form, EventArgs.Empty)
            Assert.Equal("3", XDocument.Load(file).Root.Element("Down").Attribute("value").Value)

            Invoke(form, "rcbbtnClear_Click", form, EventArgs.Empty)
            Assert.Equal(0, form.rlstPlayers.Items.Count)
            ' Clear leaves only "ALL" checked in the down list.
            Assert.Equal("ALL", form.rckddlDown.CheckedItems.Single().Text)

            AnswerFileDialog(file)
            Invoke(form, "rcbbtnLoad_Click", form, EventArgs.Empty)
            Assert.Equal("3", form.rckddlDown.CheckedItems.Single().Text)
            Assert.Equal("4", form.rckddlQuarter.CheckedItems.Single().Text)
            Assert.Equal("Offense", form.rddlStatsCategory.Text)
            Assert.Equal("Rushing Yards", form.rddchkStatistics.CheckedItems.Single().Text)
            ' The spin editor's value is a Decimal, hence 10D.
            Assert.Equal(10D, form.rspnYardsToGoMax.Value)
            Assert.Equal("00-0040006", form.rlstPlayers.Items.Single().Value)
            Assert.Equal(ToggleState.On, form.rtbPlayersOr.ToggleState)
            Assert.Equal(ToggleState.Off, form.rtbPlayersAnd.ToggleState)
            Assert.Equal("pass short", form.rtxtPlayDescription.Text)
        End Using
        ' Outside the Using, so the file stays if an assertion fails.
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SearchResultsBecomeOnePlayPerRunOfRows()
        ' {1} fills both Playid and Sequence; {0} is the game key and {2} the stat id.
        Dim row = "<PlaySearchResult><Gamekey>{0}</Gamekey><Playid>{1}</Playid><Sequence>{1}</Sequence><statid>{2}</statid>" &
                  "<Season>2025</Season><Season_Type>REG</Season_Type><Week>3</Week><ClockTime>14:30</ClockTime><PossessionTeam>LKB</PossessionTeam>" &
                  "<Down>1</Down><YardsToGo>10</YardsToGo><YardLine>LKB 30</YardLine><Quarter>1</Quarter><HomeClub>HLC</HomeClub><VisitClub>LKB</VisitClub>" &
                  "<GameDate>2025-09-21</GameDate><GameStartTime>17:00:00</GameStartTime></PlaySearchResult>"
        Dim xml = "<ArrayOfPlaySearchResult xmlns=""http://schemas.datacontract.org/2004/07/CalmeTiaAnywhereAPI.Models"">" &
                  String.Format(row, 56810, 60, 15) & String.Format(row, 56810, 60, 21) & String.Format(row, 56810, 85, 10) & "</ArrayOfPlaySearchResult>"
        ' The xmlns must match the data-contract namespace for the rows to be read.
        Dim rows = New PlaySearchResult().IAnywhereObject_FromXml(New MemoryStream(Encoding.UTF8.GetBytes(xml)))
        Assert.Equal({15, 21, 10}, rows.Select(Function(r) r.statid))

        Using form As New frmPlaySearch(Nothing, Nothing)
            Dim plays As List(Of Play) = Invoke(form, "ConvertSearchResultsToPlays", rows)
            ' Consecutive rows of one play merge into one play: the rows with stat ids 15 and 21
            ' give play 60, and the last row gives play 85.
            Assert.Equal({60, 85}, plays.Select(Function(p) p.PlayId))
            ' Week 3 comes back as the two-digit "03".
            Assert.Equal("03", plays(0).Week)
            Assert.Equal("LKB 30", plays(0).YardLine)
        End Using
    End Sub

End Class
