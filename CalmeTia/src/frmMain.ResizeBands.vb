' Part of the main form: it declares the form's event-wired timers and child windows, defines
' rectangles for the strips along the client area's edges and corners, and gives the form's name
' as its subscriber name. Each rectangle is rebuilt from the current ClientSize every time it is
' read, so the strips follow the form as it resizes, with no cached state to refresh.
Imports System.Windows.Forms
Imports CalmeTia.Models
Imports CalmeTia.UserControls
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.Web
Imports Newtonsoft.Json.Linq
Imports System.ServiceModel
Imports System.Runtime.ConstrainedExecution
Imports System.Security
Imports CalmeTia.FTP
Imports NFLEncryption
Imports JalnoTra

Imports Telerik.WinControls.Themes
Imports CalmeTia.Utility

Imports NLog

Imports Windows7.Multitouch.WinForms

Imports System.Runtime.InteropServices.Marshal
Imports CrystalDecisions.CrystalReports.Engine
Imports CalmeTia.Models.CustomTaggingShortcuts

Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Export
Imports CalmeTia.SharedController
Imports System.Net.Http
Imports System.Security.Cryptography.Pkcs

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements ISubscriber

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the class attach through Handles clauses; assigning a
    ''' new instance to one of these fields moves those handlers to the new object.
    ''' </summary>
    Private WithEvents timerCheckVideoPaths As System.Windows.Forms.Timer
    Private WithEvents timerXMLDownloadedDownloadGame As System.Windows.Forms.Timer
    Private WithEvents selectGameForm As frmSelectGame
    Private WithEvents playListsForm As frmPlayLists
    Private WithEvents exploreForm As frmExplore
    Private WithEvents playSearchForm As frmPlaySearch
    Private WithEvents presentationMode As PresentationMode
    Private WithEvents telestrationToolsForm As frmTelestrationTools
    Private WithEvents timerAttendee As System.Windows.Forms.Timer
    Private WithEvents timerListenToMicrophone As System.Windows.Forms.Timer

#Region "Resize"
    ''' <summary>
    ''' Full-width strip along the top, PseudoBorderWidth tall; the top corner squares lie inside
    ''' this strip, so corner checks need to come before edge checks to tell them apart.
    ''' </summary>
    Private ReadOnly Property ResizeTop As Rectangle
        Get
            Return New Rectangle(0, 0, ClientSize.Width, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeLeft As Rectangle
        Get
            Return New Rectangle(0, 0, PseudoBorderWidth, ClientSize.Height)
        End Get
    End Property

    Private ReadOnly Property ResizeBottom As Rectangle
        Get
            ' Example: with a client height of 600 and a PseudoBorderWidth of 5, this strip starts
            ' at y 595 and covers the last 5 pixel rows.
            Return New Rectangle(0, ClientSize.Height - PseudoBorderWidth, ClientSize.Width, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeRight As Rectangle
        Get
            Return New Rectangle(ClientSize.Width - PseudoBorderWidth, 0, PseudoBorderWidth, ClientSize.Height)
        End Get
    End Property

    Private ReadOnly Property ResizeTopLeft As Rectangle
        Get
            Return New Rectangle(0, 0, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeTopRight As Rectangle
        Get
            Return New Rectangle(ClientSize.Width - PseudoBorderWidth, 0, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeBottomLeft As Rectangle
        Get
            Return New Rectangle(0, ClientSize.Height - PseudoBorderWidth, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property

    Private ReadOnly Property ResizeBottomRight As Rectangle
        Get
            ' For an 800 by 600 client with a border width of 5, this square starts at (795, 595).
            Return New Rectangle(ClientSize.Width - PseudoBorderWidth, ClientSize.Height - PseudoBorderWidth, PseudoBorderWidth, PseudoBorderWidth)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the form's Name property, so the subscriber name changes if Name is changed at run
    ''' time.
    ''' </summary>
    Public ReadOnly Property SubscriberName As String Implements ISubscriber.SubscriberName
        Get
            Return Name
        End Get
    End Property
End Class
