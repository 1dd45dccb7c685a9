Imports System.IO
Imports GarnoNex
Imports Xunit

Public Class RecordingsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own folder, and Dispose
    ''' deletes it afterwards.
    ''' </summary>
    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), "GarnoNexTests_" & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(mFolder) Then Directory.Delete(mFolder, True)
    End Sub

    ''' <summary>
    ''' The folder is created before the catalogue, which keeps its Recordings.xml inside it.
    ''' </summary>
    Private Function NewCatalogue() As RecordingsClass
        Directory.CreateDirectory(mFolder)
        Return New RecordingsClass(Path.Combine(mFolder, "Recordings.xml"))
    End Function

    ''' <summary>
    ''' Pointing DVR_Path at the test folder places CaptureFilePath under it; a one-byte file is
    ''' enough to make the recording's capture exist on load.
    ''' </summary>
    Private Sub WriteCapture(rec As RecordingsClass.Recording)
        rec.DVR_Path = mFolder
        Directory.CreateDirectory(Path.GetDirectoryName(rec.CaptureFilePath))
        File.WriteAllBytes(rec.CaptureFilePath, New Byte() {0})
    End Sub

    <Fact>
    Public Sub RoundTripKeepsTagsAndDropsRecordingsWhoseFileIsGone()
        Dim catalogue = NewCatalogue()
        catalogue.AddRecording("2", "KRVH", "12/13/2026 18:00:00", 29.97, Game:=New Game With {.GameKey = 58001})
        catalogue.AddRecording("4", "KLKB", "12/13/2026 20:00:00", 29.97)
        catalogue.AddRecording("7", "WFLD", "12/14/2026 13:00:00", 29.97)
        Dim recs = catalogue.Recordings.Cast(Of RecordingsClass.Recording).ToList()
        Dim blockGuid = Guid.NewGuid()
        recs(0).Tags = New List(Of TagsClass.Tag) From {New TagsClass.Tag With {.ID = 1, .Name = "RVH #22 - Knee", .PlayID = 75, .TagBlockGuid = blockGuid}}
        ' Saves all three recordings; removing ID 3 afterwards leaves the third recording without
        ' a capture file either way.
        catalogue.SaveXMLFile()
        catalogue.RemoveRecording(3)
        ' Only the first two recordings get capture files, so a reload can keep only those two.
        WriteCapture(recs(0))
        WriteCapture(recs(1))

        Dim reloaded = New RecordingsClass(catalogue.XMLPath).Recordings.Cast(Of RecordingsClass.Recording).ToList()

        Assert.Equal({"KRVH", "KLKB"}, reloaded.Select(Function(r) r.CallLetters))
        Assert.Equal(58001, reloaded(0).Game.GameKey)
        Assert.Equal(blockGuid, reloaded(0).Tags.Single().TagBlockGuid)
        ' A recording that never had tags reads back with Tags as Nothing, not as an empty list.
        Assert.Null(reloaded(1).Tags)

        ' Once the second capture file is gone, a new load keeps only the first recording.
        File.Delete(recs(1).CaptureFilePath)
        Assert.Single(New RecordingsClass(catalogue.XMLPath).Recordings)
    End Sub

    <Fact>
    Public Sub RemovingARecordingAddedAfterARemovalKeepsTheOthers()
        Dim catalogue = NewCatalogue()
        catalogue.AddRecording("2", "KRVH", "12/13/2026 18:00:00", 29.97)
        catalogue.AddRecording("4", "KLKB", "12/13/2026 20:00:00", 29.97)
        catalogue.AddRecording("7", "WFLD", "12/14/2026 13:00:00", 29.97)
        catalogue.RemoveRecording(1)
        ' After removing KRVH two recordings remain; an ID taken as the count plus one would give
        ' this entry 3, which could clash with an existing ID.
        catalogue.AddRecording("9", "KNPT", "12/14/2026 16:00:00", 29.97)

        ' Removal goes by the ID of the last entry, so KNPT must be the only recording removed,
        ' with KLKB and WFLD left.
        catalogue.RemoveRecording(catalogue.Recordings.Cast(Of RecordingsClass.Recording).Last().ID)

        Assert.Equal({"KLKB", "WFLD"}, catalogue.Recordings.Cast(Of RecordingsClass.Recording).Select(Function(r) r.CallLetters))
    End Sub

    <Fact>
    Public Sub ListGroupsRecordingsUnderOneHeaderADay()
        Dim catalogue = NewCatalogue()
        catalogue.AddRecording("2", "KRVH", "12/13/2026 18:00:00", 29.97)
        catalogue.AddRecording("4", "KLKB", "12/13/2026 20:00:00", 29.97)
        ' Now.ToString puts this recording under the Today header instead of a dated one.
        catalogue.AddRecording("7", "WFLD", Now.ToString, 29.97)
        Using form As New Recordings
            form.mRecordings = catalogue
            form.LoadRecordings(True)

            ' Header rows carry no Tag and show their label in sub-item 1; recording rows show
            ' call letters and position as item text.
            Dim rows = form.lvRecordings.Items.Cast(Of ListViewItem).Select(Function(i) If(i.Tag Is Nothing, i.SubItems(1).Text, i.Text)).ToList()
            ' Newer days come first and, within a day, the later start comes first: 20:00 KLKB
            ' before 18:00 KRVH.
            Assert.Equal({"-- Today --", "WFLD 7", "-- Sun, Dec 13, 2026 --", "KLKB 4", "KRVH 2"}, rows)
        End Using
    End Sub
End Class
