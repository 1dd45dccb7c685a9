' Shows one play as a single list row, with a wrapping description on the left and a bold summary
' from the play's GameData method on the right. CreateChildElements builds a horizontal stack of
' the two labels once, and SynchronizeProperties refills their text from the bound Play each time
' the item is bound.
Imports System.Drawing
Imports System.Windows.Forms
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Namespace TelerikHelpers
Public Class InjuryPlayVisualItem
    Inherits SimpleListViewVisualItem

    ' view item components

    Private playStack As StackLayoutElement

    Private playDescription As LightVisualElement
    Private gameData As LightVisualElement

    Protected Overrides Sub CreateChildElements()
        MyBase.CreateChildElements()

        Dim gameDataForeColor As Color = Color.FromArgb(255, 249, 201)

        Dim timeDataColor As Color = Color.FromArgb(238, 238, 238)
        Dim streamingColor As Color = Color.FromArgb(238, 238, 238)

        Dim playerCodeFore As Color = Color.FromArgb(40, 40, 40)

        ' The horizontal stack places the description and then the game data side by side; both
        ' labels stretch, so they share the row width.
        playStack = New StackLayoutElement With {.StretchHorizontally = True, .ShouldHandleMouseInput = False, .BackColor = streamingColor, .Orientation = Orientation.Horizontal}

        ' TextWrap lets a long description run onto further lines instead of being cut off at the
        ' label edge.
        playDescription = New LightVisualElement With {.ShouldHandleMouseInput = False, .StretchHorizontally = True, .Alignment = ContentAlignment.MiddleLeft, .TextAlignment = ContentAlignment.MiddleLeft, .TextWrap = True, .ForeColor = timeDataColor, .BackColor = streamingColor, .Font = New Font("Tahoma", 9)}
        playStack.Children.Add(playDescription)

        gameData = New LightVisualElement With {.ShouldHandleMouseInput = False, .StretchHorizontally = True, .Alignment = ContentAlignment.MiddleRight, .TextAlignment = ContentAlignment.MiddleRight, .ForeColor = gameDataForeColor, .BackColor = streamingColor, .Font = New Font("Tahoma", 10, FontStyle.Bold)}
        playStack.Children.Add(gameData)

        Me.Children.Add(playStack)

    End Sub

    Protected Overrides Sub SynchronizeProperties()
        MyBase.SynchronizeProperties()

        ' An unbound item returns early and keeps its previous text.
        If Data.DataBoundItem Is Nothing Then Return

        ' The cast throws InvalidCastException when the bound item is not a Play.
        Dim currentPlay = CType(Data.DataBoundItem, Play)

        ' Clearing the base item's text keeps it from drawing over the two labels.
        Text = $""
        gameData.Text = currentPlay.GameData()

        playDescription.Text = currentPlay.PlayDescription

    End Sub

    ''' <summary>
    ''' Theme styles resolve as they would for the base list item, rather than through this
    ''' subclass's type.
    ''' </summary>
    Protected Overrides ReadOnly Property ThemeEffectiveType As Type
        Get
            Return GetType(SimpleListViewVisualItem)
        End Get
    End Property

End Class
End Namespace
