' Shows one of three Crystal reports in a viewer, picked by which data field the caller set:
' mODSPlays comes first, then mODAggStats, and otherwise mODSMediaItems. The caller also fills the
' title, the indent level and the annotation strings before the form loads. When gOldUI is False,
' Load saves the current ToolStrip renderer and switches to Professional mode; the saved renderer
' is put back when the form closes or when building the report fails. On close, the report
' document is detached from the viewer, then closed and disposed, along with the viewer itself.
Imports Telerik.WinControls

Public Class frmPrintPlaylist
    Friend mODSPlays As dsPlays
    Friend mODAggStats As AggStats
    Friend mODSMediaItems As dsMediaItems
    ''' <summary>
    ''' Each level narrows the Value1 field of the aggregate report by 720 report units; for
    ''' example, 2 levels make it 1440 narrower.
    ''' </summary>
    Friend mIndentLevels As Integer = 0
    Friend mReportTitle As String
    ''' <summary>
    ''' Stays Nothing unless Load saved a renderer, in which case there is nothing to restore.
    ''' </summary>
    Friend mRenderer As System.Windows.Forms.ToolStripRenderer = Nothing
    Friend mAnn1 As String
    Friend mAnn2 As String
    Friend mAnn3 As String

    Private Sub frmPrintPlaylist_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mRenderer IsNot Nothing Then
            ToolStripManager.Renderer = mRenderer
        End If
        ' The document is taken before ReportSource is cleared, because clearing it would lose the
        ' reference needed for Close and Dispose.
        Dim vDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument = TryCast(Me.CrystalReportViewer1.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Me.CrystalReportViewer1.ReportSource = Nothing
        If vDoc IsNot Nothing Then
            vDoc.Close()
            vDoc.Dispose()
        End If
        Me.CrystalReportViewer1.Dispose()
    End Sub
    Private Sub frmPrintPlaylist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Cursor = Cursors.Arrow

            If gOldUI = False Then
                mRenderer = ToolStripManager.Renderer
                ToolStripManager.RenderMode = ToolStripManagerRenderMode.Professional
            End If

            ' The data fields are checked in a fixed order, so if more than one is set, the
            ' earlier one decides which report is shown.
            If mODSPlays IsNot Nothing Then
                Dim vReport As New rptPlayList()
                vReport.SetDataSource(mODSPlays)

                vReport.PrintOptions.PaperOrientation = CrystalDecisions.Shared.PaperOrientation.Landscape
                Me.CrystalReportViewer1.ReportSource = vReport
            ElseIf mODAggStats IsNot Nothing Then
                Dim vReport As New rptAggStats()
                vReport.SetDataSource(mODAggStats)

                vReport.PrintOptions.PaperOrientation = CrystalDecisions.Shared.PaperOrientation.Landscape
                ' Narrows the value column to make room for the indent levels.
                With vReport.Section3.ReportObjects("Value1")
                    .Width -= (720 * mIndentLevels)
                End With
                DirectCast(vReport.Section1.ReportObjects("txtTitle"), CrystalDecisions.CrystalReports.Engine.TextObject).Text = mReportTitle

                Me.CrystalReportViewer1.ReportSource = vReport
            Else
                Dim vReport As New rptPrintPlaylist()
                vReport.SetDataSource(mODSMediaItems)

                vReport.PrintOptions.PaperOrientation = CrystalDecisions.Shared.PaperOrientation.Landscape
                DirectCast(vReport.Section1.ReportObjects("txtTitle"), CrystalDecisions.CrystalReports.Engine.TextObject).Text = mReportTitle
                ' add the 3 annotation fields
                DirectCast(vReport.Section1.ReportObjects("Text6"), CrystalDecisions.CrystalReports.Engine.TextObject).Text = mAnn1
                DirectCast(vReport.Section1.ReportObjects("Text7"), CrystalDecisions.CrystalReports.Engine.TextObject).Text = mAnn2
                DirectCast(vReport.Section1.ReportObjects("Text9"), CrystalDecisions.CrystalReports.Engine.TextObject).Text = mAnn3
                Me.CrystalReportViewer1.ReportSource = vReport
            End If
        Catch ex As Exception
            RadMessageBox.Show("Error creating report." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
            ' Puts the saved renderer back before closing, so a failed load does not leave
            ' Professional mode in place.
            If mRenderer IsNot Nothing Then
                ToolStripManager.Renderer = mRenderer
            End If
            Me.Close()
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

End Class
