' Declares Form1's private enums, delegate signatures and a message-data structure, plus the
' DoWork handler of the nested AggStatsWorker class. The handler runs on a BackgroundWorker
' thread. It takes a TreeNodeCollection as its argument and creates one FindVideoClass. For each
' node it sets that object's search flag and calls FindVideoForPlay with the node's Tag. A
' cancellation request is checked before each node, so the loop stops between lookups and never
' during one.
Option Explicit On

Imports System.Web
Imports System.Web.HttpUtility
Imports MediaPlayerControl
Imports System.Security.Principal
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.ComponentModel
Imports NFLEncryption
Imports CalmeTia.MediaOrganizerService
Imports LorleNiaLibrary
Imports JalnoTra
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports CalroMex

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Explicit values fix each state's underlying Integer, so Up is 0 and Down is 1 when converted
    ''' or compared as numbers.
    ''' </summary>
    Private Enum btnState As Integer
        Up = 0
        Down = 1
    End Enum

    ''' <summary>
    ''' Each delegate type below only fixes a signature; a method can be wrapped in one only if its
    ''' parameters and return type match exactly.
    ''' </summary>
    Private Delegate Sub CloudInitCompleteEventHandler(ByVal wmi As WSMediaItems)
    Private Delegate Sub CloudInitErrorEventHandler(ByVal ex As Exception)

    Public Delegate Sub DelegateClearTelestration()
    Private Delegate Sub DelegateEnterPresenter()
    Private Delegate Sub DelegateEnteredAttendee()
    Public Delegate Sub DelegateErrorGetPlayGSISData()
    Private Delegate Sub DelegateExitPresenter()
    Public Delegate Sub DelegateFinishedFindVideo(ByVal lvwPlayIndex As Integer, ByVal olvwItem As System.Windows.Forms.ListViewItem)
    Public Delegate Sub DelegateFinishedFindVideoOffSearch(ByVal lvwPlayIndex As Integer, ByVal olvwItem As System.Windows.Forms.ListViewItem)
    Public Delegate Sub DelegateFinishedGetPlayGSISData(ByVal lvwPlayIndex As Integer, ByVal olvwItem As System.Windows.Forms.ListViewItem)
    Public Delegate Sub DelegateFinishedGettingGSISData()
    Public Delegate Sub DelegateHandleCloudInitError(ByVal ex As Exception)
    Public Delegate Sub DelegateHideVideoNotFound()
    Public Delegate Sub DelegateLoadCloudPlaylists(ByVal wmi As WSMediaItems)
    Public Delegate Function DelegateLoadPlaysMessageReceived(ByVal data As String) As String
    Public Delegate Sub DelegatePlayerMouseButtonDown(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
    Public Delegate Sub DelegatePlayerMouseButtonMove(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
    Public Delegate Sub DelegatePlayerMouseButtonUp(ByVal mkflags As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
    Public Delegate Sub DelegatePlayerMouseLeave()
    Private Delegate Sub DelegatePresenterUnregister()
    Public Delegate Sub DelegateSetTopBottomTextSize()
    Public Delegate Sub DelegateShowVideoNotFoundAttendee(ByVal relPath As String)
    Private Delegate Sub DelegateStartTimer()
    Private Delegate Sub DelegateStartTimerCheckMouse(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub DelegateUpdateBottomText(ByVal text As String)
    Public Delegate Sub DelegateUpdateProgressNotAPlay(ByVal lvwPlayIndex As Integer)
    Public Delegate Sub DelegateUpdateTopText(ByVal text As String)
    Private Delegate Sub DownloadCompleteDelegate(ByVal numQueued As Integer, ByVal tagObjects As Object())
    Private Delegate Function InvokeDelegate() As Boolean

    Private Enum enumTimeCodeDisplay As Integer
        Drop = 0
        NonDrop = 1
        FrameCount = 2
    End Enum

    ''' <summary>
    ''' Fields follow the Win32 COPYDATASTRUCT order and types; VB structures are laid out
    ''' sequentially by default, so reordering or retyping a field changes the marshalled layout.
    ''' </summary>
    Private Structure CopyData
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure

    Partial Private Class AggStatsWorker

        'Runs on a background thread.
        Private Sub oAggStatsWorkerThread_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles oAggStatsWorkerThread.DoWork
            Try
                Dim oFindVideo = New FindVideoClass
                ' e.Argument must be a TreeNodeCollection; any other argument throws
                ' InvalidCastException, which the Catch absorbs, so no node is processed.
                Dim oTreeNodes As TreeNodeCollection = CType(e.Argument, TreeNodeCollection)

                For Each oTreeNode As TreeNode In oTreeNodes

                    ' Setting e.Cancel marks the run as cancelled for the completion handler;
                    ' checking at the top means a node already started always finishes.
                    If oAggStatsWorkerThread.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If

                    ' The flag is set before every call rather than once, so each lookup runs in
                    ' search mode even if an earlier call changed it.
                    oFindVideo.bFindVideoForSearch = True
                    oFindVideo.FindVideoForPlay(oTreeNode.Tag, "")
                Next
                oFindVideo = Nothing
            Catch ex As Exception

            End Try
        End Sub
    End Class

End Class
