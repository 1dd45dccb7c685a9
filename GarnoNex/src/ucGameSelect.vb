' Shows one ucGame tile per game in gGSIS.Games inside a flow panel, tracks which tile is
' selected, and raises GameSelected when the user clicks anywhere on a tile. UpdateScores rebuilds
' all tiles on each refresh and loads club images from ImagesPath the first time it runs. It
' carries the selection over to the new tile by matching GameKey. Click handlers are attached to
' every nested control, so ClickHandler climbs from whatever was clicked up to its tile, recolours
' all tiles by phase, and then highlights the chosen one.
Imports System.IO



Public Class ucGameSelect
    Friend Event GameSelected(ucGame As ucGame)
    ''' <summary>
    ''' Must point at the image folder before the first UpdateScores, because images are loaded only
    ''' while the image list is empty.
    ''' </summary>
    Friend ImagesPath As String = ""
    Dim mSelecteducGame As ucGame = Nothing
    ''' <summary>
    ''' Highlights the tile and shows its label text on one line, with CRLF replaced by a space, in
    ''' the group box caption.
    ''' </summary>
    Private Sub UpdateSelection()
        If mSelecteducGame IsNot Nothing Then
            mSelecteducGame.BackColor = gColorSelected
            gbGame.Text = String.Format("Selected Game: {0}", mSelecteducGame.lblGame.Text.Replace(vbCrLf, " "))
        Else
            gbGame.Text = "Selected Game:"
        End If
    End Sub

    Friend Sub UpdateScores()
        Dim ucGame As ucGame = Nothing
        Try
            ' First call, set the image list value
            flp.Enabled = True
            ' If the folder is missing, the list stays empty and the load is tried again on every
            ' refresh.
            If imgListClubs.Images.Count = 0 Then LoadImages()
            gbGame.Text = "Selected Game:"
            ' The old tiles are copied out before Clear, which removes them without disposing
            ' them, and they are disposed only after the new tiles are laid out.
            Dim oldControls(flp.Controls.Count - 1) As Control
            flp.Controls.CopyTo(oldControls, 0)
            flp.Controls.Clear()
            flp.SuspendLayout()
            For Each currentGame As Game In gGSIS.Games
                ucGame = New ucGame
                ucGame.ImgListClubs = imgListClubs
                ucGame.Game = currentGame
                flp.Controls.Add(ucGame)
                AddHandlers(ucGame)
                ' The selection points at an old tile that is about to be disposed, so it is moved
                ' to the new tile with the same GameKey.
                If mSelecteducGame IsNot Nothing AndAlso ucGame.Game.GameKey = mSelecteducGame.Game.GameKey Then
                    mSelecteducGame = ucGame
                    UpdateSelection()
                End If
            Next
            flp.ResumeLayout()
            For Each oldCtrl As Control In oldControls
                oldCtrl.Dispose()
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Recurses into every child so that clicks on a tile's labels or images also reach
    ''' ClickHandler.
    ''' </summary>
    Private Sub AddHandlers(ctrl As Control)
        AddHandler ctrl.Click, AddressOf ClickHandler
        For Each ctl As Control In ctrl.Controls
            AddHandlers(ctl)
        Next
    End Sub

    Private Sub ClickHandler(sender As Object, e As EventArgs)
        Dim found As Boolean = False
        Dim ctrl As Control = Nothing
        Dim ucGame As ucGame = Nothing
        DeselectGames()
        ctrl = sender

        ' Climbs the parent chain from the clicked control, relying on each tile's Name being
        ' "ucGame".
        While Not found
            If ctrl.Name = "ucGame" Then
                found = True
            Else
                ctrl = ctrl.Parent
            End If

        End While

        ucGame = ctrl

        ucGame.BackColor = gColorSelected
        gbGame.Text = String.Format("Selected Game: {0}", ucGame.lblGame.Text.Replace(vbCrLf, " "))
        mSelecteducGame = ucGame
        UpdateSelection()
        RaiseEvent GameSelected(ucGame)
    End Sub

    ''' <summary>
    ''' Numeric phases and "h" in either case get the active colour, so "3" is active and "F" is
    ''' inactive; only controls named "ucGame" are touched.
    ''' </summary>
    Private Sub DeselectGames()
        Dim ucGame As ucGame = Nothing
        For Each ctrl As Control In flp.Controls
            If ctrl.Name = "ucGame" Then
                ucGame = ctrl
                If IsNumeric(ucGame.Game.Phase) Then
                    ucGame.BackColor = gColorActive
                Else
                    If ucGame.Game.Phase.ToLower = "h" Then
                        ucGame.BackColor = gColorActive
                    Else
                        ucGame.BackColor = gColorInactive
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub LoadImages()
        Dim imgClub As Image = Nothing

        If Directory.Exists(ImagesPath) Then
            Dim di = New DirectoryInfo(ImagesPath)
            For Each fi As FileInfo In di.GetFiles()
                Select Case fi.Extension.ToLower
                    Case ".gif", ".jpg", ".png"
                        imgClub = Image.FromFile(fi.FullName)
                        ' The key is the file name up to its first dot, so "ABC.logo.png" is
                        ' stored under "ABC".
                        imgListClubs.Images.Add(fi.Name.Substring(0, fi.Name.IndexOf(".")), imgClub)
                End Select
            Next
        Else
            MessageBox(String.Format("Images path not found at '{0}'", ImagesPath), MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Assigning this property only replaces the reference; tile colours and the caption are not
    ''' updated.
    ''' </summary>
    Public Property SelecteducGame As ucGame
        Get
            Return mSelecteducGame
        End Get
        Set(value As ucGame)
            mSelecteducGame = value
        End Set
    End Property


End Class
