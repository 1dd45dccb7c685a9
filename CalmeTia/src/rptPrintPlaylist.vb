Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The playlist report (from dsMediaItems): a title, the three annotation headers (Text6, Text7,
''' Text9) and one line per media item.
''' </summary>
Public Class rptPrintPlaylist
    Inherits ReportClass

    Public ReadOnly Section1 As New Section("Section1", New TextObject("txtTitle"), New TextObject("Text6"), New TextObject("Text7"), New TextObject("Text9"))
    Public ReadOnly Section3 As New Section("Section3")

    Public Sub New()
        ReportDefinition.Sections.Add(Section1)
        ReportDefinition.Sections.Add(Section3)
    End Sub
End Class
