' Wraps a TextBox in a user control that pops up a borderless form listing suggestions beneath it.
' Every change to the inner text raises the control's TextChanged and, when Suggestions has items,
' refreshes and shows the popup, while Up and Down move the list selection. Enter, a double-click
' in the list, or the controller A button copy the selected pair's Value into the textbox. The
' change handler is detached during that write so the popup stays closed. The popup is a separate
' top-level form, so it is repositioned in screen coordinates whenever the text or the control's
' location changes.
Imports System.ComponentModel
Imports GarnoNex.[Global]

Public Class GuidedTextBox
    Inherits UserControl

#Region "Properties"


    ''' <summary>
    ''' Created on first read so callers can Add without assigning a list. The change handler reads
    ''' the field directly, so a list that was never read or set means no popup.
    ''' </summary>
    Private mSuggestions As List(Of DisplayValuePair)
    Public Property Suggestions() As List(Of DisplayValuePair)
        Get
            If mSuggestions Is Nothing Then
                mSuggestions = New List(Of DisplayValuePair)
            End If
            Return mSuggestions
        End Get
        Set(ByVal value As List(Of DisplayValuePair))
            mSuggestions = value
        End Set
    End Property

    ''' <summary>
    ''' Writes go to the inner TextBox, and once handlers are attached in OnCreateControl they run
    ''' the suggestion logic just as typing does.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return UserTextBox.Text
        End Get
        Set(ByVal value As String)
            UserTextBox.Text = value
        End Set
    End Property

    Public Property MaxLength() As Integer
        Get
            Return UserTextBox.MaxLength
        End Get
        Set(ByVal value As Integer)
            UserTextBox.MaxLength = value
        End Set
    End Property

    Public ReadOnly Property DroppedDown() As Boolean
        Get
            Return DropDown.Visible
        End Get
    End Property

    ''' <summary>
    ''' A separate Form rather than a child control, so its Location is in screen coordinates.
    ''' </summary>
    Private WithEvents DropDown As New GuidedTextBoxDropDown
    Private WithEvents UserTextBox As New TextBox

    Protected Overrides Sub OnCreateControl()

        With UserTextBox
            .Name = "text"
            .Size = New System.Drawing.Size(337, 26)
            .Location = New System.Drawing.Point(0, 0)
            'can be bound later on with .DataBindings.Add()
            Me.Controls.Add(UserTextBox)
            ' Removing each handler before adding it keeps it attached only once even if this
            ' method runs again.
            RemoveHandler .TextChanged, AddressOf TextBoxChangedHandler
            RemoveHandler .KeyDown, AddressOf TextBoxKeyDownHandler
            AddHandler .TextChanged, AddressOf TextBoxChangedHandler
            AddHandler .KeyDown, AddressOf TextBoxKeyDownHandler
        End With

        With DropDown
            ' Places the popup one pixel left of the textbox and one pixel above its bottom edge.
            ' With the textbox at (0,0) and 26 high, the client point is (-1,25), which is then
            ' converted to screen coordinates.
            .Location = UserTextBox.PointToScreen(New Point(UserTextBox.Location.X - 1, UserTextBox.Location.Y + UserTextBox.Size.Height - 1))
            .Hide()
            RemoveHandler .mListBox.KeyDown, AddressOf ListBoxKeyDownHandler
            AddHandler .mListBox.KeyDown, AddressOf ListBoxKeyDownHandler
            RemoveHandler .mListBox.MouseDoubleClick, AddressOf ListBoxMouseDoubleClick
            AddHandler .mListBox.MouseDoubleClick, AddressOf ListBoxMouseDoubleClick
        End With

        MyBase.OnCreateControl()
    End Sub

#End Region

