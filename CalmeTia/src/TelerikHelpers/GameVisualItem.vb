' Renders one game record as a single fixed-width row inside a Telerik list view.
' CreateChildElements runs first and builds a one-row, thirteen-column GridLayout, placing a label
' or logo element in every column except the tenth, which stays empty as a gap.
' SynchronizeProperties then copies fields from the bound Models.Game into those elements and
' chooses a normal or greyed-out colour scheme depending on whether the game has a file name.
' ThemeEffectiveType makes the theme treat the item as its base type, so it is styled like a stock
' list item.
Imports System.Drawing
Imports System.Windows.Forms
Imports Telerik.WinControls
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.UI

Namespace TelerikHelpers
Public Class GameVisualItem
    Inherits SimpleListViewVisualItem


    ' set the conditional formatting based on state
    Private ReadOnly disabledForeColor As Color = Color.LightGray
    ''' <summary>
    ''' Normal text colour. The enabled branch of SynchronizeProperties resets every label except
    ''' the "AT" separator to this colour.
    ''' </summary>
    Private ReadOnly gameDataFontColor As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' Used only for the "AT" separator while the game is enabled; in the disabled scheme the
    ''' separator turns light grey like every other label.
    ''' </summary>
    Private ReadOnly atWordColor As Color = Color.FromArgb(128, 128, 128)

    ''' <summary>
    ''' Holds every label and logo, and is the only child this item adds to itself, so all
    ''' positioning comes from its column definitions.
    ''' </summary>
    Private gamePanel As GridLayout

    ''' <summary>
    ''' Each element is created once in CreateChildElements and given a fixed grid column there;
    ''' SynchronizeProperties changes only text and colour, never layout.
    ''' </summary>
    Friend gameKey As LightVisualElement
    Friend seasonType As LightVisualElement
    Friend week As LightVisualElement
    Friend gameDateTime As LightVisualElement
    Friend visitClubCode As LightVisualElement
    Friend visitScore As LightVisualElement
    Friend scoreSeparator As LightVisualElement
    Friend homeScore As LightVisualElement
    Friend homeClubCode As LightVisualElement
    Friend teamSeparator As LightVisualElement
    ''' <summary>
    ''' The two logo elements are built with DrawImage on, but SynchronizeProperties sets neither
    ''' their image nor their colour, so the disabled scheme leaves logos as they are.
    ''' </summary>
    Friend Property HomeLogo As LightVisualElement
    Friend Property VisitLogo As LightVisualElement

    ''' <summary>
    ''' Runs once when the item is created and builds the whole element tree, so adding a display
    ''' field means adding a column here and a matching assignment in SynchronizeProperties.
    ''' </summary>
    Protected Overrides Sub CreateChildElements()
        MyBase.CreateChildElements()

        Dim rowBackgroundColor As Color = Color.FromArgb(238, 238, 238)

        ' If a font family is not installed, GDI+ substitutes a default family, so the row still
        ' draws but text widths may no longer fit the fixed columns.
        Dim stackFont As New Font("Lato", 12, FontStyle.Regular)
        Dim clubFont As New Font("Endzone Tech Bold", 12, FontStyle.Bold)

        ' Column widths in pixels, by index: 0 key 55, 1 season 40, 2 week 30, 3 date 115, 4
        ' visitor code 60, 5 visitor logo 50, 6 "AT" 25, 7 home logo 50, 8 home code 60, 9 empty
        ' 10, 10 visitor score 25, 11 dash 10, 12 home score 25, for 555 in total. The
        ' ColumnIndexProperty values below must stay in step with this order.
        Dim gameColumns As New List(Of GridLayoutColumn) From {
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 55},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 40},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 30},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 115},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 60},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 50},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 25},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 50},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 60},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 10},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 25},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 10},
            New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 25}
        }

        ' FitToAvailableSize without stretching keeps the grid at its fixed column total instead
        ' of widening to fill the list row.
        gamePanel = New GridLayout With {.AutoSizeMode = RadAutoSizeMode.FitToAvailableSize, .StretchHorizontally = False, .StretchVertically = False}

        ' Clearing first ensures the indexes used below refer only to the 13 columns and single
        ' row added here.
        gamePanel.Rows.Clear()
        gamePanel.Columns.Clear()
        gamePanel.Columns.AddRange(gameColumns)

        ' One fixed 34-pixel row, which is why every element below uses row index 0.
        gamePanel.Rows.Add(New GridLayoutRow() With {.SizingType = GridLayoutSizingType.Fixed, .FixedHeight = 34})


        ' GridLayout reads these attached row and column values to place the element; the same
        ' three-step pattern of create, set cell, add is repeated for every element below.
        gameKey = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleLeft, .TextAlignment = ContentAlignment.MiddleLeft, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = stackFont}
        gameKey.SetValue(GridLayout.RowIndexProperty, 0)
        gameKey.SetValue(GridLayout.ColumnIndexProperty, 0)
        gamePanel.Children.Add(gameKey)

        seasonType = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleLeft, .TextAlignment = ContentAlignment.MiddleLeft, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = stackFont}
        seasonType.SetValue(GridLayout.RowIndexProperty, 0)
        seasonType.SetValue(GridLayout.ColumnIndexProperty, 1)
        gamePanel.Children.Add(seasonType)

        week = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleLeft, .TextAlignment = ContentAlignment.MiddleLeft, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = stackFont}
        week.SetValue(GridLayout.RowIndexProperty, 0)
        week.SetValue(GridLayout.ColumnIndexProperty, 2)
        gamePanel.Children.Add(week)

        gameDateTime = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleLeft, .TextAlignment = ContentAlignment.MiddleLeft, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = stackFont}
        gameDateTime.SetValue(GridLayout.RowIndexProperty, 0)
        gameDateTime.SetValue(GridLayout.ColumnIndexProperty, 3)
        gamePanel.Children.Add(gameDateTime)

        ' Right-aligned text pushes the visiting code against its logo in column 5, mirroring the
        ' home code, which is left-aligned beside the home logo in column 7.
        visitClubCode = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = True, .Alignment = ContentAlignment.MiddleLeft, .TextAlignment = ContentAlignment.MiddleRight, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = clubFont, .AutoSizeMode = RadAutoSizeMode.FitToAvailableSize}
        visitClubCode.SetValue(GridLayout.RowIndexProperty, 0)
        visitClubCode.SetValue(GridLayout.ColumnIndexProperty, 4)
        ' Text is still empty at this point; the tooltip receives its real value each time
        ' SynchronizeProperties runs.
        visitClubCode.ToolTipText = visitClubCode.Text
        gamePanel.Children.Add(visitClubCode)

        ' ImageLayout.None draws the image at its own size, while MaxSize limits the element to
        ' 45×30 inside the 50-pixel column.
        VisitLogo = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleCenter, .BackColor = rowBackgroundColor, .DrawImage = True, .ImageLayout = ImageLayout.None, .TextImageRelation = TextImageRelation.ImageBeforeText, .MaxSize = New Size(45, 30), .Margin = New Padding(2, 4, 2, 4)}
        VisitLogo.SetValue(GridLayout.RowIndexProperty, 0)
        VisitLogo.SetValue(GridLayout.ColumnIndexProperty, 5)
        gamePanel.Children.Add(VisitLogo)

        ' Uses its own 10-point font and starts in atWordColor, making it the only label that is
        ' not created in the default text colour.
        teamSeparator = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleCenter, .TextAlignment = ContentAlignment.MiddleCenter, .ForeColor = atWordColor, .BackColor = rowBackgroundColor, .Font = New Font("Endzone Tech Bold", 10, FontStyle.Bold)}
        teamSeparator.SetValue(GridLayout.RowIndexProperty, 0)
        teamSeparator.SetValue(GridLayout.ColumnIndexProperty, 6)
        gamePanel.Children.Add(teamSeparator)

        HomeLogo = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleLeft, .BackColor = rowBackgroundColor, .DrawImage = True, .ImageLayout = ImageLayout.None, .TextImageRelation = TextImageRelation.ImageBeforeText, .MaxSize = New Size(45, 30), .Margin = New Padding(2, 4, 2, 4)}
        HomeLogo.SetValue(GridLayout.RowIndexProperty, 0)
        HomeLogo.SetValue(GridLayout.ColumnIndexProperty, 7)
        gamePanel.Children.Add(HomeLogo)

        homeClubCode = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = True, .Alignment = ContentAlignment.MiddleLeft, .TextAlignment = ContentAlignment.MiddleLeft, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = clubFont}
        homeClubCode.SetValue(GridLayout.RowIndexProperty, 0)
        homeClubCode.SetValue(GridLayout.ColumnIndexProperty, 8)
        gamePanel.Children.Add(homeClubCode)

        ' Column 9 is skipped, which leaves a 10-pixel gap between the home club code and the
        ' score block.
        visitScore = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleCenter, .TextAlignment = ContentAlignment.MiddleCenter, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = stackFont}
        visitScore.SetValue(GridLayout.RowIndexProperty, 0)
        visitScore.SetValue(GridLayout.ColumnIndexProperty, 10)
        gamePanel.Children.Add(visitScore)

        scoreSeparator = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleCenter, .TextAlignment = ContentAlignment.MiddleCenter, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = stackFont}
        scoreSeparator.SetValue(GridLayout.RowIndexProperty, 0)
        scoreSeparator.SetValue(GridLayout.ColumnIndexProperty, 11)
        gamePanel.Children.Add(scoreSeparator)

        homeScore = New LightVisualElement() With {.ShouldHandleMouseInput = False, .StretchHorizontally = False, .Alignment = ContentAlignment.MiddleCenter, .TextAlignment = ContentAlignment.MiddleCenter, .ForeColor = gameDataFontColor, .BackColor = rowBackgroundColor, .Font = stackFont}
        homeScore.SetValue(GridLayout.RowIndexProperty, 0)
        homeScore.SetValue(GridLayout.ColumnIndexProperty, 12)
        gamePanel.Children.Add(homeScore)

        ' Only the grid is added to the item itself; all labels reach the visual tree through it.
        MyBase.Children.Add(gamePanel)

    End Sub

    ''' <summary>
    ''' Called whenever the item is bound or rebound to a data row. Because list items can be reused
    ''' for different rows, every text and colour is reassigned on each call rather than left over
    ''' from CreateChildElements.
    ''' </summary>
    Protected Overrides Sub SynchronizeProperties()
        MyBase.SynchronizeProperties()

        ' An unbound item returns early and keeps whatever text and colours it last showed.
        If Data.DataBoundItem Is Nothing Then Return

        ' The cast throws InvalidCastException if the list is bound to anything other than
        ' Models.Game.
        Dim currentGame = CType(Data.DataBoundItem, Models.Game)

        ' Clearing the base item's own text stops it from drawing over the grid labels.
        Text = ""
        gameKey.Text = currentGame.GameKey.ToString
        seasonType.Text = currentGame.SeasonType
        week.Text = currentGame.Week
        ' Produces an abbreviated weekday, a 12-hour time without a leading zero and an AM/PM
        ' designator, all in the current culture; for example, a Sunday at 13:05 shows as "Sun
        ' 1:05 PM" under an English culture.
        gameDateTime.Text = $"{currentGame.GameStartTimeET:ddd h:mm tt}"
        visitClubCode.Text = currentGame.VisitClubCode
        ' Refreshing the tooltip here keeps the hover text matched to the currently bound game.
        visitClubCode.ToolTipText = visitClubCode.Text
        visitScore.Text = currentGame.VisitScore.ToString
        scoreSeparator.Text = "-"
        homeScore.Text = currentGame.HomeScore.ToString
        homeClubCode.Text = currentGame.HomeClubCode
        teamSeparator.Text = "AT"

        ' A game whose file name is Nothing or "" is greyed out. Both branches set all ten text
        ' labels, so a reused item moving from a disabled game to an enabled one gets its normal
        ' colours back.
        If String.IsNullOrEmpty(currentGame.GameFileName) Then
            gameKey.ForeColor = disabledForeColor
            seasonType.ForeColor = disabledForeColor
            week.ForeColor = disabledForeColor
            gameDateTime.ForeColor = disabledForeColor
            visitClubCode.ForeColor = disabledForeColor
            visitScore.ForeColor = disabledForeColor
            scoreSeparator.ForeColor = disabledForeColor
            homeScore.ForeColor = disabledForeColor
            homeClubCode.ForeColor = disabledForeColor
            teamSeparator.ForeColor = disabledForeColor
        Else
            gameKey.ForeColor = gameDataFontColor
            seasonType.ForeColor = gameDataFontColor
            week.ForeColor = gameDataFontColor
            gameDateTime.ForeColor = gameDataFontColor
            visitClubCode.ForeColor = gameDataFontColor
            visitScore.ForeColor = gameDataFontColor
            scoreSeparator.ForeColor = gameDataFontColor
            homeScore.ForeColor = gameDataFontColor
            homeClubCode.ForeColor = gameDataFontColor
            teamSeparator.ForeColor = atWordColor
        End If

    End Sub
    ''' <summary>
    ''' Returning the base type makes the theme apply the styles defined for
    ''' SimpleListViewVisualItem; otherwise the theme would look up this subclass's type and find no
    ''' matching style.
    ''' </summary>
    Protected Overrides ReadOnly Property ThemeEffectiveType As Type
        Get
            Return GetType(SimpleListViewVisualItem)
        End Get
    End Property

End Class
End Namespace
