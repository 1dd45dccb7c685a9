Imports System.Reflection
Imports CalmeTia

Public Class PresentationAndTelestrationFormTests

    ''' <summary>
    ''' Activator with NonPublic binding reaches the mode's non-public constructor, and each call
    ''' gives the mode its own new player control.
    ''' </summary>
    Private Shared Function NewPresentationMode() As PresentationMode
        Return Activator.CreateInstance(GetType(PresentationMode), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {New AxCalroMex.AxCalroMexAx}, Nothing)
    End Function

    <Fact>
    Public Sub RightClickOnAnAttendeeOpensThePromoteMenuForIt()
        Dim mode As PresentationMode = NewPresentationMode()
        Dim attendee As New PresentationAttendee
        SetFriend(attendee, "Name", "bob")
        SetFriend(attendee, "HostName", "PC1")
        CType(GetFriend(mode, "PresentationAttendees"), Collections.ArrayList).Add(attendee)
        SetFriend(mode, "mAttendeesDirty", True)
        Dim form As New frmPresentation
        SetFriend(form, "PresentationMode", mode)
        form.Show()
        ' The timer tick is run by hand instead of waiting for the timer. The assertions below
        ' rely on it having put a row into lvwAttendees for this attendee, with the attendee as
        ' its Tag.
        CallFriend(form, "Timer1_Tick", form, EventArgs.Empty)

        Dim list = GetFriend(form, "lvwAttendees")
        ' A single right click with no wheel delta at x 20, y 5, near the top of the list where
        ' the only row lies. The list is passed as sender, as the control would pass it.
        CallFriend(form, "lvwAttendees_MouseClick", list, New MouseEventArgs(MouseButtons.Right, 1, 20, 5, 0))
        Dim menu As ContextMenuStrip = GetFriend(form, "cMnuPresentation")
        Assert.True(menu.Visible)
        Assert.Same(attendee, list.SelectedItems(0).Tag)
        ' The menu is closed before the form is disposed, so no open menu is left for the tests
        ' that follow.
        menu.Close()
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TelestrationToolLabelsStandOutFromTheForm()
        Dim form As New frmTelestrationTools
        SetFriend(form, "mTelestration", New SYRITRA.Telestration.Telestration)
        SetFriend(form, "mPresentationMode", NewPresentationMode())
        form.Show()
        For Each label In {"lblPencil", "lblArrow", "lblLine", "lblEllipse", "lblRectangle", "lblX", "lblSpotlight", "Label1", "Label3"}
            ' ToArgb compares the colour values alone, since Color equality also weighs whether a
            ' colour is named.
            Assert.NotEqual(form.BackColor.ToArgb(), CType(GetFriend(form, label), Label).ForeColor.ToArgb())
        Next
        form.Dispose()
    End Sub

    <Fact>
    Public Sub TheSavedToolIsTheOneSelectedAndKeepsItsBorderWhenHoveringAnother()
        ' gTelestrationTool lives in module Global, which all tests share, so its value is kept
        ' here and put back at the end. SetFriend turns the DrawFlags value into the field's enum
        ' if the types differ.
        Dim saved = GetFriend(CalmeTiaGlobal, "gTelestrationTool")
        SetFriend(CalmeTiaGlobal, "gTelestrationTool", SYRITRA.Telestration.DrawFlags.Arrow)
        Dim form As New frmTelestrationTools
        SetFriend(form, "mTelestration", New SYRITRA.Telestration.Telestration)
        SetFriend(form, "mPresentationMode", NewPresentationMode())
        form.Show()
        CallFriend(form, "picLineTool_MouseEnter", form, EventArgs.Empty)
        Assert.Equal(frmTelestrationTools.TelestrationTool.Arrow, form.curTool)
        Assert.Equal(BorderStyle.FixedSingle, CType(GetFriend(form, "picArrowTool"), PictureBox).BorderStyle)
        Assert.Equal(BorderStyle.None, CType(GetFriend(form, "picPencilTool"), PictureBox).BorderStyle)
        form.Dispose()
        SetFriend(CalmeTiaGlobal, "gTelestrationTool", saved)
    End Sub

End Class
