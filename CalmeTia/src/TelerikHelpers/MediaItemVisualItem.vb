' Draws one row of a Telerik simple list view for a bound PlaylistItem. The row shows a club logo,
' two stacked lines of play text, a media count and a menu button. CreateChildElements builds the
' element tree once for the visual item. SynchronizeProperties then refills only the texts
' whenever the item's data is synchronized, so layout is built once and data is written
' separately. ThemeEffectiveType makes this subclass styled like a plain simple-list item.
Imports CalmeTia.Models
Imports CalmeTia.Classes
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.Elements
Imports System.Collections.Generic
Imports Telerik.WinControls

Namespace TelerikHelpers
    Public Class MediaItemVisualItem
        Inherits SimpleListViewVisualItem

        Public Sub New()


        End Sub

        Private mediaItemPanel As GridLayout
        ''' <summary>
        ''' Friend, so other code in the assembly can set the logo image; SynchronizeProperties
        ''' never touches it.
        ''' </summary>
        Friend ClubLogo As LightVisualElement
        Private gameDataStack As StackLayoutElement
        Private gameData As LightVisualElement
        Private playDescr As LightVisualElement
        ''' <summary>
        ''' Friend; SynchronizeProperties writes PlaylistItem.MediaItemCount into it as text.
        ''' </summary>
        Friend MediaItemCount As LightVisualElement
        Friend PlaylistMenuButton As LightVisualButtonElement

        Protected Overrides Sub CreateChildElements()
            MyBase.CreateChildElements()

            Dim backColor As Color = Color.FromArgb(238, 238, 238)
            Dim foreColor As Color = Color.FromArgb(40, 40, 40)
            Dim themeColor As Color = Color.FromArgb(255, 249, 201)
            Dim themeColor2 As Color = Color.FromArgb(238, 238, 238)

            ' Four fixed columns of 49 + 550 + 50 + 30 = 679 pixels hold the logo, the play text,
            ' the count and the menu button, in that order. Fixed sizing keeps the row from
            ' following the list's width.
            Dim columns As New List(Of GridLayoutColumn)
            'itemPanel
            'columns
            columns.Add(New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 49})
            columns.Add(New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 550})
            columns.Add(New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 50})
            columns.Add(New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 30})
            mediaItemPanel = New GridLayout() With {
                .AutoSizeMode = RadAutoSizeMode.FitToAvailableSize,
                .StretchHorizontally = False,
                .StretchVertically = False
        }
            ' Clearing first leaves the grid with exactly these four columns and the one row
            ' below, so the column indexes 0 to 3 set on the children line up with them.
            mediaItemPanel.Rows.Clear()
            mediaItemPanel.Columns.Clear()
            mediaItemPanel.Columns.AddRange(columns)

            ' One fixed 50-pixel row; every child is placed in row 0.
            mediaItemPanel.Rows.Add(New GridLayoutRow() With {.SizingType = GridLayoutSizingType.Fixed, .FixedHeight = 50})

            'ClubLogo
            ClubLogo = New LightVisualElement() With {
            .ShouldHandleMouseInput = False,
            .StretchHorizontally = False,
            .Alignment = ContentAlignment.MiddleLeft,
            .BackColor = backColor,
            .DrawImage = True,
        .ImageLayout = ImageLayout.None,
            .TextImageRelation = TextImageRelation.ImageBeforeText,
            .MaxSize = New Size(45, 30),
            .Margin = New Padding(2, 0, 2, 0)
        }
            ' The logo's 45-pixel maximum width plus a 2-pixel margin on each side equals the
            ' 49-pixel first column.
            ClubLogo.SetValue(GridLayout.RowIndexProperty, 0)
            ClubLogo.SetValue(GridLayout.ColumnIndexProperty, 0)
            mediaItemPanel.Children.Add(ClubLogo)

            ' The vertical stack fills column 1 and puts gameData above playDescr, so the two text
            ' lines share one grid cell.
            gameDataStack = New StackLayoutElement() With {
                    .ShouldHandleMouseInput = False,
                        .Orientation = Orientation.Vertical,
                        .StretchHorizontally = True,
                        .Alignment = ContentAlignment.MiddleLeft,
                        .BackColor = backColor
                            }
            gameDataStack.SetValue(GridLayout.RowIndexProperty, 0)
            gameDataStack.SetValue(GridLayout.ColumnIndexProperty, 1)
            mediaItemPanel.Children.Add(gameDataStack)

            'GameData
            gameData = New LightVisualElement() With {
        .ShouldHandleMouseInput = False,
        .StretchHorizontally = True,
        .Alignment = ContentAlignment.MiddleLeft,
        .TextAlignment = ContentAlignment.MiddleLeft,
        .ForeColor = themeColor,
        .BackColor = backColor,
        .Font = New Font("Tahoma", 10, FontStyle.Bold)
    }
            gameDataStack.Children.Add(gameData)

            'PlayDescr
            playDescr = New LightVisualElement() With {
        .ShouldHandleMouseInput = False,
        .StretchHorizontally = True,
        .Alignment = ContentAlignment.MiddleLeft,
        .TextAlignment = ContentAlignment.MiddleLeft,
        .ForeColor = themeColor2,
        .BackColor = backColor,
        .Font = New Font("Tahoma", 10, FontStyle.Bold)
    }
            gameDataStack.Children.Add(playDescr)

            'Media Item Count
            MediaItemCount = New LightVisualElement() With {
        .ShouldHandleMouseInput = False,
        .StretchHorizontally = True,
        .Alignment = ContentAlignment.MiddleCenter,
        .TextAlignment = ContentAlignment.MiddleCenter,
        .ForeColor = Color.Black,
        .BackColor = backColor,
        .Font = New Font("Tahoma", 10, FontStyle.Bold)
    }
            MediaItemCount.SetValue(GridLayout.RowIndexProperty, 0)
            MediaItemCount.SetValue(GridLayout.ColumnIndexProperty, 2)
            mediaItemPanel.Children.Add(MediaItemCount)

            ' Like every other child, the button has mouse input turned off, so clicks over it are
            ' handled by the list item itself.
            PlaylistMenuButton = New LightVisualButtonElement() With {
                .ShouldHandleMouseInput = False,
                    .StretchHorizontally = True,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleLeft,
                    .ForeColor = themeColor2,
                    .BackColor = backColor,
                    .Font = New Font("Tahoma", 10, FontStyle.Bold)
                        }
            PlaylistMenuButton.SetValue(GridLayout.RowIndexProperty, 0)
            PlaylistMenuButton.SetValue(GridLayout.ColumnIndexProperty, 3)
            mediaItemPanel.Children.Add(PlaylistMenuButton)
            Children.Add(mediaItemPanel)

        End Sub

        Protected Overrides Sub SynchronizeProperties()
            MyBase.SynchronizeProperties()

            ' Unbound items are left as they are. A bound object must be a PlaylistItem with a
            ' non-null Play, or the cast or the member reads below throw.
            If Data.DataBoundItem Is Nothing Then Exit Sub
            Dim dataItem = CType(Data.DataBoundItem, PlaylistItem)
            ' Clearing the base Text keeps the base item from drawing its own text over the custom
            ' elements.
            Text = ""
            ' Joins three values with single spaces. For Gamekey 101, PlayId 57 and GameData "Q2",
            ' the line reads "101 57 Q2".
            gameData.Text = $"{dataItem.Play.Gamekey} {dataItem.Play.PlayId} {dataItem.Play.GameData}"
            playDescr.Text = dataItem.Play.PlayDescription

            MediaItemCount.Text = dataItem.MediaItemCount.ToString


        End Sub

        ''' <summary>
        ''' Themes look up styles by this type, so returning the base type gives this subclass the
        ''' same styling as a plain simple-list item.
        ''' </summary>
        Protected Overrides ReadOnly Property ThemeEffectiveType As Type
            Get
                Return GetType(SimpleListViewVisualItem)
            End Get
        End Property


    End Class

End Namespace
