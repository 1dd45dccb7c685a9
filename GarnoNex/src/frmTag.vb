' Dialog for entering a short injury tag code and confirming it with mouse, keyboard or game
' controller. As the user types, txtTagName_TextChanged parses the text left to right through
' ExtractClub, ExtractJerseyNumber and ExtractPlayer. It fills an InjuryTagData, shows its text in
' lblAutoPop and loads drop-down suggestions for the next part. OK is accepted only after
' InputValidated sees a non-blank entry and a non-blank summary, so parsing must have produced
' something. The caller must set mCurrentGame and mNoGameWarning before the form loads; controller
' events from gLorleNia are subscribed on load, removed on close, and swap the button images.
Option Explicit On
Option Strict On
Imports System.Windows.Forms
Imports CaptureDevices
Imports DVRCommon.GlobalExceptionHandler
Imports SYRITRAControls
Imports VideoTagCore

Public Class frmTag

#Region "Local Variables"
    ''' <summary>
    ''' When True, the load handler shows lblWarning and starts timerWarning so the warning blinks;
    ''' it is read only at load, so it must be set before the form is shown.
    ''' </summary>
    Friend mNoGameWarning As Boolean = False
    ''' <summary>
    ''' Game whose home and visitor club codes and keys drive parsing; while Nothing, typing only
    ''' clears the summary label.
    ''' </summary>
    Friend mCurrentGame As Game = Nothing
#End Region

