' Presenter-side window for a collaboration session, driven by the shared PresentationMode object,
' which must be assigned before the form loads. On load it lists that object's comma-separated
' addresses. A timer rebuilds the attendee list whenever the object marks it changed. A
' right-click menu promotes the clicked attendee to presenter. The exit button and a user close
' both ask for confirmation before raising exitPresenter, and setting ShutDown skips that prompt
' on close.
Imports Telerik.WinControls

Public Class frmPresentation

    Friend PresentationMode As PresentationMode
    Friend ShutDown As Boolean
    Friend Event exitPresenter()
    Friend mHideRegainControlMenu As Boolean

    Private Sub frmPresentation_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user is confirmed; other close reasons pass through without
        ' raising exitPresenter.
        If Not ShutDown Then
            If e.CloseReason = CloseReason.UserClosing Then
                If RadMessageBox.Show(Me.ParentForm, "Are you sure you want to exit presenter mode and end the collaboration session?", "Exit Collaboration Mode?", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question) = Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                    Exit Sub
                Else
                    ' The flag is set before the event is raised so that handlers of exitPresenter
                    ' already see it.
                    mHideRegainControlMenu = True
                    RaiseEvent exitPresenter()
                End If
            End If
        End If
    End Sub

    Private Sub frmPresentation_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Empty entries are skipped below, so for example "a,,b," adds just "a" and "b".
        Dim sArray As String() = Me.PresentationMode.IPAddresses.Split(",")
        Me.KeyPreview = True
        For i = 0 To UBound(sArray)
            If sArray(i) <> "" Then
                lstIPAddresses.Items.Add(sArray(i))
            End If
        Next

        RadMessageBox.SetThemeName("CrystalDark")
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Dim vAttendee As PresentationAttendee
        Dim vListViewItem As Telerik.WinControls.UI.ListViewDataItem

        ' The dirty flag is polled on each tick and cleared after the rebuild, so the list is
        ' rebuilt once per change rather than on every tick.
        If PresentationMode.mAttendeesDirty = True Then
            lvwAttendees.Items.Clear()
            For Each vAttendee In PresentationMode.PresentationAttendees
                vListViewItem = New Telerik.WinControls.UI.ListViewDataItem(UCase(vAttendee.Name) & " on " & vAttendee.HostName)
                lvwAttendees.Items.Add(vListViewItem)
                ' The attendee kept in Tag is what the promote menu item reads back from the
                ' selection.
                vListViewItem.Tag = vAttendee
            Next
            PresentationMode.mAttendeesDirty = False
        End If
    End Sub

    Private Sub lvwAttendees_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwAttendees.MouseClick
        Try
            If e.Button = MouseButtons.Right Then
                Dim pnt As Point = New Point(e.X, e.Y)
                Dim lb As Telerik.WinControls.UI.RadListView = DirectCast(sender, Telerik.WinControls.UI.RadListView)
                ' If the click is not over an item, TryCast yields Nothing, reading Data throws,
                ' and the empty Catch means no menu appears.
                Dim vVisualItem As Telerik.WinControls.UI.BaseListViewVisualItem = TryCast(lb.ElementTree.GetElementAtPoint(pnt), Telerik.WinControls.UI.BaseListViewVisualItem)
                lb.SelectedItem = vVisualItem.Data
                cMnuPresentation.Show(lb.PointToScreen(pnt))          '**    get the absolute position
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PromoteToPresenterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PromoteToPresenterToolStripMenuItem.Click
        Dim vAttendee As PresentationAttendee

        ' Depends on the right-click having selected an item before the menu was shown.
        vAttendee = lvwAttendees.SelectedItems(0).Tag
        PresentationMode.PromoteAttendeeToPresenter(vAttendee)
    End Sub

    Private Sub btnExitPresenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitPresenter.Click
        If RadMessageBox.Show(Me.ParentForm, "Are you sure you want to exit presenter mode and end the collaboration session?", "Exit Collaboration Mode?", MessageBoxButtons.YesNo, Telerik.WinControls.RadMessageIcon.Question) = Windows.Forms.DialogResult.Yes Then
            mHideRegainControlMenu = True
            RaiseEvent exitPresenter()
        End If
    End Sub
End Class
