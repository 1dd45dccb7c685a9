''' <summary>
''' Shows a dialog whose OK and Cancel link labels close it with the matching DialogResult. While an
''' Xbox 360 controller is connected, the labels show the A and B button images with left-aligned
''' text; otherwise they show no image and centered text. On load it subscribes to the Detected and
''' Removed events of gLorleNia, and it detaches those handlers when its window handle is destroyed,
''' so the shared object no longer calls into a closed dialog.
''' </summary>
Public Class MyDialog
    Private Sub SetButtons(Optional Connected As Boolean = False)

        ' A False argument is not trusted: controller 1 is queried directly, so after a Removed
        ' event the button images stay if that controller still reports connected.
        If Connected = False Then
            Connected = gLorleNia.XBox360ControllerConnected(LorleNia.XBox360Controller.XBox360Controller1)
        End If

        If Connected = True Then
            llOK.Image = My.Resources.ButtonA
            llOK.TextAlign = ContentAlignment.MiddleLeft
            llCancel.Image = My.Resources.ButtonB
            llCancel.TextAlign = ContentAlignment.MiddleLeft
        Else
            llOK.Image = Nothing
            llOK.TextAlign = ContentAlignment.MiddleCenter
            llCancel.Image = Nothing
            llCancel.TextAlign = ContentAlignment.MiddleCenter
        End If
    End Sub

    Private Sub Detected(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_DetectedEvent)
        SetButtons(True)
    End Sub

    Private Sub Removed(sender As Object, e As AxLorleNia._ILorleNiaAxEvents_RemovedEvent)
        SetButtons(False)
    End Sub

    Private Sub MyDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        util.ShowCursor()

        AddHandler gLorleNia.Detected, AddressOf Detected
        AddHandler gLorleNia.Removed, AddressOf Removed

        SetButtons(False)
    End Sub

    Private Sub MyDialog_HandleDestroyed(sender As Object, e As EventArgs) Handles MyBase.HandleDestroyed
        RemoveHandler gLorleNia.Detected, AddressOf Detected
        RemoveHandler gLorleNia.Removed, AddressOf Removed
    End Sub

    Private Sub OKClicked()
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub CancelClicked()
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub llOK_Click(sender As Object, e As EventArgs) Handles llOK.Click
        OKClicked()
    End Sub

    Friend Sub llOK_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llOK.LinkClicked
        OKClicked()
    End Sub

    Private Sub llCancel_Click(sender As Object, e As EventArgs) Handles llCancel.Click
        CancelClicked()
    End Sub

    Friend Sub llCancel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCancel.LinkClicked
        CancelClicked()
    End Sub

    ''' <summary>
    ''' Despite the name, the handler is attached to Deactivate; callers pass the same delegate to
    ''' UnsubscribeToActivate to detach it.
    ''' </summary>
    Friend Sub SubscribeToActivate(deactivateHandler As EventHandler)
        AddHandler Deactivate, deactivateHandler
    End Sub

    Friend Sub UnsubscribeToActivate(deactivateHandler As EventHandler)
        RemoveHandler Deactivate, deactivateHandler
    End Sub

End Class
