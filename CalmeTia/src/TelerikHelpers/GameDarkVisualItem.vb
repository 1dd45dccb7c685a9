' Builds a custom row for a Telerik list view that shows one game on a single fixed-height line of
' a dark-background grid. CreateChildElements runs first and lays out a 13-column GridLayout whose
' cells hold text and logo elements, keeping them in fields. SynchronizeProperties then reads the
' bound Models.Game and writes its values into those same fields, so the elements must exist
' before any data sync. ThemeEffectiveType makes the row take the base list item's theme styling.
Imports Telerik.WinControls
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.UI

Namespace TelerikHelpers
    Public Class GameDarkVisualItem
        Inherits SimpleListViewVisualItem

        ''' <summary>
        ''' Grid that positions every child by row and column index; it is the only child added to
        ''' this item.
        ''' </summary>
        Private gamePanel As GridLayout
        Private gameKey As LightVisualElement
        Private seasonType As LightVisualElement
        Private week As LightVisualElement
        Private gameDateTime As LightVisualElement
        Private visitClubCode As LightVisualElement
        Private visitScore As LightVisualElement
        Private scoreSeparator As LightVisualElement
        Private homeScore As LightVisualElement
        Private homeClubCode As LightVisualElement
        Private teamSeparator As LightVisualElement
        ''' <summary>
        ''' This class never assigns an Image to either logo element, so they are exposed as Friend
        ''' properties for code in the same assembly to fill.
        ''' </summary>
        Friend Property HomeLogo As LightVisualElement
        Friend Property VisitLogo As LightVisualElement

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Called by the Telerik element framework while the item is built, before
        ''' SynchronizeProperties fills any text, so every field used there is assigned here.
        ''' </summary>
        Protected Overrides Sub CreateChildElements()
            MyBase.CreateChildElements()

            ' Text elements use this WhiteSmoke value as ForeColor and the 26,26,26 value as
            ' BackColor, giving light text on a near-black cell.
            Dim backColor = Color.WhiteSmoke
            Dim foreColor = Color.FromArgb(26, 26, 26)
            ' Both fonts are requested by family name; if a font is not installed, GDI+
            ' substitutes a default family.
            Dim baseFont As Font = New Font("Lato", 12, FontStyle.Regular)
            Dim boldFont As Font = New Font("Endzone Tech Bold", 12, FontStyle.Bold)
            Dim teamForeColor = Color.FromArgb(128, 128, 128)
            ' Column widths in order sum to 545 pixels. Column 9 is the only one that gets no
            ' element, so it stays a 10-pixel blank gap between the home club code and the scores.
            Dim cols As New List(Of GridLayoutColumn) From {
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 55},   'GameKey
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 35},   'Season Type
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 30},   'Week
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 115},   'GameDateTime
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 60},   'VisitorClubCode
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 45},   'VisitLogo
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 30},   'Separator
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 45},   'HomeLogo
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 60},   'HomeClubCode
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 10},   'Spacer
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 25},   'VisitorScore
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 10},   'ScoreSeparator
                    New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 25}   'HomeScore
            }
            ' WrapAroundChildren with no stretching makes the grid size itself to the fixed
            ' columns instead of filling the item's full width.
            gamePanel = New GridLayout With {.AutoSizeMode = RadAutoSizeMode.WrapAroundChildren, .StretchHorizontally = False, .StretchVertically = False}
            ' Clearing first ensures the grid holds exactly the one row and 13 columns defined
            ' here, whatever it starts with.
            gamePanel.Rows.Clear()
            gamePanel.Columns.Clear()
            gamePanel.Columns.AddRange(cols)
            ' A single 30-pixel row, so every element below uses RowIndex 0.
            gamePanel.Rows.Add(New GridLayoutRow With {.SizingType = GridLayoutSizingType.Fixed, .FixedHeight = 30})

            ' ShouldHandleMouseInput is False on every child so clicks fall through to the list
            ' item itself, which keeps row selection working.
            gameKey = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleLeft,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = baseFont
                }
            ' GridLayout reads these attached properties to place the element; an index beyond the
            ' 13 defined columns would leave it without a valid cell.
            gameKey.SetValue(GridLayout.RowIndexProperty, 0)
            gameKey.SetValue(GridLayout.ColumnIndexProperty, 0)
            gamePanel.Children.Add(gameKey)

            seasonType = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleLeft,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = baseFont
                }
            seasonType.SetValue(GridLayout.RowIndexProperty, 0)
            seasonType.SetValue(GridLayout.ColumnIndexProperty, 1)
            gamePanel.Children.Add(seasonType)

            week = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleLeft,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = baseFont
                }
            week.SetValue(GridLayout.RowIndexProperty, 0)
            week.SetValue(GridLayout.ColumnIndexProperty, 2)
            gamePanel.Children.Add(week)

            gameDateTime = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleLeft,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = baseFont
                }
            gameDateTime.SetValue(GridLayout.RowIndexProperty, 0)
            gameDateTime.SetValue(GridLayout.ColumnIndexProperty, 3)
            gamePanel.Children.Add(gameDateTime)

            ' Unlike most cells, the club codes stretch to fill their 60-pixel column. The visitor
            ' code is right-aligned so it sits next to the visitor logo, and the home code is
            ' left-aligned next to the home logo.
            visitClubCode = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = True,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleRight,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = boldFont,
                    .AutoSizeMode = RadAutoSizeMode.WrapAroundChildren,
                    .Padding = New Padding(0, 2, 0, 0)
                }
            visitClubCode.SetValue(GridLayout.RowIndexProperty, 0)
            visitClubCode.SetValue(GridLayout.ColumnIndexProperty, 4)
            gamePanel.Children.Add(visitClubCode)

            ' MaxSize caps the logo at 36 by 24 pixels; with 2-pixel side margins that leaves it
            ' inside the 45-pixel column. ImageLayout None draws the image at its own size within
            ' that cap.
            VisitLogo = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleCenter,
                    .BackColor = foreColor,
                    .DrawImage = True, .ImageLayout = ImageLayout.None,
                    .TextImageRelation = TextImageRelation.ImageBeforeText,
                    .MaxSize = New Size(36, 24),
                    .Margin = New Padding(2, 4, 2, 4)
                }
            VisitLogo.SetValue(GridLayout.RowIndexProperty, 0)
            VisitLogo.SetValue(GridLayout.ColumnIndexProperty, 5)
            gamePanel.Children.Add(VisitLogo)

            ' Sits between the two logos in column 6 and uses a gray ForeColor and a smaller
            ' 10-point bold font to set it apart from the club codes.
            teamSeparator = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleCenter,
                    .TextAlignment = ContentAlignment.MiddleCenter,
                    .ForeColor = teamForeColor,
                    .BackColor = foreColor,
                    .Font = New Font("Endzone Tech Bold", 10, FontStyle.Bold)
                }
            teamSeparator.SetValue(GridLayout.RowIndexProperty, 0)
            teamSeparator.SetValue(GridLayout.ColumnIndexProperty, 6)
            gamePanel.Children.Add(teamSeparator)

            ' HomeLogo is aligned MiddleLeft while VisitLogo is MiddleCenter, so the two images
            ' sit differently within their equal 45-pixel columns.
            HomeLogo = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .BackColor = foreColor,
                    .DrawImage = True, .ImageLayout = ImageLayout.None,
                    .TextImageRelation = TextImageRelation.ImageBeforeText,
                    .MaxSize = New Size(36, 24),
                    .Margin = New Padding(2, 4, 2, 4)
                }
            HomeLogo.SetValue(GridLayout.RowIndexProperty, 0)
            HomeLogo.SetValue(GridLayout.ColumnIndexProperty, 7)
            gamePanel.Children.Add(HomeLogo)

            homeClubCode = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = True,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleLeft,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = boldFont,
                    .Padding = New Padding(0, 2, 0, 0)
                }
            homeClubCode.SetValue(GridLayout.RowIndexProperty, 0)
            homeClubCode.SetValue(GridLayout.ColumnIndexProperty, 8)
            gamePanel.Children.Add(homeClubCode)

            ' The three score cells fill columns 10 to 12, so the text reads as visitor score,
            ' dash, home score.
            visitScore = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleCenter,
                    .TextAlignment = ContentAlignment.MiddleCenter,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = baseFont
                }
            visitScore.SetValue(GridLayout.RowIndexProperty, 0)
            visitScore.SetValue(GridLayout.ColumnIndexProperty, 10)
            gamePanel.Children.Add(visitScore)

            scoreSeparator = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleCenter,
                    .TextAlignment = ContentAlignment.MiddleCenter,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = baseFont
                }
            scoreSeparator.SetValue(GridLayout.RowIndexProperty, 0)
            scoreSeparator.SetValue(GridLayout.ColumnIndexProperty, 11)
            gamePanel.Children.Add(scoreSeparator)

            homeScore = New LightVisualElement With {
                    .ShouldHandleMouseInput = False,
                    .StretchHorizontally = False,
                    .Alignment = ContentAlignment.MiddleCenter,
                    .TextAlignment = ContentAlignment.MiddleCenter,
                    .ForeColor = backColor,
                    .BackColor = foreColor,
                    .Font = baseFont
                }
            homeScore.SetValue(GridLayout.RowIndexProperty, 0)
            homeScore.SetValue(GridLayout.ColumnIndexProperty, 12)
            gamePanel.Children.Add(homeScore)

            ' Until this line, none of the elements are part of the item's tree, so nothing above
            ' is measured or drawn.
            Children.Add(gamePanel)
        End Sub

        ''' <summary>
        ''' Runs whenever the list view rebinds or refreshes this visual item, which may be reused
        ''' for different data rows. Every text field is rewritten on each call.
        ''' </summary>
        Protected Overrides Sub SynchronizeProperties()
            MyBase.SynchronizeProperties()

            ' If there is no bound item, the fields keep whatever text the previous sync wrote.
            If Not Me.Data.DataBoundItem Is Nothing Then
                ' CType throws InvalidCastException if the bound item is not a Models.Game, so
                ' this item only suits lists bound to that type.
                Dim item = CType(Me.Data.DataBoundItem, Models.Game)
                ' Clearing the item's own Text keeps the base list item from drawing its default
                ' text over the grid cells.
                Text = ""
                gameKey.Text = item.GameKey.ToString
                seasonType.Text = item.SeasonType
                week.Text = item.Week
                ' The format string gives abbreviated weekday, 12-hour time and AM/PM, for example
                ' "Sun 1:00 PM" under an English culture. The names come from the current culture,
                ' and the ET-named value is shown with no time-zone conversion.
                gameDateTime.Text = $"{item.GameStartTimeET:ddd h:mm tt}"
                visitClubCode.Text = item.VisitClubCode
                ' Scores are converted with ToString, so a zero score shows as "0".
                visitScore.Text = item.VisitScore.ToString
                ' The separator and the "AT" label never change. They are set here rather than at
                ' creation so all text comes from the same sync.
                scoreSeparator.Text = "-"
                homeScore.Text = item.HomeScore.ToString
                homeClubCode.Text = item.HomeClubCode
                teamSeparator.Text = "AT"
            End If
        End Sub

        ''' <summary>
        ''' Returning the base type makes the theme engine style this subclass with the rules
        ''' written for SimpleListViewVisualItem; a subclass type with no theme entry of its own
        ''' would otherwise get none.
        ''' </summary>
        Protected Overrides ReadOnly Property ThemeEffectiveType() As Type
            Get
                Return GetType(SimpleListViewVisualItem)
            End Get
        End Property
    End Class
End Namespace
