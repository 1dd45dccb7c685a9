
''' <summary>
''' Shared application state and helpers: data file paths, the current game with a change event, a
''' foreground-window check, a single-instance check by process name, and wrap-around list view
''' selection. CurrentGame is guarded by a lock, and GameChanged fires only after the new game is
''' stored.
''' </summary>
Module [Global]

    Friend gAppName As String = "CalmeTia DVR"
    Friend gPlayUpdater As PlayUpdater = Nothing
    ''' <summary>
    ''' UserAppDataPath ends in a version folder; taking its parent keeps both XML files in one
    ''' place for every version.
    ''' </summary>
    Friend gXmlPathRoster As String = $"{IO.Directory.GetParent(Application.UserAppDataPath).ToString}\roster.xml"
    Friend gXmlPathPlays As String = $"{IO.Directory.GetParent(Application.UserAppDataPath).ToString}\gsisplaybyplay.xml"

    Friend gLastTagText As String = ""

#Region "CurrentGame"
    Public Event GameChanged(sender As Object, e As GameChangedEventArgs)
    Private mCurrentGame As Game = Nothing
    Private mCurrentGameLockObject As New Object
    Public Property CurrentGame() As Game
        Get
            SyncLock mCurrentGameLockObject
                Return mCurrentGame
            End SyncLock
        End Get
        Set(ByVal value As Game)
            ' Assigning a game with the same GameKey as the current one keeps the existing object
            ' and raises no event. The first assignment always raises GameChanged, outside the
            ' lock and with a Nothing sender.
            If mCurrentGame Is Nothing OrElse mCurrentGame.GameKey <> value.GameKey Then
                SyncLock mCurrentGameLockObject
                    mCurrentGame = value
                End SyncLock
                RaiseEvent GameChanged(Nothing, New GameChangedEventArgs(value.GameKey))
            End If
        End Set
    End Property
#End Region

#Region "IsFormActive"

    Public Function IsFormActive(ByVal handle As IntPtr) As Boolean
        ' True only when the given handle is the foreground window reported by user32.
        Return (GetForegroundWindow() = handle)
    End Function

    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="GetForegroundWindow")>
    Private Function GetForegroundWindow() As IntPtr
    End Function
#End Region

#Region "ProcessName"
    Private mProcessName As String
    Private ModuleName As String = Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName
    Public ReadOnly Property ProcessName() As String
        Get
            ' Nothing compares equal to an empty string in VB, so the first read fills the cache
            ' from the main module's file name.
            If mProcessName = "" Then
                mProcessName = IO.Path.GetFileNameWithoutExtension(ModuleName)
            End If
            Return mProcessName
        End Get
    End Property

    Public Function MultipleInstancesRunning() As Boolean
        Try
            ' In any other case, or if the process lookup throws, the function falls through to
            ' its default return of False.
            If (ProcessName = "CalmeTia DVR" And Diagnostics.Process.GetProcessesByName(ProcessName).Length > 1) Then Return True
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "utility-listview"
    ''' <summary>
    ''' Wraps from the last item to the first; with no selection it selects the first item.
    ''' </summary>
    Public Sub ListView_MoveDown(ByRef lv As ListView)
        With lv
            .SuspendLayout()
            If .SelectedItems.Count > 0 Then
                If .SelectedItems(0).Index < .Items.Count - 1 Then
                    .Items(.SelectedItems(0).Index + 1).Selected = True
                Else
                    .Items(0).Selected = True
                End If
            Else
                .Items(0).Selected = True
            End If
            .SelectedItems(0).Focused = True
            .SelectedItems(0).EnsureVisible()
            .Focus()
            .ResumeLayout()

        End With
    End Sub

    ''' <summary>
    ''' Wraps from the first item to the last; with no selection it selects the first item.
    ''' </summary>
    Public Sub ListView_MoveUp(ByRef lv As ListView)
        With lv
            .SuspendLayout()
            If .SelectedItems.Count > 0 Then
                If .SelectedItems(0).Index > 0 Then
                    .Items(.SelectedItems(0).Index - 1).Selected = True
                Else
                    .Items(.Items.Count - 1).Selected = True
                End If
                .SelectedItems(0).Focused = True
            Else
                .Items(0).Selected = True
                .Items(0).Focused = True
            End If

            .SelectedItems(0).EnsureVisible()
            .Focus()
            .ResumeLayout()
        End With
    End Sub
#End Region
End Module

''' <summary>
''' Carries the GameKey that was just assigned to CurrentGame.
''' </summary>
Public Class GameChangedEventArgs
    Inherits EventArgs

    Public GameKey As Integer
    Public Sub New(ByVal newGameKey As Integer)
        MyBase.New()
        Me.GameKey = newGameKey
    End Sub

End Class
