' Designer-managed half of a search dialog built on Telerik controls, derived from
' VisionDialogFormBase. It declares a two-page view holding league, division, conference, club,
' season-type, season and week selectors, a player text box, and Apply and Close buttons. It also
' declares private state for the dialog. Dispose releases the designer's component container
' before the base form's resources.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports CalmeTia.LeagueInformation

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPlaySearch
    Inherits CalmeTia.VisionDialogFormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, not from the finalizer,
            ' and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Being inside Finally, the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses anywhere in this class bind to the control's events;
    ''' assigning a new control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents rpgvwSearchPages As Telerik.WinControls.UI.RadPageView
    Friend WithEvents rpgvwGamesPlayStats As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents rpgvwAdvanced As Telerik.WinControls.UI.RadPageViewPage
    Friend WithEvents rlblGames As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rlblLeague As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rddlLeague As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rddlDivision As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rlblDivision As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rddlConference As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rlblConference As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rddlClub As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rlblClub As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rlblSeason As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rddlSeasonType As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents rlblSeasonType As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rckddlSeason As Telerik.WinControls.UI.RadCheckedDropDownList
    Friend WithEvents rckddlWeek As Telerik.WinControls.UI.RadCheckedDropDownList
    Friend WithEvents rlblWeek As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rlblPlayStats As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rlblPlayer As Telerik.WinControls.UI.RadLabel
    Friend WithEvents rtxtPlayer As Telerik.WinControls.UI.RadTextBoxControl
    Friend WithEvents CommandBarStripElement2 As Telerik.WinControls.UI.CommandBarStripElement
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button

    Private lookupPlayerId As String
    ''' <summary>
    ''' SynchronizedCollection locks around each single add, remove or read, so several threads can
    ''' add requests. Enumerating it still needs a lock on its SyncRoot.
    ''' </summary>
    Private mediaCenterRequestList As System.Collections.Generic.SynchronizedCollection(Of CloudDownloadService.S3Request)
    ''' <summary>
    ''' These toggle-button fields stay Nothing until code in the class assigns them, so readers
    ''' must check for Nothing.
    ''' </summary>
    Private startingYardLineSelectedButton As RadToggleButton
    Private endingYardLineSelectedButton As RadToggleButton
    Private playersSelectedButton As RadToggleButton
    Private notifier As Models.INotifier
End Class