#Region "Key/Button"
    Friend Sub PressKey(ByVal key As Keys)
        If DropDown.Visible Then
            DropDown.PressKey(key)
        End If
    End Sub

    ''' <summary>
    ''' A commits the highlighted suggestion the same way Enter does; B only closes the popup and
    ''' leaves the typed text as it is.
    ''' </summary>
    Friend Sub PressButton(ByVal button As LorleNia.XBox360Button)
        Select Case button
            Case LorleNia.XBox360Button.A
                If DropDown.Visible Then
                    DropDown.Hide()
                    ' Detached so that writing the chosen value does not rerun
                    ' TextBoxChangedHandler and reopen the popup. The caret then goes to the end,
                    ' and TextChanged is raised by hand so listeners still see the change.
                    RemoveHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
                    UserTextBox.Text = DropDown.GetSelectedValue
                    AddHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
                    UserTextBox.SelectionStart = UserTextBox.Text.Length
                    UserTextBox.SelectionLength = 0
                    OnTextChanged(New EventArgs)
                End If
            Case LorleNia.XBox360Button.B
                If DropDown.Visible Then
                    DropDown.Hide()
                End If
        End Select
    End Sub
#End Region

#Region "Handles"
    Private Sub TextBoxKeyDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            ' Marked handled so the textbox ignores them; while the popup is open they step its
            ' selection instead.
            Case Keys.Up, Keys.Down
                e.Handled = True
                If DropDown.Visible Then DropDown.PressKey(e.KeyCode)
        End Select
    End Sub

    ''' <summary>
    ''' Reached only from ProcessKeyPreview, for Enter. With the popup open it commits the
    ''' selection; with the popup closed, Enter is passed on as the control's own KeyDown.
    ''' </summary>
    Private Sub TextBoxKeyPreviewHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            If DropDown.Visible Then
                DropDown.PressKey(e.KeyCode)
                If e.KeyCode = Keys.Enter Then
                    DropDown.Hide()
                    RemoveHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
                    UserTextBox.Text = DropDown.GetSelectedValue
                    AddHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
                    UserTextBox.SelectionStart = UserTextBox.Text.Length
                    UserTextBox.SelectionLength = 0
                    OnTextChanged(e)
                End If
            Else
                OnKeyDown(e)
            End If
        End If
    End Sub

    Private Sub TextBoxChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        OnTextChanged(e)

        ' The whole list is shown regardless of the typed text. ToArray gives the list box a
        ' snapshot, so later edits to Suggestions appear only after the next text change.
        If Not mSuggestions Is Nothing AndAlso mSuggestions.Count > 0 Then
            DropDown.DataSource = Suggestions.ToArray
            DropDown.Show()
            DropDown.TopMost = True
            UserTextBox.Focus()
        Else
            DropDown.Hide()
        End If

    End Sub

#End Region

#Region "Weird Key Handling"

    Protected Overrides Function ProcessKeyPreview(ByRef m As System.Windows.Forms.Message) As Boolean
        ' &H102 is WM_CHAR. An Enter character is diverted to TextBoxKeyPreviewHandler, and every
        ' other message goes to the base class.
        If m.Msg = &H102 AndAlso CType(m.WParam, Integer) = Keys.Enter Then
            TextBoxKeyPreviewHandler(Me, New KeyEventArgs(Keys.Enter))
        Else
            Return MyBase.ProcessKeyPreview(m)
        End If
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub


#End Region

#Region "Inherited"
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        'make sure the list is under the textbox if the textbox is changed...especially by a new list selection
        DropDown.Location = UserTextBox.PointToScreen(New Point(UserTextBox.Location.X - 1, UserTextBox.Location.Y + UserTextBox.Size.Height - 1))
        MyBase.OnTextChanged(e)
    End Sub
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
    End Sub
    Protected Overrides Sub OnLocationChanged(e As EventArgs)
        ' Keeps the popup under the textbox when the control moves within its parent.
        DropDown.Location = UserTextBox.PointToScreen(New Point(UserTextBox.Location.X - 1, UserTextBox.Location.Y + UserTextBox.Size.Height - 1))
        MyBase.OnLocationChanged(e)
    End Sub
#End Region

#Region "Public Methods"
    Friend Sub CloseDropDown()
        DropDown.Hide()
    End Sub
#End Region


