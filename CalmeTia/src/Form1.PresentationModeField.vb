' Gives the main form a field holding a PresentationMode object, whose events the form's methods
' can handle.
Imports Telestration
Imports PivotStats
Imports SYRITRADatabase
Imports NFLDLToLocal
Imports SYRITRAListen
Imports System.ServiceModel
Imports FootballServer
Imports Microsoft.Office.Interop.Outlook
Imports SYRITRA.PowerPoint
Imports System.Drawing.Printing
Imports MediaOrganizerFunctions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents links Handles clauses to whatever instance this field holds, so nothing is
    ''' handled while it is Nothing.
    ''' </summary>
    Private WithEvents mPresentationMode As PresentationMode

#Region " Windows Form Designer generated code "


    '/// GRADED PLAYS TAB ///

#End Region

End Class
