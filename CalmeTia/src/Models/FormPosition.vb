' Keeps window geometry and Telerik split panel sizes per form name in one shared in-memory list,
' loaded from a FormPositions XML node and written back to a User.config file. ParseConfig fills
' the list; SetFormSize and SetFormPosition look a form up by its Name and apply the stored
' values. When no entry exists, they record the form's current geometry and persist it instead.
' SaveFormPosition(Form) captures the live bounds and walks the control tree for split panels,
' then the private overload rewrites that form's element in the file. ParseConfig needs to run
' before the Set methods, otherwise every form is treated as new.
Imports Telerik.WinControls

Namespace Models
Public Class FormPositions
    ''' <summary>
    ''' Shared by all forms for the life of the process. Entries are matched on Form.Name and
    ''' lookups take the first match, so a later duplicate name is never used.
    ''' </summary>
    Private Shared positions As New List(Of FormPosition)

    ''' <summary>
    ''' Only a node named FormPositions is read; Nothing or any other node leaves the list as it is.
    ''' A missing attribute makes GetNamedItem return Nothing, and the resulting exception skips
    ''' just that Form element, so one bad entry does not block the rest. Calling this again appends
    ''' rather than replaces.
    ''' </summary>
    Friend Shared Sub ParseConfig(formPositionsNode As System.Xml.XmlNode)
        If formPositionsNode IsNot Nothing Then
            If formPositionsNode.Name = "FormPositions" Then
                Dim formPositionNodes = formPositionsNode.SelectNodes("./Form")
                For Each formPositionNode As System.Xml.XmlNode In formPositionNodes
                    Try
                        Dim formPosition As New FormPosition
                        formPosition.Name = formPositionNode.Attributes.GetNamedItem("name").Value
                        formPosition.Left = Convert.ToInt32(formPositionNode.Attributes.GetNamedItem("left").Value)
                        formPosition.Top = Convert.ToInt32(formPositionNode.Attributes.GetNamedItem("top").Value)
                        formPosition.Width = Convert.ToInt32(formPositionNode.Attributes.GetNamedItem("width").Value)
                        formPosition.Height = Convert.ToInt32(formPositionNode.Attributes.GetNamedItem("height").Value)
                        ' Enum.Parse accepts both a member name such as Maximized and its number
                        ' such as 2, so either spelling of the attribute loads.
                        formPosition.WindowState = CType(System.Enum.Parse(GetType(FormWindowState), formPositionNode.Attributes.GetNamedItem("windowState").Value), FormWindowState)
                        Dim splittersXmlNode = formPositionNode.SelectNodes("./Splitter")
                        If splittersXmlNode IsNot Nothing Then
                            ' Splitters are attached before the form is added to the list, so a
                            ' bad Splitter element is dropped without losing the form itself.
                            ParseSplitterPositions(splittersXmlNode, formPosition)
                        End If
                        positions.Add(formPosition)
                    Catch ex As Exception
                        SYRITRALogging.Debug(String.Format("Error parsing form position for {0}", formPositionNode.ToString), ex)
                    End Try
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each Splitter needs name, width and height attributes; a failing one is logged and skipped
    ''' while its siblings are kept.
    ''' </summary>
    Private Shared Sub ParseSplitterPositions(splittersXmlNode As Xml.XmlNodeList, formPosition As FormPosition)
        For Each splitterXmlNode As System.Xml.XmlNode In splittersXmlNode
            Try
                Dim splitterPosition As New SplitterPosition
                splitterPosition.Name = splitterXmlNode.Attributes.GetNamedItem("name").Value
                splitterPosition.Width = Convert.ToInt32(splitterXmlNode.Attributes.GetNamedItem("width").Value)
                splitterPosition.Height = Convert.ToInt32(splitterXmlNode.Attributes.GetNamedItem("height").Value)
                formPosition.Splitters.Add(splitterPosition)
            Catch ex As Exception
                SYRITRALogging.Debug(String.Format("Error parsing form position for {0}", splitterXmlNode.ToString), ex)
            End Try
        Next
    End Sub

    Private Shared Sub SaveFormPosition(formPosition As FormPosition)
        Dim fileName As String = ""
        Try
            ' Cutting at the last path separator drops the version folder of UserAppDataPath, so every
            ' version of the application shares one file.
            fileName = IO.Path.Combine(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)), "User.config")
            ' Writes a minimal configuration/appsettings skeleton on first use so the XPath
            ' lookups below have an appsettings node to work from.
            If Not IO.File.Exists(fileName) Then
                Dim blankXMLReportin As New System.Xml.XmlTextWriter(fileName, System.Text.Encoding.UTF8)
                blankXMLReportin.WriteStartDocument()
                blankXMLReportin.WriteStartElement("configuration")
                blankXMLReportin.WriteString(vbCrLf)
                blankXMLReportin.WriteStartElement("appsettings")
                blankXMLReportin.WriteEndElement()
                blankXMLReportin.WriteEndElement()
                blankXMLReportin.WriteEndDocument()
                blankXMLReportin.Close()
            End If
            If IO.File.Exists(fileName) Then
                Dim appConfigDoc As New System.Xml.XmlDocument()
                appConfigDoc.Load(fileName)
                Dim formPositionsNode = appConfigDoc.SelectSingleNode("/configuration/appsettings/FormPositions")
                If formPositionsNode Is Nothing Then
                    Dim appSettingsNode = appConfigDoc.SelectSingleNode("/configuration/appsettings")
                    If appSettingsNode IsNot Nothing Then
                        formPositionsNode = appConfigDoc.CreateNode(Xml.XmlNodeType.Element, "FormPositions", "")
                        appSettingsNode.AppendChild(formPositionsNode)
                    End If
                End If
                ' Any existing element for this name is removed and a fresh one is appended. Each
                ' form therefore keeps a single element, and its splitter list is replaced
                ' wholesale by the in-memory one rather than merged.
                Dim formPositionNode = formPositionsNode.SelectSingleNode("./Form[@name='" + formPosition.Name + "']")
                If formPositionNode IsNot Nothing Then
                    formPositionsNode.RemoveChild(formPositionNode)
                End If
                Dim formPositionElement = appConfigDoc.CreateElement("Form")
                formPositionElement.SetAttribute("name", formPosition.Name)
                ' These integer and enum values become attribute strings here; ParseConfig turns
                ' them back with Convert.ToInt32 and Enum.Parse.
                formPositionElement.SetAttribute("left", formPosition.Left)
                formPositionElement.SetAttribute("top", formPosition.Top)
                formPositionElement.SetAttribute("width", formPosition.Width)
                formPositionElement.SetAttribute("height", formPosition.Height)
                formPositionElement.SetAttribute("windowState", formPosition.WindowState)
                For Each splitter As SplitterPosition In formPosition.Splitters
                    Dim splitterElement = appConfigDoc.CreateElement("Splitter")
                    splitterElement.SetAttribute("name", splitter.Name)
                    splitterElement.SetAttribute("width", splitter.Width)
                    splitterElement.SetAttribute("height", splitter.Height)
                    formPositionElement.AppendChild(splitterElement)
                Next
                formPositionsNode.AppendChild(formPositionElement)
                ' The whole document is loaded, edited and saved on every call, so entries for
                ' other forms already in the file are kept.
                appConfigDoc.Save(fileName)
                appConfigDoc = Nothing
            End If
        Catch ex As Exception
            ' If building the path itself failed, fileName is still empty in this message.
            RadMessageBox.Show(String.Format("Error inserting form position for {0} in XML configuration file '", formPosition.Name) + fileName + "'." + vbCrLf + vbCrLf + ex.Message, "Error", MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Applies only width and height, leaving location and window state alone. For a form with no
    ''' entry, its current geometry is recorded, added to the shared list and written to the file.
    ''' Applying that entry then leaves the size unchanged.
    ''' </summary>
    Friend Shared Sub SetFormSize(form As Form)
        Try
            Dim pos As FormPosition = positions.Where(Function(p) p.Name = form.Name).FirstOrDefault
            If pos Is Nothing Then
                pos = New FormPosition
                pos.Name = form.Name
                pos.Left = form.Left
                pos.Top = form.Top
                pos.Width = form.Width
                pos.Height = form.Height
                pos.WindowState = form.WindowState
                positions.Add(pos)
                SaveFormPosition(pos)
            End If
            Dim windowBounds = Screen.FromControl(form).Bounds
            form.Width = pos.Width
            form.Height = pos.Height
        Catch ex As Exception
            'NOTHING
        End Try
    End Sub
    ''' <summary>
    ''' Restores location, size, window state and splitter sizes. A form seen for the first time
    ''' gets a new entry built from its current geometry, which is saved. That entry has no
    ''' splitters, so the splitter loop does nothing on that call.
    ''' </summary>
    Friend Shared Sub SetFormPosition(form As Form)
        Try
            Dim pos As FormPosition = positions.Where(Function(p) p.Name = form.Name).FirstOrDefault
            If pos Is Nothing Then
                pos = New FormPosition
                pos.Name = form.Name
                pos.Left = form.Left
                pos.Top = form.Top
                pos.Width = form.Width
                pos.Height = form.Height
                pos.WindowState = form.WindowState
                positions.Add(pos)
                SaveFormPosition(pos)
            Else
                Dim windowBounds = Screen.FromControl(form).Bounds
                ' Manual keeps the saved location: Mono centres a form after its Load handlers (where
                ' this runs) when StartPosition says so.
                form.StartPosition = FormStartPosition.Manual
                form.Left = pos.Left
                form.Top = pos.Top
                form.Width = pos.Width
                form.Height = pos.Height
                form.WindowState = pos.WindowState

                ' Example: a form saved at Left = 3000 while the only screen's working area spans
                ' 0 to 1920 intersects nothing, so the fallback applies. A one-pixel overlap with
                ' any screen is enough to count as visible.
                If IsVisibleOnAScreen(New Rectangle(form.Location, form.Size)) = False Then
                    form.StartPosition = FormStartPosition.WindowsDefaultLocation 'Form display off screen, use windows default.
                End If
            End If
            ' Find searches the whole control tree for each stored name and uses the first hit;
            ' names that no longer exist, or that are not SplitPanels, are skipped. Switching
            ' SizeMode to Absolute makes the panel hold the stored pixel size.
            For Each splitter As SplitterPosition In pos.Splitters
                Dim controls = form.Controls.Find(splitter.Name, True)
                If controls.Count > 0 Then
                    Dim splitPanel = TryCast(controls(0), Telerik.WinControls.UI.SplitPanel)
                    If splitPanel IsNot Nothing Then
                        Dim size As New System.Drawing.Size(splitter.Width, splitter.Height)
                        splitPanel.SizeInfo.SizeMode = Telerik.WinControls.UI.Docking.SplitPanelSizeMode.Absolute
                        splitPanel.SizeInfo.AbsoluteSize = size
                    End If
                End If
            Next

        Catch ex As Exception
            ' Failures are logged and shown to the user, whereas SetFormSize ignores them.
            SYRITRALogging.Error(String.Format("Error setting form position for {0}", form.Name), ex)
            RadMessageBox.Show(String.Format("Error setting form position for {0}", form.Text) + vbCrLf + ex.Message, "Configuration Error", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Captures the form's live layout and writes it through the private overload. A minimized
    ''' form's own bounds do not describe its restored window, so RestoreBounds is stored with state
    ''' Normal. A form saved while minimized therefore comes back restored.
    ''' </summary>
    Friend Shared Sub SaveFormPosition(form As Form)
        Try
            Dim pos As FormPosition = positions.Where(Function(f) f.Name = form.Name).FirstOrDefault
            If pos Is Nothing Then
                pos = New FormPosition
                pos.Name = form.Name
            End If
            If form.WindowState = FormWindowState.Minimized Then
                pos.Left = form.RestoreBounds.Left
                pos.Top = form.RestoreBounds.Top
                pos.Width = form.RestoreBounds.Width
                pos.Height = form.RestoreBounds.Height
                pos.WindowState = FormWindowState.Normal
            Else
                pos.Left = form.Left
                pos.Top = form.Top
                pos.Width = form.Width
                pos.Height = form.Height
                pos.WindowState = form.WindowState
            End If
            ' Only top-level controls are passed here; AddSplitter descends into their children
            ' itself.
            For Each control As Control In form.Controls
                AddSplitter(pos, control)
            Next
            SaveFormPosition(pos)
        Catch ex As Exception
            SYRITRALogging.Error(String.Format("Error saving form position for {0}", form.Name), ex)
            RadMessageBox.Show(String.Format("Error saving form position for {0}", form.Text) + vbCrLf + ex.Message, "Configuration Error", MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Updates or adds one SplitterPosition per SplitPanel, keyed by name. In Absolute mode the
    ''' configured AbsoluteSize is kept; otherwise the panel's current pixel size is taken. Example:
    ''' a relatively sized panel now 400 by 300 is saved as 400 by 300 and later restored by
    ''' SetFormPosition as a fixed 400 by 300 panel.
    ''' </summary>
    Private Shared Sub AddSplitter(formPosition As FormPosition, control As Control)
        If TypeOf control Is Telerik.WinControls.UI.SplitPanel Then
            Dim splitPanel As Telerik.WinControls.UI.SplitPanel = TryCast(control, Telerik.WinControls.UI.SplitPanel)
            If splitPanel IsNot Nothing Then
                Dim splitter = formPosition.Splitters.Where(Function(s) s.Name = control.Name).FirstOrDefault
                If splitter Is Nothing Then
                    splitter = New SplitterPosition
                    splitter.Name = splitPanel.Name
                    formPosition.Splitters.Add(splitter)
                End If
                If splitPanel.SizeInfo.SizeMode = Telerik.WinControls.UI.Docking.SplitPanelSizeMode.Absolute Then
                    splitter.Width = splitPanel.SizeInfo.AbsoluteSize.Width
                    splitter.Height = splitPanel.SizeInfo.AbsoluteSize.Height
                Else
                    splitter.Width = splitPanel.Width
                    splitter.Height = splitPanel.Height
                End If
            End If
        End If
        ' Recursion reaches every descendant, including children of SplitPanels, so nested split
        ' containers are captured too.
        For Each innerControl As Control In control.Controls
            AddSplitter(formPosition, innerControl)
        Next
    End Sub
    ''' <summary>
    ''' Tests against working areas, so a window lying only over a taskbar area counts as off
    ''' screen.
    ''' </summary>
    Private Shared Function IsVisibleOnAScreen(rect As Rectangle) _
      As Boolean
        'Check if window is at least partially on any screen
        For Each scrn In Screen.AllScreens
            If scrn.WorkingArea.IntersectsWith(rect) Then Return True
        Next
        Return False
    End Function
End Class

''' <summary>
''' One Form element held in memory. Splitters is created in the constructor, so instances made
''' through it never have a Nothing list.
''' </summary>
Public Class FormPosition
    Public Property Name As String
    Public Property Left As Integer
    Public Property Top As Integer
    Public Property Width As Integer
    Public Property Height As Integer
    Public Property WindowState As System.Windows.Forms.FormWindowState
    Public Property Splitters As List(Of SplitterPosition)

    Friend Sub New()
        Splitters = New List(Of SplitterPosition)
    End Sub
End Class
''' <summary>
''' One Splitter element: a SplitPanel's name and its saved pixel size.
''' </summary>
Public Class SplitterPosition
    Public Property Name As String
    Public Property Width As Integer
    Public Property Height As Integer
End Class
End Namespace
