Imports System.Xml
Imports System.Runtime.InteropServices
Imports Telerik.WinControls

''' <summary>
''' Startup form that exits early when a running CalmeTia instance should handle the launch,
''' otherwise shows briefly and then opens frmMain.
''' </summary>
Public NotInheritable Class SplashScreen1
    Inherits System.Windows.Forms.Form


    Private WithEvents mTimer As New Timer
    <STAThread()>
    Public Shared Sub Main()
        ' Runs the message loop on the default splash instance, so the loop lasts as long as this
        ' form stays open; this is why the tick handler hides it instead of closing it.
        Application.Run(My.Forms.SplashScreen1)
    End Sub

    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' nCmdShow 3 is the Win32 show-maximized command, used below on the other instance's main
    ''' window.
    ''' </summary>
    Public Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Boolean

    ''' <summary>
    ''' True only when the executable is named CalmeTia and at least two processes share that name;
    ''' any error yields False.
    ''' </summary>
    Public Function AppIsAlreadyRunning() As Boolean
        Try
            Dim ThisProcessName As String
            ThisProcessName = System.IO.Path.
                GetFileNameWithoutExtension(
                Process.GetCurrentProcess.MainModule.ModuleName)

            ' Counting by name includes this process, so two CalmeTia processes give a count of 2
            ' and True. A renamed executable never matches, so the function keeps its default
            ' False.
            If ThisProcessName = "CalmeTia" And
                Process.GetProcessesByName(
                ThisProcessName).Length > 1 Then
                AppIsAlreadyRunning = True
            End If

        Catch ex As Exception
        End Try
    End Function

    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' Any exception in this whole check falls to the empty Catch below, and startup then
            ' goes on as a normal launch.
            If AppIsAlreadyRunning() = True Then
                If My.Application.CommandLineArgs.Count > 0 Then


                    Dim currentProcesses() As Process
                    currentProcesses = Process.GetProcessesByName(System.IO.Path.GetFileNameWithoutExtension(Process.GetCurrentProcess.MainModule.ModuleName))

                    If currentProcesses.Length > 1 Then
                        For Each currentProcess As Process In currentProcesses
                            If currentProcess.Id <> Process.GetCurrentProcess.Id Then
                                ShowWindow(currentProcess.MainWindowHandle, 3)
                                SetForegroundWindow(currentProcess.MainWindowHandle)
                            End If
                        Next
                    End If

                    ' Builds an XML declaration followed by <ContentType
                    ' value="LaunchParameter"><Param value="first argument" /></ContentType>;
                    ' arguments after the first are not sent.
                    Dim XMLDocGlobal As New XmlDocument

                    Dim XMLNodeGlobal As XmlNode
                    XMLNodeGlobal = XMLDocGlobal.CreateNode(XmlNodeType.XmlDeclaration, "", "")
                    XMLDocGlobal.AppendChild(XMLNodeGlobal)

                    Dim XMLElementContent As XmlElement
                    XMLElementContent = XMLDocGlobal.CreateElement("", "ContentType", "")
                    XMLElementContent.SetAttribute("value", "LaunchParameter")
                    XMLDocGlobal.AppendChild(XMLElementContent)

                    Dim XMLElement As XmlElement
                    XMLElement = XMLDocGlobal.CreateElement("", "Param", "")
                    XMLElement.SetAttribute("value", My.Application.CommandLineArgs(0))
                    XMLElementContent.AppendChild(XMLElement)

                    Dim xmlMessage As String
                    ' URL-encoding lets the whole XML travel in the query string of a request to
                    ' local port 8345, path CalmeTia/MessageXML.
                    xmlMessage = System.Web.HttpUtility.UrlEncode(XMLDocGlobal.InnerXml)

                    Dim webRequestx As System.Net.WebRequest

                    webRequestx = System.Net.WebRequest.Create("http://localhost:8345/CalmeTia/MessageXML?" & xmlMessage)
                    ' The request waits for the running instance to answer; any failure is ignored,
                    ' as this process exits next either way.
                    webRequestx.Timeout = System.Threading.Timeout.Infinite

                    Try
                        webRequestx.GetResponse()
                    Catch ex As Exception

                    End Try

                    ' Application.Exit alone would let this Load handler continue and start the
                    ' timer; End stops the process at once.
                    Application.Exit()
                    End
                End If
                RadMessageBox.SetThemeName("CrystalDark")
                ' No focuses the existing instance and quits; Yes falls through to a normal second
                ' startup.
                If RadMessageBox.Show("Another instance of the CalmeTia application is already running. Are you sure you want to start another instance?", "Already Running", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question) = Windows.Forms.DialogResult.No Then
                    Dim currentProcesses() As Process
                    currentProcesses = Process.GetProcessesByName(System.IO.Path.GetFileNameWithoutExtension(Process.GetCurrentProcess.MainModule.ModuleName))

                    If currentProcesses.Length > 1 Then
                        For Each currentProcess As Process In currentProcesses
                            If currentProcess.Id <> Process.GetCurrentProcess.Id Then
                                ShowWindow(currentProcess.MainWindowHandle, 3)
                                SetForegroundWindow(currentProcess.MainWindowHandle)
                            End If
                        Next
                    End If

                    Application.Exit()
                    End
                End If
            End If
        Catch ex As Exception
        End Try


        ' Reached on a first instance, after Yes, or after any error in the check above.
        Version.Text = Application.ProductVersion
        Copyright.Text = My.Application.Info.Copyright
        ' The timer is a Windows Forms timer, so Tick runs on the UI thread; the short interval
        ' lets the splash appear before frmMain is built.
        mTimer.Interval = 10
        mTimer.Start()

    End Sub

    Private Sub mTimer_Tick(sender As Object, e As System.EventArgs) Handles mTimer.Tick
        ' Stopped first so that frmMain is created only once.
        mTimer.Stop()

        ' frmMain gets this form through its SplashScreen property; hiding keeps the
        ' Application.Run loop in Main alive.
        Dim m As New frmMain With {.SplashScreen = Me}
        m.Show()
        Hide()
    End Sub

End Class
