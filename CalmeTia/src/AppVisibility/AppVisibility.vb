' Declares the Windows shell app-visibility COM interfaces for use from .NET. IAppVisibility
' reports, for a monitor handle, whether an app is visible. Advise registers an
' IAppVisibilityEvents sink and returns a cookie that Unadvise later takes back. The two delegates
' copy the sink's callback signatures for managed handlers.
Imports System.Runtime.InteropServices

Namespace AppVisibility

    <ComImport, Guid("2246EA2D-CAEA-4444-A3C4-6DE827E44313"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Friend Interface IAppVisibility
        ''' <summary>
        ''' With InterfaceIsIUnknown the declaration order is the vtable order, so these four
        ''' members must stay in this sequence.
        ''' </summary>
        Sub GetAppVisibilityOnMonitor(<[In]()> ByVal hMonitor As IntPtr, <Out()> ByRef mode As MONITOR_APP_VISIBILITY)
        Sub IsLauncherVisible(<Out(), MarshalAs(UnmanagedType.Bool)> ByRef visibile As Boolean)
        Sub Advise(<[In]()> ByVal callback As IAppVisibilityEvents, <Out()> ByRef cookie As Integer)
        Sub Unadvise(<[In]()> ByVal cookie As Integer)
    End Interface

    <ComImport, Guid("6584CE6B-7D82-49C2-89C9-C6BC02BA8C38"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Friend Interface IAppVisibilityEvents
        Sub AppVisibilityOnMonitorChanged(<[In]()> ByVal hMonitor As IntPtr, <[In]()> ByVal previousMode As MONITOR_APP_VISIBILITY, <[In]()> ByVal currentMode As MONITOR_APP_VISIBILITY)
        Sub LauncherVisibilityChange(<[In]()> ByVal currentVisibleState As Boolean)
    End Interface

    ''' <summary>
    ''' As Integer keeps the native 4-byte enum size; 0 (MAV_UNKNOWN) is also the default value.
    ''' </summary>
    Public Enum MONITOR_APP_VISIBILITY As Integer
        MAV_UNKNOWN = 0
        MAV_NO_APP_VISIBLE = 1
        MAV_APP_VISIBLE = 2
    End Enum

    Public Delegate Sub MonitorVisibilityChangedEventHandler(ByVal hMonitor As IntPtr, ByVal previousMode As MONITOR_APP_VISIBILITY, ByVal currentMode As MONITOR_APP_VISIBILITY)

    Public Delegate Sub StartScreenVisibilityChangedEventHandler(ByVal visible As Boolean)

End Namespace
