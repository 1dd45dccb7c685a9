Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The aggregate statistics report (from AggStats): a title and the tree of values, whose
''' Value1 column is indented per level.
''' </summary>
Public Class rptAggStats
    Inherits ReportClass

    Public ReadOnly Section1 As New Section("Section1", New TextObject("txtTitle"))
    Public ReadOnly Section3 As New Section("Section3", New ReportObject("Value1"))

    Public Sub New()
        ReportDefinition.Sections.Add(Section1)
        ReportDefinition.Sections.Add(Section3)
    End Sub
End Class