#Region "Validate Input Information"

    ''' <summary>
    ''' Checks the raw text and then the parse result; both failure paths return focus to the text
    ''' box so the user can correct the entry.
    ''' </summary>
    Private Function InputValidated() As Boolean
        If txtTagName.Text.Trim = "" Then
            MessageBox("Tag Name cannot be blank.", MsgBoxStyle.Exclamation, "SYRITRA Vision DVR", True)
            txtTagName.Focus()
            Return False
        End If

        ' lblAutoPop is blank when no club was recognised, so this rejects text whose start
        ' matches neither team.
        If lblAutoPop.Text.Trim = "" Then
            MessageBox("Please enter a valid tag of the form:" & Environment.NewLine & Environment.NewLine & " {ClubCode}{PlayerNumber}{BodyPart}", MsgBoxStyle.Exclamation, "SYRITRA Vision DVR", True)
            txtTagName.Focus()
            Return False
        End If
        Return True
    End Function

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Hides the warning, closes any open suggestion list, stops blinking and detaches the handlers
    ''' added in frmTag_Load, so the long-lived gLorleNia object stops calling into this closed
    ''' form.
    ''' </summary>
    Private Sub frmTag_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        lblWarning.Visible = False
        txtTagName.CloseDropDown()
        timerWarning.Stop()
        RemoveHandler gLorleNia.Detected, AddressOf Detected
        RemoveHandler gLorleNia.Removed, AddressOf Removed
    End Sub

    Private Sub frmTag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowCursor()
        ' Subscribed here and removed in frmTag_FormClosed; the pair must stay balanced, or each
        ' reopening of the form would add another handler.
        AddHandler gLorleNia.Detected, AddressOf Detected
        AddHandler gLorleNia.Removed, AddressOf Removed

        ' Without an argument SetButtons queries the controller itself.
        SetButtons()
        txtTagName.Focus()
        txtTagName.Select()

        If Not mNoGameWarning Then
            lblWarning.Visible = False
            timerWarning.Stop()
        Else
            lblWarning.Visible = True
            timerWarning.Start()
        End If
        ' Runs the parser once so the summary and suggestions reflect any text already in the box.
        txtTagName_TextChanged(Me, Nothing)


        ' Queues three Tab presses, which move focus forward from the text box once the form
        ' processes them.
        SendKeys.Send("{TAB}")
        SendKeys.Send("{TAB}")
        SendKeys.Send("{TAB}")
    End Sub

    Private Sub llOK_Click(sender As Object, e As EventArgs) Handles llOK.Click
        OKClick()
    End Sub

    Friend Sub llOK_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llOK.LinkClicked
        OKClick()
    End Sub

    ''' <summary>
    ''' Shared by the OK link, Enter in the text box or on the form, and the controller's A button;
    ''' it closes with DialogResult.OK only if validation passes, otherwise the form stays open.
    ''' </summary>
    Public Sub OKClick()
        If InputValidated() Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub llCancel_Click(sender As Object, e As EventArgs) Handles llCancel.Click
        Me.Close()
    End Sub

    Friend Sub llCancel_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passing False does not force the plain look; it re-queries whether controller 1 is
    ''' connected. With a controller, OK and Cancel show the A and B button images beside
    ''' left-aligned text; without one, the images are cleared and the text is centred.
    ''' </summary>
    Private Sub SetButtons(Optional ByVal Connected As Boolean = False)
        If Not Connected Then
            Connected = gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.XBox360_Controller_1)
        End If

        If Connected Then
            llOK.Image = My.Resources.ButtonA
            llOK.TextAlign = ContentAlignment.MiddleLeft

            llCancel.Image = My.Resources.ButtonB
            llCancel.TextAlign = ContentAlignment.MiddleLeft

        Else
            llOK.Image = Nothing
            llOK.TextAlign = ContentAlignment.MiddleCenter

            llCancel.Image = Nothing
            llCancel.TextAlign = ContentAlignment.MiddleCenter
        End If
    End Sub

    Private Sub Detected(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub

    ''' <summary>
    ''' Because SetButtons(False) queries the controller again, the images stay if controller 1 is
    ''' still connected.
    ''' </summary>
    Private Sub Removed(ByVal sender As Object, ByVal e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        SetButtons(False)
    End Sub

    ''' <summary>
    ''' Uses the Tag of the control the tooltip belongs to as its title, so each control given a
    ''' tooltip needs a Tag set.
    ''' </summary>
    Private Sub ToolTip1_Popup(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup
        ToolTip1.ToolTipTitle = e.AssociatedControl.Tag.ToString
    End Sub

    ''' <summary>
    ''' Each tick flips the label's visibility, making the warning blink.
    ''' </summary>
    Private Sub timerWarning_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerWarning.Tick
        lblWarning.Visible = Not lblWarning.Visible
    End Sub
#End Region

#Region "Jersey Number State Machine"

    ''' <summary>
    ''' Each suggestion displays prefix, number, a dash and the name, and inserts prefix plus
    ''' number; for example, prefix "H" and jersey "12" insert "H12". Sorting is by display text, so
    ''' numbers sort as strings.
    ''' </summary>
    Private Function GetJerseyNumberOptions(ByVal players As IEnumerable(Of Player), ByVal prefix As String) As DisplayValuePair()
        Dim options As New List(Of DisplayValuePair)
        For Each rosterPlayer As Player In players
            options.Add(New DisplayValuePair(prefix & rosterPlayer.JerseyNumber & " - " & rosterPlayer.Name, prefix & rosterPlayer.JerseyNumber))
        Next
        Return options.OrderBy(Function(x) x.Display).ToArray
    End Function

    ''' <summary>
    ''' Only body parts whose Active is "1" are offered, and a Nothing list yields an empty array.
    ''' The prefix is the whole typed text, so choosing an option appends the part's letter.
    ''' </summary>
    Private Function GetBodyPartOptions(ByVal bodyParts As List(Of BodyPart), ByVal prefix As String) As DisplayValuePair()
        Dim options As New List(Of DisplayValuePair)
        If bodyParts IsNot Nothing Then
            For Each partItem As BodyPart In bodyParts
                If partItem.Active = "1" Then
                    options.Add(New DisplayValuePair(prefix & partItem.LetterAbbreviation & " - " & partItem.Name, prefix & partItem.LetterAbbreviation))
                End If
            Next
        End If

        Return options.OrderBy(Function(x) x.Display).ToArray
    End Function

    Private Sub txtTagName_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTagName.KeyDown
        If e.KeyCode = Keys.Enter Then
            OKClick()
        End If
    End Sub

    ''' <summary>
    ''' Suggests jerseys that extend the characters typed after the club. With one character, for
    ''' example "1", it matches numbers starting with 1 and also "01"; with two, numbers starting
    ''' with both; with three or more, no jersey suggestions result.
    ''' </summary>
    Private Function GetAdditionalNumbers(players As IEnumerable(Of Player), remainingText As String, prefix As String) As IEnumerable(Of DisplayValuePair)
        Dim options As New List(Of DisplayValuePair)
        Select Case CInt(IIf(remainingText.Length < 3, remainingText.Length, 3))
            Case 1
                options.AddRange((From rosterPlayer In players Where rosterPlayer.JerseyNumber.StartsWith(remainingText.Chars(0)) OrElse rosterPlayer.JerseyNumber = "0" & remainingText.Chars(0) Select New DisplayValuePair(prefix & rosterPlayer.JerseyNumber & " - " & rosterPlayer.Name, prefix & rosterPlayer.JerseyNumber)))
            Case 2
                options.AddRange((From rosterPlayer In players Where rosterPlayer.JerseyNumber.StartsWith(remainingText.Substring(0, 2)) Select New DisplayValuePair(prefix & rosterPlayer.JerseyNumber & " - " & rosterPlayer.Name, prefix & rosterPlayer.JerseyNumber)))
        End Select
        Return options.OrderBy(Function(x) x.Display)
    End Function

    ''' <summary>
    ''' Looks up the player in the whole game roster by club key and case-insensitive jersey; when
    ''' found, copies the name and ID into tagData, otherwise tagData is left unchanged and Nothing
    ''' is returned.
    ''' </summary>
    Private Function ExtractPlayer(teamKey As String, jerseyNumber As String, tagData As InjuryTagData) As Player
        Dim foundPlayer = gPlayUpdater.GameRoster.FirstOrDefault(Function(x) x.JerseyNumber.Equals(jerseyNumber, StringComparison.CurrentCultureIgnoreCase) AndAlso x.ClubKey = teamKey)
        If foundPlayer IsNot Nothing Then
            tagData.PlayerName = foundPlayer.Name
            tagData.GSISPlayerID = foundPlayer.GSISPlayer_ID
        End If
        Return foundPlayer
    End Function

    ''' <summary>
    ''' Reads the jersey starting at index and advances index past what it consumed. A single digit
    ''' is zero-padded, so "H7K" yields "07" with index 2. A trailing letter is considered only when
    ''' more than one club player's number starts with the digits. If any of those numbers is
    ''' shorter than three characters, the letter is kept only when a number equals the digits plus
    ''' that letter; otherwise it is always appended.
    ''' </summary>
    Private Function ExtractJerseyNumber(tagNameText As String, teamKey As String, tagData As InjuryTagData, ByRef index As Integer) As String
        Dim jerseyNumber = String.Empty
        If (tagNameText.Length - index > 0) Then
            ' The first character is taken whether or not it is a digit.
            jerseyNumber = tagNameText.Substring(index, 1)
            index += 1
            If (tagNameText.Length - index > 0) AndAlso Char.IsDigit(tagNameText(index)) Then
                jerseyNumber &= tagNameText(index)
                index += 1
            Else
                jerseyNumber = "0" & jerseyNumber
            End If

            Dim playersWithJerseyNumber = gPlayUpdater.GameRoster.Where(Function(p) p.ClubKey = teamKey AndAlso p.JerseyNumber.StartsWith(jerseyNumber))
            ' With a single matching player the following letter is left for the body part, so
            ' "H12K" reads jersey 12 and body part K.
            If playersWithJerseyNumber.Count > 1 AndAlso tagNameText.Length - index > 0 Then
                Dim letter = Char.ToUpper(tagNameText(index))
                If Char.IsLetter(letter) Then
                    If playersWithJerseyNumber.Any(Function(p) p.JerseyNumber.Length < 3) Then
                        If playersWithJerseyNumber.Any(Function(z) z.JerseyNumber.ToUpper.Equals(jerseyNumber & letter)) Then
                            jerseyNumber &= letter
                            index += 1
                        End If
                    Else
                        jerseyNumber &= letter
                        index += 1
                    End If
                End If
            End If
        End If
        Return jerseyNumber
    End Function

    ''' <summary>
    ''' Identifies the team from the start of the text, then sets teamKey, tagData.ClubCode and
    ''' index to the first position after the code. Two-character codes are tried before
    ''' three-character ones, and home before visitor. The typed text is upper-cased but the stored
    ''' codes are not, so a code matches only if it is stored in upper case. If no code matches, a
    ''' lone H or V picks home or visitor; otherwise index stays 0 and statusText gets an error.
    ''' </summary>
    Private Sub ExtractClub(ByRef statusText As String, tagNameText As String, ByRef teamKey As String, tagData As InjuryTagData, ByRef index As Integer, firstChar As String)
        ' Length - 1 >= 1 means at least two characters, so Substring(0, 2) stays in range; the
        ' three-character checks likewise need at least three.
        If tagNameText.Length - 1 >= 1 AndAlso tagNameText.Substring(0, 2).ToUpper() = mCurrentGame.HomeClubCode Then
            teamKey = mCurrentGame.HomeClubKey
            tagData.ClubCode = mCurrentGame.HomeClubCode
            index = 2
        ElseIf tagNameText.Length - 1 >= 1 AndAlso tagNameText.Substring(0, 2).ToUpper() = mCurrentGame.VisitorClubCode Then
            teamKey = mCurrentGame.VisitorClubKey
            tagData.ClubCode = mCurrentGame.VisitorClubCode
            index = 2

        ElseIf tagNameText.Length - 2 >= 1 AndAlso tagNameText.Substring(0, 3).ToUpper() = mCurrentGame.HomeClubCode Then
            teamKey = mCurrentGame.HomeClubKey
            tagData.ClubCode = mCurrentGame.HomeClubCode
            index = 3
        ElseIf tagNameText.Length - 2 >= 1 AndAlso tagNameText.Substring(0, 3).ToUpper() = mCurrentGame.VisitorClubCode Then
            teamKey = mCurrentGame.VisitorClubKey
            tagData.ClubCode = mCurrentGame.VisitorClubCode
            index = 3

        ElseIf firstChar = "H" Then
            teamKey = mCurrentGame.HomeClubKey
            tagData.ClubCode = mCurrentGame.HomeClubCode
            index = 1
        ElseIf firstChar = "V" Then
            teamKey = mCurrentGame.VisitorClubKey
            tagData.ClubCode = mCurrentGame.VisitorClubCode
            index = 1
        Else
            statusText = "Invalid Team Code"
        End If
    End Sub

    ''' <summary>
    ''' Re-parses the whole text on every change. Each stage either stops early, showing the summary
    ''' so far with suggestions for the next part, or passes index on to the next stage.
    ''' </summary>
    Private Sub txtTagName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTagName.TextChanged
        Dim statusText As String = ""

        If txtTagName.Text <> "" Then
            ' Label2 shows only while the box is empty.
            Label2.Visible = False
        Else
            Label2.Visible = True
        End If

        If mCurrentGame IsNot Nothing Then

            If txtTagName.Text.Length < 1 Then
                lblAutoPop.Text = ""
                txtTagName.Suggestions.Clear()
                Return
            End If

            Dim textInput = txtTagName.Text

            Dim teamKey = ""
            Dim tagData = New InjuryTagData

            Dim index = 0
            ' The first character, upper-cased, is passed for the H/V fallback.
            ExtractClub(statusText, textInput, teamKey, tagData, index, textInput.ToUpper()(0))


            ' Index 0 means no club was recognised, so suggestions and summary are cleared and
            ' parsing stops.
            If index = 0 Then
                txtTagName.Suggestions.Clear()
                lblAutoPop.Text = ""
                Return
            ElseIf Not String.IsNullOrEmpty(teamKey) AndAlso textInput.Length - index < 1 Then
                lblAutoPop.Text = tagData.ToString()
                txtTagName.Suggestions.Clear()
                txtTagName.Suggestions.AddRange(GetJerseyNumberOptions(gPlayUpdater.GameRoster.Where(Function(p) p.ClubKey = teamKey), textInput.Substring(0, index).ToUpper))
                Return
            End If

            ' previousIndex marks where the jersey characters begin, used to split the text for
            ' the jersey suggestions below.
            Dim previousIndex = index
            tagData.JerseyNumber = ExtractJerseyNumber(textInput, teamKey, tagData, index)
            ExtractPlayer(teamKey, tagData.JerseyNumber, tagData)

            Dim bodyParts = GSISClass.BodyParts

            ' The text ends after the jersey, so a partial summary is shown and longer jerseys and
            ' body parts are offered; for example, "H1" offers jerseys starting with 1 or equal to
            ' "01", plus "H1" followed by each active body part letter.
            If textInput.Length - index < 1 Then
                lblAutoPop.Text = tagData.ToString()
                lblAutoPop.Tag = tagData
                txtTagName.Suggestions.Clear()

                txtTagName.Suggestions.AddRange(GetAdditionalNumbers(gPlayUpdater.GameRoster.Where(Function(p) p.ClubKey = teamKey), textInput.Substring(previousIndex), textInput.Substring(0, previousIndex)))
                txtTagName.Suggestions.AddRange(GetBodyPartOptions(bodyParts, textInput))
                Return
            Else
                txtTagName.Suggestions.Clear()
            End If

            ' The check above guarantees index is inside the text here; only this one character is
            ' read as the body part, and anything after it is ignored.
            Dim character As String = textInput.ToUpper.Chars(index)

            ' With a loaded list, the character is matched against active letter abbreviations;
            ' without one, a built-in table of six letters is used. In both paths an unmatched
            ' letter falls back to Other/Unknown with ID 7.
            If bodyParts IsNot Nothing AndAlso bodyParts.Count > 0 Then
                Dim foundBodyPart = bodyParts.FirstOrDefault(Function(p) p.Active = "1" AndAlso p.LetterAbbreviation = character)
                If foundBodyPart IsNot Nothing Then
                    tagData.BodyPart = foundBodyPart.Name
                    tagData.BodyPartID = Convert.ToInt32(foundBodyPart.ID)
                Else
                    tagData.BodyPart = "Other/Unknown"
                    tagData.BodyPartID = 7
                End If
            Else
                Select Case character
                    Case "K"
                        tagData.BodyPart = "Knee"
                        tagData.BodyPartID = 1
                    Case "H"
                        tagData.BodyPart = "Head/Neck"
                        tagData.BodyPartID = 2
                    Case "U"
                        tagData.BodyPart = "Upper Extremity"
                        tagData.BodyPartID = 3
                    Case "C"
                        tagData.BodyPart = "Chest"
                        tagData.BodyPartID = 4
                    Case "A"
                        tagData.BodyPart = "Abdomen"
                        tagData.BodyPartID = 5
                    Case "L"
                        tagData.BodyPart = "Lower Extremity"
                        tagData.BodyPartID = 6
                    Case Else
                        tagData.BodyPart = "Other/Unknown"
                        tagData.BodyPartID = 7
                End Select
            End If

            ' Tag is set here and on the jersey-only path, but the club-only path sets the text
            ' and leaves Tag unchanged.
            lblAutoPop.Text = tagData.ToString()
            lblAutoPop.Tag = tagData
        Else
            ' Without a game nothing is parsed, and the summary label is cleared.
            lblAutoPop.Text = statusText
        End If
    End Sub

    ''' <summary>
    ''' Moving or clicking the form closes the suggestion drop-down.
    ''' </summary>
    Private Sub frmTag_LocationChanged(sender As System.Object, e As System.EventArgs) Handles Me.LocationChanged
        txtTagName.CloseDropDown()
    End Sub

    Private Sub frmTag_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter on the form routes through llOK_Click to OKClick.
            llOK_Click(sender, e)
        End If
    End Sub

    Private Sub frmTag_Click(sender As Object, e As System.EventArgs) Handles Me.Click
        txtTagName.CloseDropDown()
    End Sub

    ''' <summary>
    ''' Forwards a key to the text box's PressKey, letting code outside the form drive the tag box.
    ''' </summary>
    Public Sub ChangeSelection(key As Keys)
        txtTagName.PressKey(key)
    End Sub

    ''' <summary>
    ''' Controller buttons go to the suggestion list while it is open; otherwise B closes the form,
    ''' A confirms via OKClick, and other buttons are ignored.
    ''' </summary>
    Friend Sub PressButton(button As LorleNia.XBox360Button)
        If txtTagName.DroppedDown Then
            txtTagName.PressButton(button)
        Else
            If button = LorleNia.XBox360Button.XBox360_B_Button Then
                Close()
            ElseIf button = LorleNia.XBox360Button.XBox360_A_Button Then
                OKClick()
            End If
        End If
    End Sub
#End Region


End Class
