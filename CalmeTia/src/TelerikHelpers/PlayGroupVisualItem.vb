' Draws the header of a group in a Telerik simple list view as two bordered badges, team code and
' yards gained, placed side by side with a spacer between them. CreateChildElements builds the
' horizontal stack once. SynchronizeProperties fills it from the group key, which it expects to be
' an object array of at least two entries.
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls

Namespace TelerikHelpers
    Public Class PlayGroupVisualItem
        Inherits SimpleListViewGroupVisualItem

        Private headerStack As StackLayoutElement
        Private teamCode As LightVisualElement
        Private yardsGained As LightVisualElement
        Private separator As LightVisualElement

        Protected Overrides Sub CreateChildElements()
            MyBase.CreateChildElements()
            Dim foreColor As Color = Color.FromArgb(255, 255, 255)
            Dim backColor As Color = Color.FromArgb(51, 51, 51)
            Dim backColor2 As Color = Color.FromArgb(102, 102, 102)

            ' Hides the base group's horizontal rule, so only the badges mark the header.
            ShowHorizontalLine = False

            ' The bottom margin of 7, against 3 on the other sides, leaves extra space below the
            ' header.
            headerStack = New StackLayoutElement() With {
            .ShouldHandleMouseInput = False,
            .Orientation = Orientation.Horizontal,
            .StretchHorizontally = True,
            .Alignment = ContentAlignment.MiddleLeft,
            .Margin = New Padding(3, 3, 3, 7)
        }

            teamCode = New LightVisualElement() With {
        .ForeColor = foreColor,
        .BackColor = backColor,
            .DrawFill = True,
        .GradientStyle = GradientStyles.Solid,
        .ShouldHandleMouseInput = False,
        .StretchHorizontally = False,
        .Alignment = ContentAlignment.MiddleLeft,
        .TextAlignment = ContentAlignment.MiddleLeft,
        .Font = New Font("Arial", 12, FontStyle.Bold),
        .DrawBorder = True,
        .BorderColor = backColor2,
        .Padding = New Padding(5, 2, 5, 2)
    }
            headerStack.Children.Add(teamCode)

            ' The separator draws neither fill nor border. With the single space set in
            ' SynchronizeProperties, it only spaces the two badges apart.
            separator = New LightVisualElement() With {
        .BackColor = backColor,
        .ShouldHandleMouseInput = False,
        .StretchHorizontally = False,
        .Alignment = ContentAlignment.MiddleLeft,
        .TextAlignment = ContentAlignment.MiddleLeft,
        .DrawBorder = False
    }
            headerStack.Children.Add(separator)

            yardsGained = New LightVisualElement() With {
        .ForeColor = foreColor,
        .BackColor = backColor,
        .DrawFill = True,
        .GradientStyle = GradientStyles.Solid,
        .ShouldHandleMouseInput = False,
        .StretchHorizontally = False,
        .Alignment = ContentAlignment.MiddleLeft,
        .TextAlignment = ContentAlignment.MiddleLeft,
        .Font = New Font("Arial", 12, FontStyle.Bold),
        .DrawBorder = True,
        .BorderColor = backColor2,
        .Padding = New Padding(5, 2, 5, 2)
    }
            headerStack.Children.Add(yardsGained)

            Children.Add(headerStack)
        End Sub

        Protected Overrides Sub SynchronizeProperties()
            MyBase.SynchronizeProperties()
            ' Cleared before the early exits, so the base group text never shows, even for a group
            ' with an unexpected key.
            Text = String.Empty
            Dim group = TryCast(Data, ListViewDataItemGroup)
            If group Is Nothing Then Exit Sub
            ' When the key is not an object array, the method exits here and the badges keep
            ' whatever text they last had.
            Dim key = TryCast(group.DataGroup.Key, Object())
            If key Is Nothing Then Exit Sub

            ' Needs at least two key entries. The key {"ABC", 12} gives the badges "ABC" and "12
            ' Yd Gain".
            teamCode.Text = key(0).ToString()
            yardsGained.Text = $"{key(1)} Yd Gain"
            separator.Text = " "

        End Sub

        ''' <summary>
        ''' Returns the base group type so the theme styles this header like an ordinary group item.
        ''' </summary>
        Protected Overrides ReadOnly Property ThemeEffectiveType As Type
            Get
                Return GetType(SimpleListViewGroupVisualItem)
            End Get
        End Property

    End Class

End Namespace
