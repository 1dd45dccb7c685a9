' Draws one row of a Telerik simple list view for a playlist: an icon, the playlist name and a
' menu button in a single fixed-size grid row. CreateChildElements builds the elements once.
' SynchronizeProperties copies PlaylistName from the bound PlaylistItem each time the item's data
' is synchronized. The layout follows the same pattern as MediaItemVisualItem, but with three
' columns and only the name taken from data.
Imports CalmeTia.Models
Imports CalmeTia.Classes
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.Elements
Imports System.Collections.Generic
Imports Telerik.WinControls

Namespace TelerikHelpers
    Public Class PlaylistVisualItem
        Inherits SimpleListViewVisualItem

        Public Sub New()


        End Sub

        Private playlistPanel As GridLayout
        ''' <summary>
        ''' Friend, so other code in the assembly can set the icon; SynchronizeProperties leaves it
        ''' unchanged.
        ''' </summary>
        Friend ListIcon As LightVisualElement
        Private playlistName As LightVisualElement
        ''' <summary>
        ''' Friend, for access from elsewhere in the assembly; no text is set on it in this class.
        ''' </summary>
        Friend PlaylistMenuButton As LightVisualButtonElement

        Protected Overrides Sub CreateChildElements()
            MyBase.CreateChildElements()
            Dim foreColor As Color = Color.WhiteSmoke
            Dim backColor As Color = Color.FromArgb(238, 238, 238)
            Dim backColor2 As Color = Color.FromArgb(40, 40, 40)

            ' Three fixed columns of 49 + 590 + 30 = 669 pixels hold the icon, the name and the
            ' menu button. Fixed sizing keeps the row from following the list's width.
            Dim columns As New List(Of GridLayoutColumn)
            'itemPanel
            'columns
            columns.Add(New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 49})
            columns.Add(New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 590})
            columns.Add(New GridLayoutColumn() With {.SizingType = GridLayoutSizingType.Fixed, .FixedWidth = 30})
            playlistPanel = New GridLayout() With {
                .AutoSizeMode = RadAutoSizeMode.FitToAvailableSize,
                .StretchHorizontally = False,
                .StretchVertically = False
        }
            ' Clearing first leaves exactly these three columns and one row, matching the column
            ' indexes 0 to 2 set on the children below.
            playlistPanel.Rows.Clear()
            playlistPanel.Columns.Clear()
            playlistPanel.Columns.AddRange(columns)

            playlistPanel.Rows.Add(New GridLayoutRow() With {.SizingType = GridLayoutSizingType.Fixed, .FixedHeight = 50})

            'ListIcon
            ListIcon = New LightVisualElement() With {
            .ShouldHandleMouseInput = False,
            .StretchHorizontally = False,
            .Alignment = ContentAlignment.MiddleLeft,
            .BackColor = backColor,
            .DrawImage = True,
            .ImageLayout = ImageLayout.None,
            .TextImageRelation = TextImageRelation.ImageBeforeText,
            .MaxSize = New Size(45, 45),
            .Margin = New Padding(2, 0, 2, 0)
        }
            ' The icon can be at most 45 by 45 pixels. Its width plus the 2-pixel side margins
            ' fills the 49-pixel column, and its height fits within the 50-pixel row.
            ListIcon.SetValue(GridLayout.RowIndexProperty, 0)
            ListIcon.SetValue(GridLayout.ColumnIndexProperty, 0)
            playlistPanel.Children.Add(ListIcon)

            'Playlist Name
            playlistName = New LightVisualElement() With {
        .ShouldHandleMouseInput = False,
        .StretchHorizontally = True,
        .Alignment = ContentAlignment.MiddleLeft,
        .TextAlignment = ContentAlignment.MiddleLeft,
        .ForeColor = foreColor,
        .BackColor = backColor,
        .Font = New Font("Tahoma", 10, FontStyle.Bold)
    }
            playlistName.SetValue(GridLayout.RowIndexProperty, 0)
            playlistName.SetValue(GridLayout.ColumnIndexProperty, 1)
            playlistPanel.Children.Add(playlistName)

            'Settings Button
            PlaylistMenuButton = New LightVisualButtonElement() With {
                .ShouldHandleMouseInput = False,
                    .StretchHorizontally = True,
                    .Alignment = ContentAlignment.MiddleLeft,
                    .TextAlignment = ContentAlignment.MiddleLeft,
                    .ForeColor = foreColor,
                    .BackColor = backColor,
                    .Font = New Font("Tahoma", 10, FontStyle.Bold)
                        }
            ' Mouse input is turned off on the button, as on every child, so clicks over it go to
            ' the list item.
            PlaylistMenuButton.SetValue(GridLayout.RowIndexProperty, 0)
            PlaylistMenuButton.SetValue(GridLayout.ColumnIndexProperty, 2)
            playlistPanel.Children.Add(PlaylistMenuButton)

            Children.Add(playlistPanel)

        End Sub

        Protected Overrides Sub SynchronizeProperties()
            MyBase.SynchronizeProperties()

            ' Skips unbound items. A bound object that is not a PlaylistItem makes the cast below
            ' throw.
            If Data.DataBoundItem Is Nothing Then Exit Sub
            Dim dataItem = CType(Data.DataBoundItem, PlaylistItem)

            ' Clears the base text so that only the name element shows text.
            Text = ""
            playlistName.Text = dataItem.PlaylistName
        End Sub

        ''' <summary>
        ''' Themes look up styles by this type, so returning the base type gives this row the
        ''' styling of a plain simple-list item.
        ''' </summary>
        Protected Overrides ReadOnly Property ThemeEffectiveType As Type
            Get
                Return GetType(SimpleListViewVisualItem)
            End Get
        End Property


    End Class

End Namespace
