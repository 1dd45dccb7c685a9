' Declares delegate signatures for the form's cloud media-item load, cloud error and
' download-complete callbacks, plus an enum naming the two places a drop can land.
Imports System.ServiceModel
Imports Microsoft.office.interop


Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements Models.ISubscriber

    Public Delegate Sub CloudInitCompleteEventHandler(wmi As MediaOrganizerService.WSMediaItems)
    Public Delegate Sub CloudInitErrorEventHandler(ex As Exception)
    Public Delegate Sub DelegateHandleCloudInitError(ex As Exception)
    Public Delegate Sub DelegateLoadCloudPlaylists(wmi As MediaOrganizerService.WSMediaItems)
    Private Delegate Sub DownloadCompleteDelegate(numQueued As Integer, tagObjects As Object())

    ''' <summary>
    ''' Values are fixed explicitly, so List is 0 and Tree is 1.
    ''' </summary>
    Private Enum DropLocation As Integer
        List = 0
        Tree = 1
    End Enum

End Class
