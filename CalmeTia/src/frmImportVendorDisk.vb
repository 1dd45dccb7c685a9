' Previews an XML list of MasterClip elements as a tree under a root labelled with mTargetNode,
' and lets the user choose whether the clips become multiple playlists or one. The caller must
' assign mNodeList and mTargetNode before showing the form, because Load builds the
' multiple-playlist preview straight away. Toggling the radio buttons rebuilds the tree in the
' matching layout. OK stores the choice in mImportMethod for the caller to read once the dialog
' closes.
Imports System.Xml
Public Class frmImportVendorDisk

    ''' <summary>
    ''' Only children named MasterClip are shown; other nodes in the list are skipped.
    ''' </summary>
    Friend mNodeList As XmlNodeList
    Friend mImportMethod As ImportMethod
    Friend mTargetNode As String

    Enum ImportMethod
        MultiplePlaylists
        SinglePlaylist
    End Enum

    Private Sub frmImportVendorDisk_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If gOldUI Then
            BackColor = System.Drawing.SystemColors.Control
            SetOldUIChildren(Me.Controls)
        End If

        PreviewMultiple()
    End Sub

    Private Sub PreviewMultiple()
        Try
            trvPreview.BeginUpdate()
            Me.Cursor = Cursors.WaitCursor

            trvPreview.Nodes.Clear()


            Dim rootNode As TreeNode = trvPreview.Nodes.Add(mTargetNode)

            For Each xmlMaster As XmlNode In mNodeList
                If xmlMaster.Name = "MasterClip" Then

                    ' Get Mastercip Name
                    Dim xmlName As String = xmlMaster.Attributes.GetNamedItem("Name").Value

                    ' Create Master Node
                    Dim masterNode As TreeNode = rootNode.Nodes.Add(xmlName)

                    ' Get and Add Clip Events
                    For i As Integer = 0 To xmlMaster.ChildNodes(0).ChildNodes.Count - 1
                        ' Events are counted from the first child element of the MasterClip, so
                        ' three events there yield numbered children 1, 2 and 3.
                        masterNode.Nodes.Add(CStr(i + 1))
                    Next
                    masterNode.Expand()
                End If
            Next

            rootNode.Expand()
            rootNode.EnsureVisible()
        Catch ex As Exception
            ' A MasterClip without a Name attribute or without any child element ends up here;
            ' Finally still resumes tree painting and resets the cursor.
            NFLMessageBox.Messagebox.Show("Error previewing Vendor Disk Import.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            trvPreview.EndUpdate()
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub


    Private Sub PreviewSingle()
        Try
            trvPreview.BeginUpdate()
            Me.Cursor = Cursors.WaitCursor

            trvPreview.Nodes.Clear()

            Dim rootNode As TreeNode = trvPreview.Nodes.Add(mTargetNode)

            For Each xmlMaster As XmlNode In mNodeList
                If xmlMaster.Name = "MasterClip" Then
                    Dim xmlName As String = xmlMaster.Attributes.GetNamedItem("Name").Value


                    ' Get and Add Clip Events
                    For i As Integer = 0 To xmlMaster.ChildNodes(0).ChildNodes.Count - 1
                        ' Each event adds a root-level node carrying its clip's name, so a clip
                        ' with three events appears three times in one flat list.
                        rootNode.Nodes.Add(xmlName)
                    Next


                End If
            Next

            rootNode.Expand()
            rootNode.EnsureVisible()
        Catch ex As Exception
            NFLMessageBox.Messagebox.Show("Error previewing Vendor Disk Import.", gAppName, NFLMessageBox.Messagebox.MessageBoxButtons.OK, MessageBoxIcon.Exclamation, ex)
        Finally
            trvPreview.EndUpdate()
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    Private Sub radMultiple_CheckedChanged(sender As Object, e As EventArgs) Handles radMultiple.CheckedChanged
        ' CheckedChanged fires on unchecking as well as checking; this guard leaves the tree alone
        ' while no list is assigned.
        If mNodeList Is Nothing Then Exit Sub

        PreviewMultiple()
    End Sub

    Private Sub radSingle_CheckedChanged(sender As Object, e As EventArgs) Handles radSingle.CheckedChanged
        If mNodeList Is Nothing Then Exit Sub

        PreviewSingle()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Any state other than radMultiple being checked maps to SinglePlaylist.
        If radMultiple.Checked Then
            mImportMethod = ImportMethod.MultiplePlaylists
        Else
            mImportMethod = ImportMethod.SinglePlaylist
        End If


        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
