' Imports DVD video into one or more .mpg files and prepares each output for indexing. The import
' button validates the inputs, finds the title-set .vob files on the chosen drive and either joins
' them into one file through FileCombiner or copies each to its own numbered file through
' CopyVOBFiles. Both copy paths poll the shared mFileCombiner.mCancel flag after every 1024-byte
' chunk and call Application.DoEvents, so the Cancel button and form closing can set that flag
' mid-copy. Outputs are then loaded and cleared in the CalroMex control, and a cancelled or failed
' import deletes what it wrote.
Imports System.IO
Imports SYRITRAMessageBox

Public Class frmImportDVD
    ''' <summary>
    ''' Full path of the output; in combined mode it is the single .mpg, in separate mode the
    ''' "_1.mpg" file.
    ''' </summary>
    Friend mDestFile As String
    Friend WithEvents CalroMex As AxCalroMex.AxCalroMexAx
    Private mFileCombiner As New FileCombiner
    ''' <summary>
    ''' True from the moment the controls are locked until indexing ends or the import is cancelled
    ''' or reset; it decides whether Cancel and closing ask for confirmation.
    ''' </summary>
    Private mImporting As Boolean

    ''' <summary>
    ''' Joins several files into one target, raising progress as a percentage of the total input
    ''' size.
    ''' </summary>
    Public Class FileCombiner
        Public Event UpdateProgress As System.ComponentModel.ProgressChangedEventHandler
        ''' <summary>
        ''' Set by the form to stop a copy in progress; the copy loop checks it before and after
        ''' each chunk.
        ''' </summary>
        Public mCancel As Boolean

        ''' <summary>
        ''' A first pass sums the lengths of the files to be joined, so progress can be a share of
        ''' the whole. For two 1024-byte inputs the total is 2048, and after the first chunk the
        ''' event reports 1024 / 2048 * 100 = 50. If every file is skipped, no chunk is written and
        ''' no division takes place.
        ''' </summary>
        Public Sub CombineFiles(ByVal sourceFileList() As String, ByVal targetFile As String)
            Dim vobFileLength As Long
            Dim sourceFile As String
            For Each sourceFile In sourceFileList
                'Don't combine files ending in '0.vob'
                If UCase$(Microsoft.VisualBasic.Right$(sourceFile, 5)) = "0.VOB" Then Continue For
                Dim vobFile As New FileStream(sourceFile, FileMode.Open, FileAccess.Read)
                vobFileLength += vobFile.Length
                vobFile.Dispose()
            Next
            Dim currentFile As Integer = 1
            Using fs As New FileStream(targetFile, FileMode.Create)
                Using w As New BinaryWriter(fs)
                    For Each sourceFile In sourceFileList
                        ' Exit Sub inside the Using blocks still closes the target, leaving a
                        ' partial file for the caller to delete.
                        If mCancel Then Exit Sub
                        'Don't combine files ending in '0.vob'
                        If UCase(Microsoft.VisualBasic.Right$(sourceFile, 5)) = "0.VOB" Then Continue For

                        Using vobFile As New FileStream(sourceFile, FileMode.Open, FileAccess.Read)
                            Using r As New BinaryReader(vobFile)
                                While r.BaseStream.Position < r.BaseStream.Length
                                    If mCancel Then Exit Sub
                                    w.Write(r.ReadBytes(1024))
                                    ' The target's length grows by each chunk written, so it
                                    ' measures progress across all inputs.
                                    RaiseEvent UpdateProgress(Me, New System.ComponentModel.ProgressChangedEventArgs(w.BaseStream.Length / vobFileLength * 100, Nothing))
                                    ' Lets the form handle clicks, such as Cancel, while the copy
                                    ' runs on the UI thread.
                                    Application.DoEvents()
                                    If mCancel Then Exit Sub
                                End While
                            End Using
                        End Using
                        currentFile += 1
                    Next
                End Using
            End Using
        End Sub
    End Class

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim noteform As System.Windows.Forms.Form = Nothing
        Dim separateOutputs As Integer = -1
        Try
            ' Index 0 is the "Select drive..." placeholder added in the Load handler.
            If cboDrives.SelectedIndex = 0 Then
                Messagebox.Show("You must select the DVD drive to import.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Hand, "", Messagebox.MsgBoxStyle.Normal, Nothing)
                Exit Sub
            End If

            If Not Directory.Exists(txtPath.Text) Then
                Messagebox.Show("The destination folder entered is not valid. Please enter a valid folder for the DVD.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Hand, "", Messagebox.MsgBoxStyle.Normal, Nothing)
                Exit Sub
            End If

            If txtDestFilename.Text = "" Then
                Messagebox.Show("You must enter a destination filename for the DVD import.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Hand, "", Messagebox.MsgBoxStyle.Normal, Nothing)
                Exit Sub
            End If

            Dim invalidChars() As Char = System.IO.Path.GetInvalidFileNameChars
            For Each c As Char In invalidChars
                If txtDestFilename.Text.Contains(c) Then
                    Messagebox.Show("Destination filename can't contain the character '" & c & "'", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.Normal, Nothing)
                    Exit Sub
                End If
            Next

            ' Checked before any file is written so an existing file is never overwritten by
            ' FileMode.Create.
            mDestFile = System.IO.Path.Combine(txtPath.Text, txtDestFilename.Text & ".mpg")

            If IO.File.Exists(mDestFile) Then
                Messagebox.Show("File '" & mDestFile & "' already exists. Please select a different destination filename and try again.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.Normal, Nothing)
                Exit Sub
            End If

            Application.DoEvents()
            'Change enabled status of controls so the user can't select another DVD drive or destination path while importing
            mImporting = True
            cboDrives.Enabled = False
            txtPath.Enabled = False
            txtDestFilename.Enabled = False
            btnFolderBrowse.Enabled = False
            btnImport.Enabled = False

            ' The placeholder check above guarantees the selected item is a TextValuePair here.
            Dim dvdDrive As String = CType(cboDrives.SelectedItem, TextValuePair).mValue
            'Get the list of video files from the DVD
            Dim fileList() As String = Directory.GetFiles(dvdDrive, "vts_*_*.vob", SearchOption.AllDirectories)
            'Sort the file list so they are in order
            Array.Sort(fileList)
            If Not chkCombineVOB.Checked Then
                ' The range runs to fileList.Length, which also counts the skipped "0.VOB" files,
                ' so it covers every number CopyVOBFiles can produce.
                For n As Integer = 1 To fileList.Length
                    Dim numberedFile As String = System.IO.Path.Combine(txtPath.Text, txtDestFilename.Text) & "_" & n & ".mpg"
                    If IO.File.Exists(numberedFile) Then
                        ' The controls are already locked at this point, so they must be unlocked
                        ' before leaving.
                        resetForm()
                        Messagebox.Show("File '" & numberedFile & "' already exists. Please select a different destination filename and try again.", gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", Messagebox.MsgBoxStyle.Normal, Nothing)
                        Exit Sub
                    End If
                Next
            End If
            lblImportStep.Text = "Importing VOB Files..."
            Application.DoEvents()
            If chkCombineVOB.Checked Then
                ' From here on separateOutputs tells DeleteImportOutputs what to remove: -1 means
                ' nothing was written yet, 0 means only mDestFile, and a positive count means the
                ' numbered files 1 to that count.
                separateOutputs = 0
                mFileCombiner.CombineFiles(fileList, mDestFile)
            Else
                ' In separate mode mDestFile names the first numbered output, and the numbered
                ' outputs are removed on cancel.
                mDestFile = System.IO.Path.Combine(txtPath.Text, txtDestFilename.Text) & "_1.mpg"
                separateOutputs = fileList.Length
                CopyVOBFiles(fileList, System.IO.Path.Combine(txtPath.Text, txtDestFilename.Text))
            End If

            ' The copy returns normally when cancelled, so the flag is the only sign that the
            ' outputs are incomplete.
            If mFileCombiner.mCancel Then
                Try
                    DeleteImportOutputs(separateOutputs)
                Catch ex As Exception
                    Exit Sub
                End Try
                Exit Sub
            End If
            ' Output is complete, so a later failure while indexing leaves the files in place.
            separateOutputs = -1
            lblImportStep.Text = "Done"

            btnCancel.Enabled = False
            Application.DoEvents()

            ' A borderless tool window with no control box tells the user to wait while the media
            ' control processes each file.
            noteform = New System.Windows.Forms.Form
            Dim note As New System.Windows.Forms.Label

            noteform.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            noteform.ControlBox = False
            noteform.Width = 340
            noteform.Height = 80
            noteform.Text = "Generating Index..."

            note.Width = 310
            note.Height = 80
            note.Text = "This may take several minutes depending on the file size."
            noteform.Controls.Add(note)

            note.Left = 20
            note.Top = 15

            noteform.StartPosition = FormStartPosition.CenterScreen
            noteform.ShowInTaskbar = False

            noteform.Show(Me)
            Application.DoEvents()

            'Load the file into the CalroMex control to prepare the media to be indexed.  
            If chkCombineVOB.Checked Then
                ' Loading the file in CalroMex prepares it for indexing; ClearMedia then releases
                ' the file so it is not left locked.
                CalroMex.LoadMedia(mDestFile)
                'Unload the media from the CalroMex to clean/close/unlock the media file
                CalroMex.ClearMedia()
            Else
                For currentVobNum As Int16 = 1 To CShort(fileList.Length)
                    ' Numbered files exist only for the copied inputs, so numbers past the last
                    ' copied file are skipped by this check.
                    If IO.File.Exists(System.IO.Path.Combine(txtPath.Text, txtDestFilename.Text) & "_" & currentVobNum & ".mpg") Then
                        CalroMex.LoadMedia(System.IO.Path.Combine(txtPath.Text, txtDestFilename.Text) & "_" & currentVobNum & ".mpg")
                        CalroMex.ClearMedia()
                    End If
                Next
            End If


            mImporting = False
            noteform.Close()
            note.Dispose()
            noteform.Dispose()

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Only outputs this import began writing are removed; failures during validation leave
            ' existing files alone.
            If separateOutputs >= 0 Then DeleteImportOutputs(separateOutputs)
            If noteform IsNot Nothing Then noteform.Dispose()
            resetForm()
            Messagebox.Show("Error importing DVD." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlocks the inputs and clears mCancel so the next import is not stopped at its first check.
    ''' </summary>
    Private Sub resetForm()
        ProgressBar1.Value = 0
        mImporting = False
        cboDrives.Enabled = True
        txtPath.Enabled = True
        txtDestFilename.Enabled = True
        btnFolderBrowse.Enabled = True
        btnImport.Enabled = True
        mFileCombiner.mCancel = False
    End Sub

    ''' <summary>
    ''' Each delete has its own empty Catch so one missing or locked file does not stop the rest. In
    ''' separate mode mDestFile is the "_1.mpg" file, which the loop tries again.
    ''' </summary>
    Private Sub DeleteImportOutputs(ByVal separateOutputs As Integer)
        Try
            File.Delete(mDestFile)
        Catch ex As Exception
        End Try
        For n As Integer = 1 To separateOutputs
            Try
                File.Delete(System.IO.Path.Combine(txtPath.Text, txtDestFilename.Text) & "_" & n & ".mpg")
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The progress handler is attached here, so FileCombiner progress reaches the bar only after
    ''' the form has loaded.
    ''' </summary>
    Private Sub frmImportDVD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If gOldUI Then
                Me.BackColor = SystemColors.Control
                SetOldUIChildren(Me.Controls)
            End If

            AddHandler mFileCombiner.UpdateProgress, AddressOf OnCombinerProgressChanged
            'Get a list of the DVD drives on the system
            Dim drives() As System.IO.DriveInfo = System.IO.DriveInfo.GetDrives

            ' This placeholder keeps index 0, which the import button treats as "no drive chosen".
            cboDrives.Items.Add("Select drive...")
            For Each d As IO.DriveInfo In drives
                If d.DriveType = IO.DriveType.CDRom Then
                    'show the drive letter and the volume name in the combo box
                    Try
                        ' DriveInfo.VolumeLabel throws when the drive has no readable disc, and
                        ' the Catch then lists the drive by its name alone.
                        Dim dvdDrive As New TextValuePair(d.Name, d.VolumeLabel & " (" & d.Name.Replace("\", "") & ")")
                        cboDrives.Items.Add(dvdDrive)
                    Catch ex As Exception
                        'If volume name isn't present, only display the drive letter
                        Dim dvdDrive As New TextValuePair(d.Name, d.Name)
                        cboDrives.Items.Add(dvdDrive)
                    End Try

                End If
            Next
            'Set the combo box to the "Select Drive..." item
            cboDrives.SelectedIndex = 0
        Catch ex As Exception
            Messagebox.Show("Error loading import DVD dialog." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Manually copies multiple files into separate new files. 
    ''' Process the DVD .VOB files.  The generated .VOB files are only 1 GIG in length and should be combined first before importing as a large clip.
    ''' </summary>
    ''' <param name="sourceFileList">A fully qualified array of source files to copy.</param>
    ''' <param name="targetFile">The name of the destination file without the "_1.mpg" file extension.</param>
    Private Sub CopyVOBFiles(ByVal sourceFileList() As String, ByVal targetFile As String)
        ' As in FileCombiner, the total size of the copied files is summed first to turn bytes
        ' written into a percentage.
        Dim vobFileLength As Long
        Dim sourceFile As String
        For Each sourceFile In sourceFileList
            'Don't copy files ending in '0.vob'
            If UCase$(Microsoft.VisualBasic.Right$(sourceFile, 5)) = "0.VOB" Then Continue For
            Dim vobFile As New FileStream(sourceFile, FileMode.Open, FileAccess.Read)
            vobFileLength += vobFile.Length
            vobFile.Dispose()
        Next
        Dim currentFile As Integer = 1
        ' Counted in whole 1024-byte chunks, so a short final chunk is counted as full. For 3000
        ' bytes in total, three chunks give 3072 / 3000 * 100, about 102, which can exceed the
        ' bar's range.
        Dim totalDataWritten As Int64 = 0
        For Each sourceFile In sourceFileList
            If mFileCombiner.mCancel Then Exit Sub
            'Don't copy files ending in '0.vob'
            If UCase(Microsoft.VisualBasic.Right$(sourceFile, 5)) = "0.VOB" Then Continue For

            Using vobFile As New FileStream(sourceFile, FileMode.Open, FileAccess.Read)
                Using r As New BinaryReader(vobFile)
                    ' Output numbers advance only for copied files, so the outputs are numbered 1,
                    ' 2, 3 and so on with no gaps even when "0.VOB" files are skipped.
                    Using fs As New FileStream(targetFile & "_" & currentFile & ".mpg", FileMode.Create)
                        Using w As New BinaryWriter(fs)
                            While r.BaseStream.Position < r.BaseStream.Length
                                ' Exit Sub here closes the open streams through the Using blocks,
                                ' leaving a partial output for the caller to delete.
                                If mFileCombiner.mCancel Then Exit Sub
                                w.Write(r.ReadBytes(1024))
                                totalDataWritten += 1024
                                ' Called directly rather than raised, because this copy runs on
                                ' the form itself.
                                OnCombinerProgressChanged(Me, New System.ComponentModel.ProgressChangedEventArgs(totalDataWritten / vobFileLength * 100, Nothing))
                                Application.DoEvents()
                                If mFileCombiner.mCancel Then Exit Sub
                            End While
                            w.Flush()
                            w.Close()
                        End Using
                    End Using
                End Using
            End Using
            currentFile += 1
        Next
    End Sub

    ''' <summary>
    ''' Assigning a value outside the bar's Minimum to Maximum range throws, and the empty Catch
    ''' drops that single update.
    ''' </summary>
    Private Sub OnCombinerProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Try
            ProgressBar1.Value = e.ProgressPercentage
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set before Close so the running copy loop stops at its next check. Clearing
    ''' mImporting first keeps FormClosing from asking the user a second time.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            If mImporting Then
                If Messagebox.Show("You are currently importing a DVD, are you sure you want to cancel the import?", "Cancel Import?", Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Normal, Nothing) = Messagebox.DialogResult.No Then
                    Exit Sub
                End If
            End If
            mFileCombiner.mCancel = True
            mImporting = False
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Covers closes that bypass the Cancel button, such as the window's close box; answering No
    ''' keeps the form open and the import running.
    ''' </summary>
    Private Sub frmImportDVD_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If mImporting Then
                If Messagebox.Show("You are currently importing a DVD, are you sure you want to cancel the import?", "Cancel Import?", Messagebox.MessageBoxButtons.YesNo, MessageBoxIcon.Question, "", Messagebox.MsgBoxStyle.Normal, Nothing) = Messagebox.DialogResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
                mFileCombiner.mCancel = True
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    Private Sub btnFolderBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderBrowse.Click
        Try
            With FolderBrowserDialog1
                ' Clearing SelectedPath opens the dialog at its default location, not at the last
                ' folder chosen.
                .SelectedPath = ""
                .Description = "Select destination folder"
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    txtPath.Text = .SelectedPath
                End If
            End With
        Catch ex As Exception
            Messagebox.Show("Error opening Windows Folder Browser Dialog." & ControlChars.Lf & ControlChars.Lf & ex.Message, gAppName, Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Hand, ex)
            Exit Sub
        End Try
    End Sub
End Class
