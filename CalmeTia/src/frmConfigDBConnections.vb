' Edits named SQL Server connection strings in a dialog and stores them, encrypted, as Connection
' elements in a shared App.config file and in the gSqlConnsAppConfig table. Picking an entry in
' cboConnections parses its stored string back into the text boxes, and while that happens
' mLoadingConnection is set so the change handlers don't flag an edit. Any later edit sets
' mConnectionDirty, and switching entries or closing then offers to save first by calling
' btnSave's click. Saving or deleting also disposes a cached global connection whose name matches
' the edited entry.
Imports System.IO
Imports System.Xml
Imports Telerik.WinControls

Public Class frmConfigDBConnections

    'Member variables
    Friend mConnStr, mConnStrEncrypted As String
    ''' <summary>
    ''' True once a field changes outside a load; save and delete reset it, and callers check it
    ''' after btnSave.PerformClick to learn whether the save got through.
    ''' </summary>
    Friend mConnectionDirty As Boolean
    Friend mLoadingConnection As Boolean 'We will ignore any value changed event during load
    ''' <summary>
    ''' The entry that was showing before the current selection change, so a pending edit is saved
    ''' under its own name rather than the newly picked one.
    ''' </summary>
    Friend mPrevConnSelection As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmSetDBConnection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' When the index changes, selecting the first entry runs
        ' cboConnections_SelectedIndexChanged, which fills the fields; nothing is dirty yet, so no
        ' save prompt appears.
        cboConnections.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The key names here are what the parser in cboConnections_SelectedIndexChanged looks for:
    ''' Data Source with integrated security, Server with a user and password.
    ''' </summary>
    Friend Function BuildConnStr(ByVal DBServer As String, ByVal DBname As String, ByVal UName As String, ByVal UPwd As String, ByVal WinAuth As Boolean) As String
        'Set the connection string
        Dim ConnStr As String
        ' Example: server SQL01, database League and WinAuth True give "Persist Security
        ' Info=False;Integrated Security=True;Initial Catalog=League;Data Source=SQL01;Connect
        ' Timeout=10;Packet Size=4096".
        If WinAuth = True Then
            ConnStr = "Persist Security Info=False;Integrated Security=True;Initial Catalog=" & DBname & ";Data Source=" & DBServer & ";Connect Timeout=10;Packet Size=4096"
        Else
            ConnStr = "Persist Security Info=False;User ID=" & UName & ";Password=" & UPwd & ";Initial Catalog=" & DBname & ";Server=" & DBServer & ";Connect Timeout=10;Packet Size=4096"
        End If

        Return ConnStr

    End Function

    Private Sub chkWinAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWinAuth.CheckedChanged
        ' Ticking the box during a load only sets up the controls and must not count as an edit.
        If Not mLoadingConnection Then
            mConnectionDirty = True
        End If

        ' With integrated security the user name and password are not used, so those inputs are
        ' greyed out.
        If chkWinAuth.Checked Then
            txtUName.Enabled = False
            lblUserName.Enabled = False
            txtPwd.Enabled = False
            lblPassword.Enabled = False
        Else
            txtUName.Enabled = True
            lblUserName.Enabled = True
            txtPwd.Enabled = True
            lblPassword.Enabled = True
        End If
    End Sub

    Private Sub btnTestConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConn.Click
        'Use the SQLConnection class to see if we can open/close the connection
        mConnStr = BuildConnStr(txtDBServer.Text, txtDBName.Text, txtUName.Text, txtPwd.Text, chkWinAuth.Checked)
        ' Testing also overwrites the form's connection string fields, even though nothing is
        ' saved.
        mConnStrEncrypted = gSYRITRAEncryption.Encrypt(mConnStr)

        Try
            Me.Cursor = Cursors.WaitCursor
            ' The plain string is used here; the encrypted copy is only what gets stored.
            Dim MyDBConn As New SqlClient.SqlConnection(mConnStr)
            MyDBConn.Open()
            MyDBConn.Close()
            ' Any exception from opening, including a bad server or a login failure, lands in the
            ' Catch and its message is shown.
            RadMessageBox.Show("The database connection was tested successfully", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)
        Catch ex As System.Exception
            RadMessageBox.Show("Error connecting to database." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        Finally
            ' Finally puts the cursor back on both the success and the failure path.
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        'See if we need to prompt before closing    
        If mConnectionDirty Then
            Dim dr As DialogResult = RadMessageBox.Show("Do you want to save the changes to connection " & cboConnections.Text & "?", "Save Changes?", MessageBoxButtons.YesNoCancel, RadMessageIcon.Question)
            If dr = Windows.Forms.DialogResult.Yes Then
                btnSave.PerformClick()
                ' mConnectionDirty still being True means validation stopped the save or it threw,
                ' so the dialog stays open.
                If mConnectionDirty Then Exit Sub
            ElseIf dr = Windows.Forms.DialogResult.Cancel Then
                'If the user clicked cancel, we will not save or close the dialog
                Exit Sub
            End If
        End If

        ' Every route that closes the dialog passes through here, so anything reading these fields
        ' afterwards gets empty strings.
        mConnStr = ""
        mConnStrEncrypted = ""

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Validate fields, then save
        Try
            ' Only server and database are required; user name and password may be blank.
            If txtDBServer.Text = "" Then
                RadMessageBox.Show("Database Server cannot be blank.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Sub
            End If

            If txtDBName.Text = "" Then
                RadMessageBox.Show("Database Name cannot be blank.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                Exit Sub
            End If

            mConnStr = BuildConnStr(txtDBServer.Text, txtDBName.Text, txtUName.Text, txtPwd.Text, chkWinAuth.Checked)
            mConnStrEncrypted = gSYRITRAEncryption.Encrypt(mConnStr)
            'Add the connection to our connections hash
            AddConnStr(cboConnections.Text, mConnStrEncrypted)
            ' The placeholder insert runs before the file check and again after a new file is
            ' created.
            InsertConnPlaceholder()

            'Write out our singleton to the config file.  First check for the file
            If Not File.Exists(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "App.config") Then
                'We need to create the file so we can insert the new connection string
                Dim objXmlTextWriter As New XmlTextWriter(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "App.config", System.Text.Encoding.UTF8)
                objXmlTextWriter.WriteStartDocument()
                objXmlTextWriter.WriteStartElement("configuration")
                objXmlTextWriter.WriteString(vbCrLf)
                objXmlTextWriter.WriteStartElement("appsettings")
                objXmlTextWriter.WriteEndElement()
                objXmlTextWriter.WriteEndElement()
                objXmlTextWriter.WriteEndDocument()
                objXmlTextWriter.Close()

                'Insert the config file node with our connection info
                InsertConnPlaceholder()

            End If

            Dim xmlDoc As New XmlDocument
            ' The file sits one folder above UserAppDataPath, with the trailing version folder
            ' dropped, so every version reads the same file: ...\Company\Product\<version> becomes
            ' ...\Company\Product\App.config.
            xmlDoc.Load(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "App.config")
            Dim xConns As XmlNodeList = xmlDoc.SelectNodes("/configuration/appsettings/Connections/Connection")

            'Check for a node
            Dim bFound As Boolean = False
            Dim xN As XmlNode
            For Each xN In xConns
                ' The ID is matched against the combo text, and only the first matching node is
                ' updated.
                If xN.Attributes("ID").Value = cboConnections.Text Then
                    xN.Attributes("connStr").Value = mConnStrEncrypted
                    bFound = True
                    Exit For
                End If
            Next

            If Not bFound Then  ' Add the node
                ' If no Connections element exists, xParent is Nothing, the next use of it throws,
                ' and the Catch below reports the error.
                Dim xParent As XmlNode = xmlDoc.SelectSingleNode("/configuration/appsettings/Connections")
                Dim NewConn As XmlElement = xmlDoc.CreateElement("Connection")
                NewConn.Attributes.Append(xmlDoc.CreateAttribute("ID"))
                NewConn.Attributes("ID").Value = cboConnections.Text
                NewConn.Attributes.Append(xmlDoc.CreateAttribute("connStr"))
                NewConn.Attributes("connStr").Value = mConnStrEncrypted
                ' InsertAfter with the last child appends the new node at the end; with no
                ' children yet, LastChild is Nothing and the node goes in as the first child.
                xParent.InsertAfter(NewConn, xParent.LastChild)
                xParent = Nothing
                NewConn = Nothing
            End If

            xmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "App.config")
            'Clean up our xml objects
            xmlDoc = Nothing
            xConns = Nothing
            xN = Nothing

            'See if we have a connection already open
            If cboConnections.Text = gSqlConnLeague Then
                'Close the existing connection
                If gOSqlConn IsNot Nothing Then
                    gOSqlConn.Dispose()
                    gOSqlConn = Nothing
                End If
            End If

            If cboConnections.Text = gSqlConnLeagueWorkerThread Then
                'Close the existing connection
                If gOsqlConnWorkerThread IsNot Nothing Then
                    gOsqlConnWorkerThread.Dispose()
                    gOsqlConnWorkerThread = Nothing
                End If
            End If

            'Make sure all Playlists are loaded/refreshed
            If cboConnections.Text = "GamevideoUser" Then
                'Set the dirty flag to reload the playlists
                gPlaylistsDirty = True
                frmPlaylistAttributes.ResetAnnotations()
            ElseIf cboConnections.Text = "OfficialDB" Then
                gOfficialDBDirty = True
            End If

            'Reset the dirty flag
            mConnectionDirty = False

            RadMessageBox.Show("Connection saved successfully.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)

        Catch ex As Exception
            ' Every failure, including a missing or malformed App.config, ends here, and
            ' mConnectionDirty stays True.
            RadMessageBox.Show("Error saving database connection '" & cboConnections.Text & "'." & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    Private Sub cboConnections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConnections.SelectedIndexChanged
        ' The prompt names mPrevConnSelection because the combo already shows the new choice.
        If mConnectionDirty Then
            Dim dr As DialogResult = RadMessageBox.Show("Do you want to save the changes to connection " & mPrevConnSelection & "?", "Save Changes?", MessageBoxButtons.YesNoCancel, RadMessageIcon.Question)
            If dr = Windows.Forms.DialogResult.Yes Then
                'Stash the new selection
                Dim sConn = cboConnections.Text
                'Temp set the cbo SelectedIndex to our prev selection so we save the correct data
                RemoveHandler cboConnections.SelectedIndexChanged, AddressOf cboConnections_SelectedIndexChanged
                cboConnections.Text = mPrevConnSelection
                btnSave.PerformClick()
                ' The save failed, so the handler is rehooked and the combo stays on the old entry
                ' with the user's edits intact.
                If mConnectionDirty Then
                    AddHandler cboConnections.SelectedIndexChanged, AddressOf cboConnections_SelectedIndexChanged
                    Exit Sub
                End If
                ' The new choice is restored with the handler still off, so its fields load in the
                ' code further down this same call.
                cboConnections.Text = sConn
                AddHandler cboConnections.SelectedIndexChanged, AddressOf cboConnections_SelectedIndexChanged
                mConnectionDirty = False
            ElseIf dr = Windows.Forms.DialogResult.Cancel Then
                'Revert back to the previous selection
                RemoveHandler cboConnections.SelectedIndexChanged, AddressOf cboConnections_SelectedIndexChanged
                ' On Cancel the combo goes back to the old entry and its fields are left as they
                ' were.
                cboConnections.Text = mPrevConnSelection
                AddHandler cboConnections.SelectedIndexChanged, AddressOf cboConnections_SelectedIndexChanged
                Exit Sub
            Else
                ' No discards the edits; the fields are overwritten by the load below.
                mConnectionDirty = False
            End If
        End If

        'Get the connection string from the hash
        mLoadingConnection = True
        ' The load below sets mLoadingConnection first, so the TextChanged and CheckedChanged
        ' handlers fired by ClearFields and the parsing don't mark the entry dirty.
        mPrevConnSelection = cboConnections.Text
        'First clear out the fields
        ClearFields()

        Dim strConn As String = gSqlConnsAppConfig.Item(cboConnections.Text)

        ' When there is a stored string, it is split on semicolons and each key=value part is
        ' matched by its key.
        If strConn IsNot Nothing Or strConn <> "" Then
            'Parse it apart and repopulate the controls
            Dim myConnStrs() As String = strConn.Split(";"c)
            ' InStr returns 0 when the text is absent, so this branch handles user name and
            ' password strings.
            If InStr(strConn, "Integrated Security=True") = 0 Then
                For Each str As String In myConnStrs
                    ' Example: "Server=SQL01" gives SQL01 for the server box; the other keys are
                    ' found anywhere in the part and their prefixes stripped the same way.
                    If str.StartsWith("Server=") Then
                        txtDBServer.Text = Replace(str, "Server=", "")
                    ElseIf InStr(str, "Initial Catalog") <> 0 Then
                        txtDBName.Text = Replace(str, "Initial Catalog=", "")
                    ElseIf InStr(str, "User ID") <> 0 Then
                        txtUName.Text = Replace(str, "User ID=", "")
                    ElseIf InStr(str, "Password") <> 0 Then
                        txtPwd.Text = Replace(str, "Password=", "")
                    End If
                Next
            Else
                'Integrated auth
                chkWinAuth.Checked = True 'Which will disable the userid and password fields.
                For Each str As String In myConnStrs
                    ' Integrated strings carry the server as Data Source, as BuildConnStr writes
                    ' them.
                    If InStr(str, "Data Source") <> 0 Then
                        txtDBServer.Text = Replace(str, "Data Source=", "")
                    ElseIf InStr(str, "Initial Catalog") <> 0 Then
                        txtDBName.Text = Replace(str, "Initial Catalog=", "")
                    End If
                Next
            End If
        End If

        ' Edits made after this point count as changes again.
        mLoadingConnection = False

    End Sub

    Private Sub ClearFields()
        txtDBServer.Text = ""
        txtDBName.Text = ""
        txtUName.Text = ""
        txtPwd.Text = ""
        ' Unticking raises CheckedChanged, which turns the user name and password inputs back on.
        chkWinAuth.Checked = False

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' Anything other than OK leaves the entry and the file untouched.
            If MessageBox.Show(Me, "Delete the selected connection?  This cannot be undone.", "Delete Connection", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) <> Windows.Forms.DialogResult.OK Then Exit Sub
            'Remove from our connections singleton and config file
            gSqlConnsAppConfig.Remove(cboConnections.Text)
            'Update the config file
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "App.config")
            Dim xConns As XmlNodeList = xmlDoc.SelectNodes("/configuration/appsettings/Connections/Connection")

            'Check for a node
            Dim xN As XmlNode
            For Each xN In xConns
                ' Only the first Connection whose ID matches is removed; if none matches, the file
                ' is saved unchanged.
                If xN.Attributes("ID").Value = cboConnections.Text Then
                    xN.ParentNode.RemoveChild(xN)
                    Exit For
                End If
            Next

            'Save the config file
            xmlDoc.Save(Application.UserAppDataPath.Substring(0, Application.UserAppDataPath.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar & "App.config")
            'Clean up our xml objects
            xmlDoc = Nothing
            xConns = Nothing
            xN = Nothing

            ' Clearing the boxes fires their TextChanged handlers and sets the dirty flag, which
            ' is why it is reset further down.
            ClearFields()

            'See if we have this connection already open
            If cboConnections.Text = gSqlConnLeague Then
                'Close the existing connection
                If gOSqlConn IsNot Nothing Then
                    gOSqlConn.Dispose()
                    gOSqlConn = Nothing
                End If
            End If

            ' Any cached connection for the deleted entry is disposed, the same way a save does
            ' it.
            If cboConnections.Text = gSqlConnLeagueWorkerThread Then
                'Close the existing connection
                If gOsqlConnWorkerThread IsNot Nothing Then
                    gOsqlConnWorkerThread.Dispose()
                    gOsqlConnWorkerThread = Nothing
                End If
            End If

            mConnectionDirty = False

            RadMessageBox.Show("Connection deleted successfully.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Info)

        Catch ex As Exception
            ' The entry is removed from gSqlConnsAppConfig before the file is loaded, so a failure
            ' loading or saving the file still leaves it gone from the table.
            RadMessageBox.Show("Error deleting database connection '" & cboConnections.Text & "'." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four text handlers sets the dirty flag only when the change did not come from
    ''' loading an entry.
    ''' </summary>
    Private Sub txtDBServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBServer.TextChanged
        If Not mLoadingConnection Then
            mConnectionDirty = True
        End If
    End Sub

    Private Sub txtDBName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBName.TextChanged
        If Not mLoadingConnection Then
            mConnectionDirty = True
        End If
    End Sub

    Private Sub txtUName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUName.TextChanged
        If Not mLoadingConnection Then
            mConnectionDirty = True
        End If
    End Sub

    Private Sub txtPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPwd.TextChanged
        If Not mLoadingConnection Then
            mConnectionDirty = True
        End If
    End Sub

    Private Sub rbtnClose_Click(sender As Object, e As EventArgs) Handles rbtnClose.Click
        ' This button goes through btnClose so it gets the same save prompt and the same clearing
        ' of the fields.
        btnClose.PerformClick()
    End Sub
End Class
