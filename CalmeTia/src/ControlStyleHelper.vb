Imports Telerik.WinControls.UI

''' <summary>
''' The theme name and the button look the search and dialog forms share.
''' </summary>
Friend NotInheritable Class ControlStyleHelper

    Friend Const DefaultThemeName As String = "VisionTheme"

    ''' <summary>
    ''' A primary button is drawn in the playing blue, any other one in the panel grey.
    ''' </summary>
    Friend Shared Sub StyleRadButton(button As RadButton, isPrimary As Boolean)
        button.ThemeName = DefaultThemeName
        button.BackColor = If(isPrimary, Color.FromArgb(5, 118, 185), Color.FromArgb(54, 65, 78))
        button.ForeColor = Color.White
    End Sub

End Class
