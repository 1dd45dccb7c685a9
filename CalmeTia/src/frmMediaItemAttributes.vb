Imports Telerik.WinControls
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.ThemeResolutionService
Imports JalnoTra
Imports NLog

''' <summary>
''' Dialog for one Play or VideoClip. The caller must set mMediaItem before showing it, or Load
''' fails on mMediaItem.GetType. MarkIn and MarkOut edits are written straight into that object when
''' each edit ends, not when OK is pressed.
''' </summary>
Public Class frmMediaItemAttributes

    ' Declarations
    Friend mMediaItem As JalnoTra.MediaItem ' Media item to be displayed
    ''' <summary>
    ''' Only one of these two is set in Load, chosen by the item's type; the other stays Nothing.
    ''' </summary>
    Private oMPLPlay As JalnoTra.Play ' MPL Play object
    Private oMPLVideoClip As JalnoTra.VideoClip ' MPL VideoClip object
    ''' <summary>
    ''' True from a double-click on a mark box until its edit is committed.
    ''' </summary>
    Private bEditing As Boolean ' Indicates editing text box is open

#Region "Form Event Handlers"

    '-------------------------------------------------------------------------------------------'
    '   At form closing, check current values to see if they need cleanup (applies to video    '
    '   clips and plays only).                                                                  ' 
    '-------------------------------------------------------------------------------------------'
    Private Sub frmMediaItemAttributes_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Check that user didn't type nonsense values into the MarkIn or MarkOut boxes,
        ' and if they did, force them to fix it before closing
        If txtMarkIn.Text <> "0" And txtMarkOut.Text <> "-1" Then
            ' The comparison runs only when MarkIn is not "0" and MarkOut is not "-1". MarkIn 500
            ' with MarkOut -1, or MarkIn 0 with any MarkOut, closes without a prompt.
            If CLng(txtMarkIn.Text) >= CLng(txtMarkOut.Text) Then
                RadMessageBox.Show("MarkIn value must be less than MarkOut value.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                ' FormClosing fires for every close, including the title bar button and the Close
                ' call in btnOK_Click, so an inverted pair cannot leave the dialog by any route.
                e.Cancel = True
            End If
        End If

    End Sub

    '-------------------------------------------------------------------------------------------'
    '   Set page backcolor to match system colors                                               ' 
    '-------------------------------------------------------------------------------------------'
    Private Sub frmMediaItemAttributes_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' set the keypreview property to true so the form can capture keys before passing to
        ' the individual controls
        Me.KeyPreview = True

        ' If using the Old UI interface
        If gOldUI = True Then

            ' Set the backcolor to the system default for dialog displays 
            Me.BackColor = SystemColors.ControlLight

            ' Set all controls in the form to the Old UI interface except the tab control
            Call SetOldUIChildren(Me.Controls)

            ' Set tab control backcolor
            TabControl1.BackColor = SystemColors.Control
            tabGeneral.BackColor = SystemColors.Control

            ' Loop through all edit boxes on the General tab and force them to be flat
            For Each c As Control In tabGeneral.Controls
                ' This is an exact type match, so controls derived from TextBox keep their border.
                If c.GetType.Equals(GetType(TextBox)) Then
                    DirectCast(c, TextBox).BorderStyle = BorderStyle.None
                End If
            Next

        End If

        ' Check the type of the assigned media item
        Select Case mMediaItem.GetType.ToString
            ' This matches on the exact runtime type name, so a type derived from Play or
            ' VideoClip fills no fields. oMPLPlay and oMPLVideoClip then stay Nothing, and the
            ' LostFocus handlers skip their Select the same way.
            Case "JalnoTra.Play"

                ' Set local oMPLPlay object to assigned mediaitem value
                oMPLPlay = CType(mMediaItem, JalnoTra.Play)

                ' Assign general property values
                txtType.Text = "Play"
                txtLeague.Text = oMPLPlay.League.LeagueName
                txtGamekey.Text = CStr(oMPLPlay.GameKey)
                txtPlayid.Text = CStr(oMPLPlay.PlayID)
                txtRelativePath.Text = oMPLPlay.RelativePath
                ' The tooltip shows the whole path, which the fixed-width box may cut off.
                ToolTip1.SetToolTip(txtRelativePath, txtRelativePath.Text)

                ' Loop thru array of video base path objects to find one that is active
                Dim oVP As VideoPath
                For Each oVP In gArrVideoBasePath
                    ' Only Offline and Disabled base paths are skipped; every other state is
                    ' searched.
                    If (oVP.State <> VideoPathState.Offline) And (oVP.State <> VideoPathState.Disabled) Then

                        ' Does this play reference a video that is accessible through a UNC path?
                        If oMPLPlay.RelativePath <> "" Then
                            ' Only the directory part of the relative path is joined to the base,
                            ' and the file name is matched separately below.
                            Dim OneVidPath As String = IO.Path.Combine(oVP.Path, IO.Path.GetDirectoryName(oMPLPlay.RelativePath))

                            ' Check that this files video path is actually accessible
                            If IO.Directory.Exists(OneVidPath) Then

                                ' Find best media file match
                                Dim arrFilePaths() As String
                                ' GetExtension includes the dot, so length 3 means a two-letter
                                ' extension such as ".ts"; only then is it stripped. "game.ts"
                                ' searches "game.*", "game.mp4" searches "game.mp4.*", and a name
                                ' with no extension (length 0) searches "game.*".
                                If IO.Path.GetExtension(oMPLPlay.RelativePath).Length = 3 Then
                                    arrFilePaths = IO.Directory.GetFiles(OneVidPath, IO.Path.GetFileNameWithoutExtension(oMPLPlay.RelativePath) + ".*")
                                Else
                                    arrFilePaths = IO.Directory.GetFiles(OneVidPath, IO.Path.GetFileName(oMPLPlay.RelativePath) + ".*")
                                End If
                                ' An empty result means no file was picked here, and the loop
                                ' moves on to the next base path.
                                Dim sFullPath As String = returnMediaFilePath(arrFilePaths)

                                ' Update full path value
                                If sFullPath <> "" Then
                                    txtFullPath.Text = sFullPath
                                    ToolTip1.SetToolTip(txtFullPath, txtFullPath.Text)
                                    ' The first usable base path in gArrVideoBasePath order that
                                    ' yields a file wins. If none does, txtFullPath stays empty.
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next oVP

                ' Assign MarkIn and MarkOut values
                txtMarkIn.Text = CStr(oMPLPlay.MarkIn)
                txtMarkOut.Text = CStr(oMPLPlay.MarkOut)

            Case "JalnoTra.VideoClip"

                ' Set local oMPLVideoClip object to assigned mediaitem value
                oMPLVideoClip = CType(mMediaItem, JalnoTra.VideoClip)

                ' Assign general property values
                txtType.Text = "Video Clip"
                txtRelativePath.Text = oMPLVideoClip.RelativePath
                ToolTip1.SetToolTip(txtRelativePath, txtRelativePath.Text)

                ' Loop thru array of video base path objects to find one that is active
                Dim oVP As VideoPath
                For Each oVP In gArrVideoBasePath
                    If (oVP.State <> VideoPathState.Offline) And (oVP.State <> VideoPathState.Disabled) Then

                        ' Does this videoclip reference a video that is accessible through a UNC path?
                        If oMPLVideoClip.RelativePath <> "" Then
                            Dim OneVidPath As String = IO.Path.Combine(oVP.Path, IO.Path.GetDirectoryName(oMPLVideoClip.RelativePath))

                            ' Check that this files video path is actually accessible
                            If IO.Directory.Exists(OneVidPath) Then

                                ' Find best media file match
                                Dim arrFilePaths() As String
                                If IO.Path.GetExtension(oMPLVideoClip.RelativePath).Length = 3 Then
                                    arrFilePaths = IO.Directory.GetFiles(OneVidPath, IO.Path.GetFileNameWithoutExtension(oMPLVideoClip.RelativePath) + ".*")
                                Else
                                    arrFilePaths = IO.Directory.GetFiles(OneVidPath, IO.Path.GetFileName(oMPLVideoClip.RelativePath) + ".*")
                                End If
                                Dim sFullPath As String = returnMediaFilePath(arrFilePaths)

                                ' Update full path value
                                If sFullPath <> "" Then
                                    txtFullPath.Text = sFullPath
                                    ToolTip1.SetToolTip(txtFullPath, txtFullPath.Text)
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next oVP

                ' Assign MarkIn and MarkOut values
                txtMarkIn.Text = CStr(oMPLVideoClip.MarkIn)
                txtMarkOut.Text = CStr(oMPLVideoClip.MarkOut)

        End Select

    End Sub

    '-------------------------------------------------------------------------------------------'
    '   Can't be a click event because otherwise clicking on the textbox triggers a click       '
    '   event and balks.                                                                        '
    '-------------------------------------------------------------------------------------------'
    Private Sub frmMediaItemAttributes_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' test if an edit event is happening, enter key should not activate the ok button
        If bEditing = False Then

            ' Has enter been pressed?
            If e.KeyCode = Keys.Enter Then
                ' KeyPreview, set in Load, makes this handler see Enter before the focused control
                ' does. While an inline edit is open, bEditing stops Enter from closing the
                ' dialog, and the edit box's own KeyDown commits the value instead.
                btnOK.PerformClick()
            End If
        End If

    End Sub

    '-------------------------------------------------------------------------------------------'
    '	Handles double click event to allow the user to directly edit the markin value			'
    '   control object                                                                          ' 
    '-------------------------------------------------------------------------------------------'
    Private Sub txtMarkIn_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtMarkIn.DoubleClick

        ' Set boolean to indicate that editing is occuring
        bEditing = True

        ' Create new textbox control
        Dim oTextBox As New TextBox

        ' Set backcolor
        If gOldUI = True Then
            oTextBox.BackColor = SystemColors.Window
            oTextBox.ForeColor = Color.Black
            oTextBox.BorderStyle = BorderStyle.Fixed3D
        Else
            oTextBox.BackColor = Color.DimGray
            oTextBox.ForeColor = Color.White
            oTextBox.BorderStyle = BorderStyle.FixedSingle
        End If
        ' LostFocus finds the box again by this name through tabGeneral.Controls("MarkIn"), so the
        ' two strings must stay equal.
        oTextBox.Name = "MarkIn"

        ' Copy source value to new box
        oTextBox.Text = txtMarkIn.Text

        ' Add textbox to groupbox
        tabGeneral.Controls.Add(oTextBox)

        ' Set location and size of edit textbox control
        oTextBox.Bounds = txtMarkIn.Bounds
        oTextBox.Location = txtMarkIn.Location

        ' Have to offset textbox
        With oTextBox
            .Top = .Top - 3
            .Left = .Left - 3
        End With

        ' Select the new text box control and bring to front
        oTextBox.BringToFront()
        oTextBox.Focus()

        ' Create event handlers for the new textbox control (lost focus and keydown)
        AddHandler oTextBox.LostFocus, AddressOf MediaItemMarkIn_LostFocus
        AddHandler oTextBox.KeyDown, AddressOf MediaItemMarkIn_KeyDown

    End Sub
    Private Sub MediaItemMarkIn_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Enter commits the edit the same way leaving the box does.
            MediaItemMarkIn_LostFocus(sender, e)
        End If
    End Sub
    Private Sub MediaItemMarkIn_LostFocus(sender As System.Object, e As System.EventArgs)

        ' Copy object parameter value (textbox control) to local variable 
        Dim oTextBox As TextBox = CType(sender, TextBox)

        ' If the text does not convert, the message shows and the edit box stays in place with its
        ' handlers attached, so the user can correct it and commit again.
        Try

            ' Update associated file object value
            Select Case mMediaItem.GetType.ToString
                Case "JalnoTra.Play"
                    ' The comparison uses CDbl but the store uses CInt, which rounds halves to
                    ' even. "6.5" stores 6 and "7.5" stores 8, and txtMarkIn shows the stored
                    ' value.
                    If oMPLPlay.MarkIn <> CDbl(oTextBox.Text) Then
                        oMPLPlay.MarkIn = CInt(oTextBox.Text)
                    End If

                Case "JalnoTra.VideoClip"
                    If oMPLVideoClip.MarkIn <> CDbl(oTextBox.Text) Then
                        oMPLVideoClip.MarkIn = CInt(oTextBox.Text)
                    End If
            End Select

            ' Set corresponding textbox label text to new markin textbox text
            txtMarkIn.Text = CStr(CInt(oTextBox.Text))

            ' Set boolean to indicate that editing has ended
            bEditing = False

            ' Remove event handlers for the old textbox control
            RemoveHandler oTextBox.LostFocus, AddressOf MediaItemMarkIn_LostFocus
            ' The handlers come off before the control is removed. Taking a focused box out of the
            ' form raises LostFocus again, and with the handler still attached this routine would
            ' run a second time on a box it is disposing.
            RemoveHandler oTextBox.KeyDown, AddressOf MediaItemMarkIn_KeyDown

            ' Remove old textbox control from groupbox
            tabGeneral.Controls.Remove(tabGeneral.Controls("MarkIn"))
            ' The box was created in the double-click handler and belongs to this form, so it is
            ' disposed here once removed.
            oTextBox.Dispose()

        Catch exp As Exception
            RadMessageBox.Show("Error saving 'MarkIn' value for media item. " + vbCrLf + vbCrLf + exp.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Sub
    '-------------------------------------------------------------------------------------------'
    '	Handles double click event to allow the user to directly edit the markout value			'
    '   control object                                                                          ' 
    '-------------------------------------------------------------------------------------------'
    Private Sub txtMarkOut_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtMarkOut.DoubleClick

        ' Set boolean to indicate that editing is occuring
        bEditing = True

        ' Create new textbox control
        Dim oTextBox As New TextBox

        ' Set backcolor
        If gOldUI = True Then
            oTextBox.BackColor = SystemColors.Window
            oTextBox.ForeColor = Color.Black
            oTextBox.BorderStyle = BorderStyle.Fixed3D
        Else
            oTextBox.BackColor = Color.DimGray
            oTextBox.ForeColor = Color.White
            oTextBox.BorderStyle = BorderStyle.FixedSingle
        End If
        oTextBox.Name = "MarkOut"

        ' Copy source value to new box
        oTextBox.Text = txtMarkOut.Text

        ' Add textbox to groupbox
        tabGeneral.Controls.Add(oTextBox)

        ' Set location and size of edit textbox control
        oTextBox.Bounds = txtMarkOut.Bounds
        oTextBox.Location = txtMarkOut.Location

        ' Have to offset textbox
        With oTextBox
            .Top = .Top - 3
            .Left = .Left - 3
        End With

        ' Select the new text box control and bring to front
        oTextBox.BringToFront()
        oTextBox.Focus()

        ' Create event handlers for the new textbox control (lost focus and keydown)
        AddHandler oTextBox.LostFocus, AddressOf MediaItemMarkOut_LostFocus
        AddHandler oTextBox.KeyDown, AddressOf MediaItemMarkOut_KeyDown

    End Sub
    Private Sub MediaItemMarkOut_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Enter commits the edit the same way leaving the box does.
            MediaItemMarkOut_LostFocus(sender, e)
        End If
    End Sub
    Private Sub MediaItemMarkOut_LostFocus(sender As System.Object, e As System.EventArgs)

        ' Copy object parameter value (textbox control) to local variable 
        Dim oTextBox As TextBox = CType(sender, TextBox)

        Try

            ' Update associated file object value
            Select Case mMediaItem.GetType.ToString
                Case "JalnoTra.Play"
                    If oMPLPlay.MarkOut <> CDbl(oTextBox.Text) Then
                        oMPLPlay.MarkOut = CInt(oTextBox.Text)
                    End If

                Case "JalnoTra.VideoClip"
                    If oMPLVideoClip.MarkOut <> CDbl(oTextBox.Text) Then
                        oMPLVideoClip.MarkOut = CInt(oTextBox.Text)
                    End If
            End Select

            ' Set corresponding textbox label text to new markout textbox text
            txtMarkOut.Text = CStr(CInt(oTextBox.Text))

            ' Set boolean to indicate that editing has ended
            bEditing = False

            ' Remove event handlers for the old textbox control
            RemoveHandler oTextBox.LostFocus, AddressOf MediaItemMarkOut_LostFocus
            RemoveHandler oTextBox.KeyDown, AddressOf MediaItemMarkOut_KeyDown

            ' Remove old textbox control from groupbox
            tabGeneral.Controls.Remove(tabGeneral.Controls("MarkOut"))
            oTextBox.Dispose()

        Catch exp As Exception
            RadMessageBox.Show("Error saving 'MarkOut' value for media item. " + vbCrLf + vbCrLf + exp.Message, gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
        End Try

    End Sub

#End Region

#Region "Button Event Handlers"

    '-------------------------------------------------------------------------------------------'
    '	Routine that validates the markin and markout values before closing this form.      	'
    '   The form is set to return the "OK" result to the parent form (if needed).               ' 		
    '-------------------------------------------------------------------------------------------'
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        ' Check markin and markout values to insure that they are provided and correct
        ' relative to one another
        If txtMarkIn.Text <> "0" And txtMarkOut.Text <> "-1" Then

            ' Ensure that the markin value is less than the markout value
            If CLng(txtMarkIn.Text) >= CLng(txtMarkOut.Text) Then
                RadMessageBox.Show("MarkIn value must be less than MarkOut value.", gAppName, MessageBoxButtons.OK, RadMessageIcon.Error)
                ' The dialog stays open and DialogResult is left unchanged.
                Exit Sub
            End If

        End If
        ' Set before Close so a modal caller receives OK. Close still runs FormClosing, which
        ' repeats the mark check.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

#End Region

End Class
