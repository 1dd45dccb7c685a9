Imports CalmeTia.AppVisibility

Namespace AppVisibility
''' <summary>
''' Registers itself for app-visibility notifications when constructed and turns each callback into
''' a .NET event. The event is raised synchronously on the thread that delivers the callback.
''' </summary>
Public Class MonitorModeSwitched
    Implements IAppVisibilityEvents

    Private _ctl As Control = Nothing
    Private _visibility As IAppVisibility = Nothing
    ''' <summary>
    ''' Holds the registration cookie passed to Advise for this instance.
    ''' </summary>
    Private _cookie As Integer = 0

    Public Event MonitorVisibilityChanged(hMonitor As IntPtr, previousMode As MONITOR_APP_VISIBILITY, currentMode As MONITOR_APP_VISIBILITY)
    Public Event StartScreenVisibilityChanged(currentVisibleState As Boolean)

    Public Sub New(ctl As Control)
        _ctl = ctl

        ' Create an AppVisibility, get its IAppVisibility interface
        Try
            _visibility = DirectCast(New AppVisibility(), IAppVisibility)
            _visibility.Advise(Me, _cookie)
        Catch ex As System.Runtime.InteropServices.COMException
            _visibility = Nothing
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Forwards the monitor handle and both modes unchanged to MonitorVisibilityChanged handlers.
    ''' </summary>
    Public Sub AppVisibilityOnMonitorChanged(hMonitor As IntPtr, previousMode As MONITOR_APP_VISIBILITY, currentMode As MONITOR_APP_VISIBILITY) Implements IAppVisibilityEvents.AppVisibilityOnMonitorChanged
        RaiseEvent MonitorVisibilityChanged(hMonitor, previousMode, currentMode)
    End Sub

    ''' <summary>
    ''' Re-raises the launcher callback as StartScreenVisibilityChanged with the same visibility
    ''' flag.
    ''' </summary>
    Public Sub LauncherVisibilityChange(currentVisibleState As Boolean) Implements IAppVisibilityEvents.LauncherVisibilityChange
        RaiseEvent StartScreenVisibilityChanged(currentVisibleState)
    End Sub
End Class
End Namespace
