' Draws one row of a Telerik simple list view for a bound Play item. CreateChildElements builds
' two sibling layouts once. The first is a dock panel with a logo beside a vertical stack of a
' title line and a wrapping description. The second is a vertical stack holding a video clip's
' name and description. SynchronizeProperties runs for each bound item, makes one layout visible
' and hides the other according to the item's media type, then fills in its text and colour.
' ThemeEffectiveType lets the row use the base list item's theme.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Layouts

Namespace TelerikHelpers
Public Class PlayVisualItem
    Inherits SimpleListViewVisualItem

    Private logoStack As DockLayoutPanel
    Friend logo As LightVisualElement
    Friend playStack As StackLayoutElement
    Friend playDataStack As StackLayoutElement
    Friend playData As LightVisualElement
    Friend gameData As LightVisualElement
    Friend playDescription As LightVisualElement

    Private videoClipStack As StackLayoutElement
    Friend videoNameData As LightVisualElement
    Friend videoDescription As LightVisualElement

    ''' <summary>
    ''' Builds the element tree once per visual item and keeps references in fields, so
    ''' SynchronizeProperties can change text and colour without rebuilding anything. The base call
    ''' runs first so the base item's own children exist before these are added.
    ''' </summary>
    Protected Overrides Sub CreateChildElements()

        MyBase.CreateChildElements()

        Dim titleTextColor As Color = Color.FromArgb(255, 249, 201)
        Dim descriptionTextColor As Color = Color.FromArgb(238, 238, 238)
        Dim backColor As Color = Color.FromArgb(238, 238, 238)
        Dim playDataColor As Color = Color.FromArgb(40, 40, 40)

        logoStack = New DockLayoutPanel
        logoStack.StretchHorizontally = True
        logoStack.StretchVertically = True
        ' Every child element turns off mouse handling, so clicks reach the list row itself and
        ' row selection keeps working.
        logoStack.ShouldHandleMouseInput = False
        ' With LastChildFill, the last child added (playStack) takes the width left over after the
        ' logo is docked.
        logoStack.LastChildFill = True

        logo = New LightVisualElement With {.ShouldHandleMouseInput = False,
                                            .StretchHorizontally = False,
                                            .Alignment = Drawing.ContentAlignment.MiddleLeft,
                                            .BackColor = backColor}
        logo.DrawImage = True
        logo.ImageLayout = ImageLayout.None
        logo.TextImageRelation = TextImageRelation.ImageBeforeText
        ' ImageLayout.None leaves the image unscaled, so this 45x30 cap is what bounds the logo
        ' area.
        logo.MaxSize = New Size(45, 30)
        logo.Margin = New Padding(2, 0, 2, 0)
        logoStack.Children.Add(logo)

        playStack = New StackLayoutElement With {.StretchHorizontally = True,
                                                 .ShouldHandleMouseInput = False,
                                                 .BackColor = backColor}
        playStack.Orientation = System.Windows.Forms.Orientation.Vertical
        logoStack.Children.Add(playStack)

        ' A horizontal stack puts playData on the left and gameData on the right of the same line;
        ' both stretch, so they share the width.
        playDataStack = New StackLayoutElement With
    {
        .ShouldHandleMouseInput = False,
        .Orientation = Orientation.Horizontal,
        .StretchHorizontally = True,
        .Alignment = Drawing.ContentAlignment.MiddleLeft,
        .BackColor = backColor
        }
        playStack.Children.Add(playDataStack)

        playData = New LightVisualElement With {.ShouldHandleMouseInput = False,
                                            .StretchHorizontally = True,
                                            .Alignment = Drawing.ContentAlignment.MiddleLeft}
        playData.TextAlignment = Drawing.ContentAlignment.MiddleLeft
        ' For Play items this colour is replaced in SynchronizeProperties, which sets either white
        ' or the not-found colour.
        playData.ForeColor = titleTextColor
        playData.BackColor = backColor
        playData.Font = New Font("Tahoma", 10, FontStyle.Bold)
        playDataStack.Children.Add(playData)

        gameData = New LightVisualElement With {.ShouldHandleMouseInput = False,
                                            .StretchHorizontally = True,
                                            .Alignment = Drawing.ContentAlignment.MiddleRight}
        gameData.TextAlignment = Drawing.ContentAlignment.MiddleRight
        gameData.ForeColor = titleTextColor
        gameData.BackColor = backColor
        ' Derived from playData's font, so it must come after playData.Font is set; it ends up
        ' Tahoma 10 bold.
        gameData.Font = New Font(playData.Font, FontStyle.Bold)
        playDataStack.Children.Add(gameData)

        playDescription = New LightVisualElement With {.ShouldHandleMouseInput = False,
                                            .StretchHorizontally = True,
                                            .Alignment = Drawing.ContentAlignment.MiddleLeft}
        playDescription.TextAlignment = Drawing.ContentAlignment.MiddleLeft
        ' Wrapping lets a long description flow onto more lines within the stretched width instead
        ' of being cut off on one line.
        playDescription.TextWrap = True
        playDescription.ForeColor = descriptionTextColor
        playDescription.BackColor = backColor
        playDescription.Font = New Font("Tahoma", 9)
        playStack.Children.Add(playDescription)
        playStack.Margin = New System.Windows.Forms.Padding(2, 2, 2, 3)

        Me.Children.Add(logoStack)

        Dim videoNameColor As Color = Color.FromArgb(255, 249, 201)
        Dim videoDescriptionColor As Color = Color.FromArgb(238, 238, 238)

        ' This second layout is for media items that are not plays and is shown in place of
        ' logoStack.
        videoClipStack = New StackLayoutElement() With
        {
            .StretchHorizontally = True,
            .ShouldHandleMouseInput = False,
            .BackColor = backColor,
            .Orientation = Orientation.Vertical
        }

        videoNameData = New LightVisualElement With {.ShouldHandleMouseInput = False,
                                            .StretchHorizontally = True,
                                            .Alignment = Drawing.ContentAlignment.MiddleLeft}
        videoNameData.TextAlignment = Drawing.ContentAlignment.MiddleLeft
        videoNameData.ForeColor = videoNameColor
        videoNameData.BackColor = backColor
        videoNameData.Font = New Font("Tahoma", 10, FontStyle.Bold)
        videoClipStack.Children.Add(videoNameData)

        videoDescription = New LightVisualElement With {.ShouldHandleMouseInput = False,
                                            .StretchHorizontally = True,
                                            .Alignment = Drawing.ContentAlignment.MiddleLeft}
        videoDescription.TextAlignment = Drawing.ContentAlignment.MiddleLeft
        videoDescription.TextWrap = True
        videoDescription.ForeColor = descriptionTextColor
        videoDescription.BackColor = backColor
        videoDescription.Font = New Font("Tahoma", 9)
        videoClipStack.Children.Add(videoDescription)
        videoClipStack.Margin = New System.Windows.Forms.Padding(2, 2, 2, 3)

        Me.Children.Add(videoClipStack)
    End Sub

    ''' <summary>
    ''' Clears the base item's own Text so it doesn't draw over the custom children. When there is
    ''' no bound item, the elements keep whatever text and visibility they had before.
    ''' </summary>
    Protected Overrides Sub SynchronizeProperties()
        MyBase.SynchronizeProperties()
        Me.Text = ""
        If Me.Data.DataBoundItem IsNot Nothing Then
            ' The bound item must be a Play, or DirectCast throws InvalidCastException.
            Dim playItem As Play = DirectCast(Me.Data.DataBoundItem, Play)
            ' Any media type other than Play goes to the clip branch.
            If playItem.MediaItemType = Models.MediaItemType.Play Then
                logoStack.Visibility = ElementVisibility.Visible
                videoClipStack.Visibility = ElementVisibility.Hidden

                playData.Text = PlayExtensions.PlayData(playItem)
                'below sets red if the video was not found (local or cloud) unless playlist or clip tracked
                'this is to prevent a local playlist that was recently turned into a cloud playlist and therefore calling to be "uploaded", even though it had not been
                'that is, we still have the local playlist that has the NOTFOUND values for local video (but not for cloud video).
                'we deliberatly program to allow playback b/c we only look for cloud video to play and that video may have resided on one or more storage/backup servers...not just the SQL Server where our vid/proxy link may be listed. If the file/proxy was there, no problem.
                If (Not playItem.IsVideoFound AndAlso playItem.IsCloudVideo) Then
                    ' The not-found colour applies only to a cloud video that was not found. A
                    ' missing local video, or a found cloud video, shows white.
                    playData.ForeColor = [Global].gNotFoundColor
                Else
                    playData.ForeColor = Color.White
                End If

                gameData.Text = PlayExtensions.GameData(playItem)
                playDescription.Text = playItem.PlayDescription
            Else
                'Logo Video Type
                logoStack.Visibility = ElementVisibility.Hidden
                videoClipStack.Visibility = ElementVisibility.Visible

                ' Expects at least one clip in VideoClips; only the first clip's name and
                ' description are shown.
                videoNameData.Text = playItem.VideoClips(0).Name
                videoDescription.Text = playItem.VideoClips(0).Description
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returning the base type makes theme styles written for SimpleListViewVisualItem apply to
    ''' this subclass as well.
    ''' </summary>
    Protected Overrides ReadOnly Property ThemeEffectiveType() As System.Type
        Get
            Return GetType(SimpleListViewVisualItem)
        End Get
    End Property

End Class
End Namespace