#Region "DropDown events"
    ''' <summary>
    ''' Enter pressed while focus is in the list commits the selection; other keys keep the list's
    ''' default handling.
    ''' </summary>
    Private Sub ListBoxKeyDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            DropDown.Visible = False
            If e.KeyCode = Keys.Enter Then
                DropDown.Hide()
                RemoveHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
                UserTextBox.Text = DropDown.GetSelectedValue
                AddHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
                UserTextBox.SelectionStart = UserTextBox.Text.Length
                UserTextBox.SelectionLength = 0
                OnTextChanged(e)
            End If
        End If
    End Sub

    Private Sub ListBoxMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        DropDown.Hide()
        RemoveHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
        UserTextBox.Text = DropDown.GetSelectedValue
        AddHandler UserTextBox.TextChanged, AddressOf TextBoxChangedHandler
        UserTextBox.SelectionStart = UserTextBox.Text.Length
        UserTextBox.SelectionLength = 0
        OnTextChanged(e)
    End Sub
#End Region

End Class

''' <summary>
''' Display is the text shown in the popup list and Value is what gets written into the textbox,
''' through the list box's DisplayMember and ValueMember.
''' </summary>
<Serializable()>
Public Class DisplayValuePair
    Private mDisplay As String
    Private mValue As String

    Public Property Display() As String
        Get
            Return mDisplay
        End Get
        Set(ByVal value As String)
            mDisplay = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return mValue
        End Get
        Set(ByVal value As String)
            mValue = value
        End Set
    End Property

    Public Sub New(ByVal d As String, ByVal v As String)
        Me.Display = d
        Me.Value = v
    End Sub

End Class


<Serializable()>
Public Class GuidedTextBoxDropDown
    Inherits Form

    ''' <summary>
    ''' Friend so that GuidedTextBox can attach its key and double-click handlers directly.
    ''' </summary>
    Friend WithEvents mListBox As New ListBox

    Public Property ListBoxWidth() As Integer
        Get
            Return mListBox.Width
        End Get
        Set(ByVal value As Integer)
            mListBox.Width = value
        End Set
    End Property

    Public Property DataSource() As Object
        Get
            Return mListBox.DataSource
        End Get
        Set(ByVal value As Object)
            mListBox.DataSource = value
        End Set
    End Property

    Public Sub New()
        Me.Visible = False
        Controls.Add(mListBox)

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' A manual start position lets the Location set by GuidedTextBox take effect when the
        ' popup is shown.
        Me.StartPosition = FormStartPosition.Manual

        With mListBox
            .Font = New Font(.Font.Name, 12)
            ' These strings must match the DisplayValuePair property names, or binding will not
            ' find them.
            .DisplayMember = "Display"
            .ValueMember = "Value"
            .Name = "dropdown"
            .BorderStyle = BorderStyle.FixedSingle
            .Dock = DockStyle.Fill
        End With

        ' The form's starting size becomes its minimum, and it can grow at most to the size of the
        ' primary screen.
        Me.MinimumSize = New System.Drawing.Size(Me.Width, Me.Height)
        Me.MaximumSize = New System.Drawing.Size(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)

        AddHandler mListBox.DataSourceChanged, AddressOf ItemsChangedResize
    End Sub


#Region "Resize"
    ''' <summary>
    ''' Each new data source switches the form to grow-and-shrink auto-sizing, still bounded by the
    ''' minimum and maximum sizes set in the constructor.
    ''' </summary>
    Private Sub ItemsChangedResize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.AutoSize = True
        Me.SetAutoSizeMode(AutoSizeMode.GrowAndShrink)
    End Sub
#End Region


#Region "Inherited"
    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
    End Sub
#End Region

#Region "Key/Value Press"
    ''' <summary>
    ''' Moves one step and stops at the ends, with no wrap-around. With three items at index 2, Down
    ''' does nothing; with no selection (-1), Up does nothing and Down selects index 0.
    ''' </summary>
    Friend Sub PressKey(ByVal keyCode As Keys)
        If keyCode = Keys.Up AndAlso mListBox.SelectedIndex > 0 Then
            mListBox.SelectedIndex -= 1
        End If
        If keyCode = Keys.Down AndAlso mListBox.SelectedIndex < mListBox.Items.Count - 1 Then
            mListBox.SelectedIndex += 1
        End If
    End Sub

    Public Function GetSelectedValue() As String
        ' SelectedValue is the Value of the selected pair, through ValueMember.
        Return mListBox.SelectedValue.ToString
    End Function
#End Region

#Region "Weird Key Handling"

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub


#End Region


End Class
