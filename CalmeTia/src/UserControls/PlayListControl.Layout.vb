Namespace UserControls
Partial Class PlayListControl

    ''' <summary>
    ''' The list of plays, filling the control.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rlvwPlayList = New Telerik.WinControls.UI.RadListView()

        'rlvwPlayList
        Me.rlvwPlayList.Name = "rlvwPlayList"
        Me.rlvwPlayList.Dock = DockStyle.Fill

        Me.Controls.Add(Me.rlvwPlayList)
        Me.Size = New Size(340, 400)
    End Sub

End Class
End Namespace
