Imports GarnoNex
Imports Xunit

Public Class MainTests

    <Fact>
    Public Sub NewMainBuildsItsWindowAndJoinsTheGameSubmenu()
        Using form As New Main
            Assert.Equal(9, form.lvSettings.Items.Count)
            Assert.Equal(17, form.imgLstOptions.Images.Count)
            ' The submenu's handlers are written for lvSYRITRASubMenu.
            Assert.Same(form.lvNFLSubMenu, form.lvSYRITRASubMenu)
        End Using
    End Sub
End Class
