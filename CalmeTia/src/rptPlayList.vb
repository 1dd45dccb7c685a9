Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The plays report (from dsPlays): a title and one line per play.
''' </summary>
Public Class rptPlayList
    Inherits ReportClass

    Public ReadOnly Section1 As New Section("Section1", New TextObject("txtTitle", "Plays"))
    Public ReadOnly Section3 As New Section("Section3")

    Public Sub New()
        ReportDefinition.Sections.Add(Section1)
        ReportDefinition.Sections.Add(Section3)
    End Sub
End Class
