' A dialog that collects game key and play id pairs and returns them as Play objects through
' TargetPlays, closing with OK only when the input parses. The single tab checks two textboxes and
' marks a bad one red; its Leave handler clears the red once the text is a positive integer. The
' multiple tab loads lines from the clipboard or a text file into a set of distinct strings, shows
' them in a tab-separated preview, and parses them when Search is pressed. Single search appends
' to TargetPlays, while multiple search clears it first and clears it again if any line fails.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Public Class frmQuickSearch
    ''' <summary>
    ''' Normal textbox colour; the Leave handlers compare against it to tell whether a box was
    ''' flagged.
    ''' </summary>
    Private mTextboxBackColor As Color = Color.White
    Private mTargetPlays As New List(Of Play)
    ''' <summary>
    ''' Raw input lines, filled by the paste and file handlers and read by FillSampleWindow and
    ''' SearchMultiple; the set keeps only one copy of each repeated line.
    ''' </summary>
    Private mMultipleLookup As New HashSet(Of String)

    Public ReadOnly Property TargetPlays As List(Of Play)
        Get
            Return mTargetPlays
        End Get
    End Property

    Public Sub New(ByVal tabletMode As Boolean, ByVal leagues As IEnumerable, ByVal selectedLeague As String)
        ' This call is required by the designer.
        InitializeComponent()

        For Each league In leagues
            Me.cmbLeague.Items.Add(league)
        Next

        ' An empty or Nothing league selects the first combo entry, so the caller must pass at
        ' least one league.
        If selectedLeague = "" Or selectedLeague Is Nothing Then
            Me.cmbLeague.SelectedIndex = 0
        Else
            Me.cmbLeague.SelectedItem = Me.cmbLeague.FindItemExact(selectedLeague, False)
        End If
    End Sub

    ''' <summary>
    ''' Initiates the quick search based on the mode selected and passed by the caller
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' The TabIndex property of the selected page decides the mode; 0 means single search.
        If tabQuickSearch.SelectedTab.TabIndex = 0 Then
            SearchSingle()
        Else
            SearchMultiple()
        End If
    End Sub

    ''' <summary>
    ''' Initiages the single play search based on gamekey, playid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchSingle()
        Dim gamekey, playId As String
        Dim gameFlag, playFlag As Boolean
        Dim gameKeyNum, playIdNum As Int32

        gamekey = Me.txtGameKey.Text.Trim
        playId = Me.txtPlayId.Text.Trim

        ' TryParse leaves the number at 0 on failure, so the later "> 0" test rejects both
        ' non-numeric text like "abc" and values such as "-5".
        gameFlag = Int32.TryParse(gamekey, gameKeyNum)
        playFlag = Int32.TryParse(playId, playIdNum)

        If gameFlag And gameKeyNum > 0 Then
            ' A blank play id means a game-only search, stored with the PlayId default of 0 from
            ' SetPlayInfo.
            If String.IsNullOrEmpty(playId) Then
                mTargetPlays.Add(SetPlayInfo(Me.cmbLeague.Text, gameKeyNum))
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                If playFlag AndAlso playIdNum > 0 Then
                    mTargetPlays.Add(SetPlayInfo(Me.cmbLeague.Text, gameKeyNum, playIdNum))
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    ' DialogResult is not set here, so the dialog stays open with the bad box
                    ' highlighted and selected for retyping.
                    Me.txtPlayId.BackColor = Color.IndianRed
                    Me.txtPlayId.Focus()
                    Me.txtPlayId.SelectAll()
                End If
            End If
        Else
            Me.txtGameKey.BackColor = Color.IndianRed
            Me.txtGameKey.Focus()
            Me.txtGameKey.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Iniates the multiple play search based on the text format list of gamekey playid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchMultiple()
        mTargetPlays.Clear()
        Try
            For Each entry As String In mMultipleLookup
                If entry <> "" Then
                    ' Splitting on a capturing group keeps the matched tokens, so "123 45" gives
                    ' {"", "123", " ", "45", ""}; indices 1 and 3 are the game key and play id. A
                    ' line with one token has no index 3 and throws, which the Catch below
                    ' handles.
                    Dim data As String() = Regex.Split(entry.Trim, "([^\s]+)")
                    Dim gamekey As Integer = Convert.ToInt32(data(1).Trim)
                    Dim playId As Integer = Convert.ToInt32(data(3).Trim)
                    Dim play As New Play
                    ' The league comes from [Global].gLeague here, not from cmbLeague as in single
                    ' search.
                    play.League = [Global].gLeague
                    play.Gamekey = gamekey
                    play.PlayId = playId
                    mTargetPlays.Add(play)
                End If
            Next
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ' Drops any plays parsed before the failing line, so a failed search returns nothing
            ' and the dialog stays open.
            mTargetPlays.Clear()
            RadMessageBox.Show("The multiple search text format is invalid. " & vbCrLf & vbCrLf & _
                "Please use the required format:" & vbCrLf & vbCrLf & _
                "GameKey {SPACE} PlayID" & vbCrLf & _
                "GameKey {SPACE} PlayID" & vbCrLf & _
                "GameKey {SPACE} PlayID" & vbCrLf, "Multiple Search Failed!", MessageBoxButtons.OK,
                RadMessageIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new instance of a play file to be used as a return value for the SearchSingle call
    ''' </summary>
    ''' <param name="gamekey">the number to target</param>
    ''' <param name="playId">the number to target</param>
    ''' <returns>a Play object</returns>
    ''' <remarks></remarks>
    Private Function SetPlayInfo(league As String, gameKey As Integer, Optional playId As Int32 = 0) As Play
        Dim play As New Play
        play.League = league
        play.Gamekey = gameKey
        play.PlayId = playId
        Return play
    End Function

    ''' <summary>
    ''' Checks and resets the backcolor of the textbox after validation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtGameKey_Leave(sender As Object, e As EventArgs) Handles txtGameKey.Leave
        Dim textvalue As Int32
        ' Only boxes flagged by SearchSingle are rechecked; the red stays until the text is a
        ' positive integer.
        If Me.txtGameKey.BackColor <> mTextboxBackColor Then
            If Int32.TryParse(Me.txtGameKey.Text.Trim, textvalue) AndAlso textvalue > 0 Then
                Me.txtGameKey.BackColor = mTextboxBackColor
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks and resets the backcolor of the textbox after validation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPlayId_Leave(sender As Object, e As EventArgs) Handles txtPlayId.Leave
        Dim textvalue As Int32
        If Me.txtPlayId.BackColor <> mTextboxBackColor Then
            If Int32.TryParse(Me.txtPlayId.Text.Trim, textvalue) AndAlso textvalue > 0 Then
                Me.txtPlayId.BackColor = mTextboxBackColor
            End If
        End If
    End Sub

    Private Sub frmQuickSearch_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Owner is dereferenced, so the form must be shown with an owner.
        Me.Owner.Cursor = Cursors.Arrow
        Me.Show()
        Me.txtGameKey.Focus()
    End Sub

    Private Sub btnMultiplePaste_Click(sender As Object, e As EventArgs) Handles btnMultiplePaste.Click
        If Clipboard.ContainsText = True Then
            mMultipleLookup.Clear()
            ' Pasted text is split on CRLF and blank lines are kept; SearchMultiple skips
            ' exactly-empty entries.
            For Each entry As String In Split(Clipboard.GetText, vbCrLf)
                mMultipleLookup.Add(entry)
            Next
            FillSampleWindow()
        End If
    End Sub

    Private Sub FillSampleWindow()
        ' The preview shows a header row, and every space in an entry becomes a tab to line the
        ' columns up; it is display only, and searching still reads mMultipleLookup.
        Me.txtMultipleSearch.Text = "GK" & vbTab & "PID" & vbCrLf
        For Each entry In mMultipleLookup
            Me.txtMultipleSearch.Text += entry.Replace(" ", vbTab) & vbCrLf
        Next
    End Sub

    Private Sub btnMultipleFromFile_Click(sender As Object, e As EventArgs) Handles btnMultipleFromFile.Click
        Dim fileData As String = ""
        Dim openDlg As New OpenFileDialog
        openDlg.FileName = ""
        openDlg.Title = "Select a text file with Gamekey and PlayIds"
        openDlg.Multiselect = False
        openDlg.Filter = "Text (*.txt)|*.txt"
        If openDlg.ShowDialog() = DialogResult.OK Then
            ' The whole file is read at once and split on CRLF, with empty lines dropped before
            ' they reach the set.
            fileData = File.ReadAllText(openDlg.FileName)

            mMultipleLookup.Clear()
            For Each entry As String In Split(fileData, vbCrLf)
                If Not String.IsNullOrEmpty(entry) Then
                    mMultipleLookup.Add(entry)
                End If
            Next
            FillSampleWindow()
        End If
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ' Clears both the preview and the set so the next search has no leftover lines.
        Me.txtMultipleSearch.Text = ""
        mMultipleLookup.Clear()
    End Sub

    Private Sub txtMultipleSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMultipleSearch.KeyDown
        ' Ctrl+V goes through the paste button so the set and preview are rebuilt from the
        ' clipboard.
        If e.Control And e.KeyCode = Keys.V Then
            btnMultiplePaste.PerformClick()
        End If
    End Sub

    Private Sub tabQuickSearch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabQuickSearch.SelectedIndexChanged
        ' Moves focus to the input box of the tab just shown.
        If tabQuickSearch.SelectedTab.Equals(TabPage1) Then
            Me.txtGameKey.Focus()
        Else
            Me.txtMultipleSearch.Focus()
        End If
    End Sub

End Class
