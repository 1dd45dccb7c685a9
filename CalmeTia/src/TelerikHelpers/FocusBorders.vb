Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Reflection
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Namespace TelerikHelpers
    ''' <summary>
    ''' Namespace: CalmeTia.TelerikHelpers
    ''' Class: FocusBorders
    ''' 
    ''' SYRITRA Specification 21.3.12
    ''' </summary>
    ''' <remarks>
    ''' Creation Date: 4/19/2021
    ''' </remarks>
    Friend Module FocusBorders
        ''' <summary>
        ''' Saved borders are keyed by form type, parent name and control name, not by instance. Only list
        ''' views and tree views get an entry, and entries are never removed, so they outlive the
        ''' form they came from.
        ''' </summary>
        Private originalBorders As New Dictionary(Of String, BorderInfo)

        ''' <summary>
        ''' Method: AddFocusHandlers
        ''' </summary>
        ''' <param name="form"></param>
        ''' <remarks>
        ''' Creation Date: 4/20/2021
        ''' </remarks>
        Friend Sub AddFocusHandlers(ByVal form As System.Windows.Forms.Form)
            ' Only the form's direct children are listed here. AddFocusHandler recurses into
            ' nested containers itself.
            For Each ctl As Control In form.Controls
                FocusBorders.AddFocusHandler(ctl)
            Next

        End Sub
        ''' <summary>
        ''' Method: AddFocusHandler
        ''' 
        ''' Add focus handler to the given telerik control if it is capable of showing focus.
        ''' </summary>
        ''' <remarks>
        ''' Creation Date: 4/19/2021
        ''' </remarks>
        Friend Sub AddFocusHandler(ByVal control As Control)
            Dim lsv As RadListView
            Dim trv As RadTreeView
            '+ Loops through all controls on the form and checks to see if they are RadControls.
            '+ With each control that is a RadControl, check the type of control and assign it a 
            '+ focusbolder handler.
            If control.GetType.IsSubclassOf(GetType(RadControl)) Then
                ' Buttons and picture boxes need no saved border. Losing focus simply hides the
                ' border again.
                If TypeOf control Is RadButton Or TypeOf control Is RadPictureBox Then
                    AddHandlers(control)
                ElseIf TypeOf control Is RadListView Or
                        TypeOf control Is RadTreeView Then
                    AddHandlers(control)
                    ' The border is captured at registration, before any focus change, so
                    ' LostFocus can put back the designer's settings instead of guessing.
                    If TypeOf control Is RadListView Then
                        lsv = TryCast(control, RadListView)
                        If lsv IsNot Nothing Then
                            '- Save the current border info so that we can restore it when focus is lost.
                            AddControlBorderInfo(control, CType(lsv.ListViewElement, LightVisualElement).DrawBorder,
                                                 CType(lsv.ListViewElement, LightVisualElement).BorderDashStyle)
                        End If
                    ElseIf TypeOf control Is RadTreeView Then
                        trv = TryCast(control, RadTreeView)
                        If trv IsNot Nothing Then
                            '- Save the current border info so that we can restore it when focus is lost.
                            AddControlBorderInfo(control, CType(trv.TreeViewElement, LightVisualElement).DrawBorder,
                                                 CType(trv.TreeViewElement, LightVisualElement).BorderDashStyle)
                        End If
                    End If
                ElseIf Not SetProperty(control, "AllowShowFocusCues", True) Then
                    ' Handlers are attached only when the control has no AllowShowFocusCues
                    ' property. A control that has it gets the property set to True and no
                    ' handlers.
                    AddHandlers(control)
                End If
            End If
            '+ Loop through all controls and recursively call this method for them.
            For Each ctl As Control In control.Controls
                ' Recursion runs under every control, RadControl or not, so RadControls inside
                ' panels and group boxes are reached.
                AddFocusHandler(ctl)
            Next
        End Sub
        ''' <summary>
        ''' Method: GetControlKey
        ''' </summary>
        ''' <remarks>
        ''' Creation Date: 4/26/2021
        ''' </remarks>
        Private Function GetControlKey(ByVal control As Control) As String

            ' For example, a list view "lsvPlays" on panel "pnlSearch" of form type "App.FrmMain"
            ' gives "App.FrmMain.pnlSearch.lsvPlays".
            ' Parent must not be Nothing, or this throws. Two controls with equal names under
            ' equal-named parents on the same form type share one entry.
            Dim ownerForm As System.Windows.Forms.Form = control.FindForm()
            Dim formKey As String = If(ownerForm IsNot Nothing, ownerForm.GetType().FullName, String.Empty)
            Return formKey & "." & control.Parent.Name & "." & control.Name

        End Function

        ''' <summary>
        ''' Method: AddControlBorderInfo
        ''' </summary>
        ''' <remarks>
        ''' Creation Date: 4/26/2021
        ''' </remarks>
        Private Sub AddControlBorderInfo(ByVal control As Control,
                                         ByVal drawBorder As Boolean,
                                         ByVal borderDashStyle As DashStyle)
            Dim key As String = GetControlKey(control)
            ' The first capture wins. A repeat registration made while the dotted focus border is
            ' showing cannot overwrite the original.
            If Not originalBorders.ContainsKey(key) Then
                originalBorders.Add(key, New BorderInfo With {.DrawBorder = drawBorder, .BorderDashStyle = borderDashStyle})
            End If

        End Sub


        ''' <summary>
        ''' Method: AddHandlers
        ''' </summary>
        ''' <remarks>
        ''' Creation Date: 4/20/2021
        ''' </remarks>
        Private Sub AddHandlers(ByVal control As Control)

            '+ Add our handlers to the GotFocus and LostFocus events.
            RemoveHandler control.GotFocus, AddressOf GotFocusHandler
            ' Removing before adding keeps repeated registration from attaching the handler twice.
            ' RemoveHandler does nothing if the handler was not attached.
            AddHandler control.GotFocus, AddressOf GotFocusHandler
            RemoveHandler control.LostFocus, AddressOf LostFocusHandler
            AddHandler control.LostFocus, AddressOf LostFocusHandler

        End Sub

        ''' <summary>
        ''' Method: RemoveFocusHandlers
        ''' </summary>
        ''' <param name="form"></param>
        ''' <remarks>
        ''' Creation Date: 4/26/2021
        ''' </remarks>
        Friend Sub RemoveFocusHandlers(ByVal form As System.Windows.Forms.Form)

            For Each ctl As Control In form.Controls
                ' Mirrors AddFocusHandlers. Saved border entries stay in originalBorders after
                ' removal.
                RemoveFocusHandler(ctl)
            Next

        End Sub

        ''' <summary>
        ''' Method: RemoveFocusHandler
        ''' </summary>
        ''' <remarks>
        ''' Creation Date: 4/21/2021
        ''' </remarks>
        Friend Sub RemoveFocusHandler(ByVal control As Control)

            '+ Loops through all controls on the form and checks to see if they are RadControls.
            '+ With each control that is a RadControl, remove its focus border handlers.
            If control.GetType.IsSubclassOf(GetType(RadControl)) Then
                ' Removal is applied to every RadControl, whether or not handlers were ever added
                ' to it.
                RemoveHandler control.GotFocus, AddressOf GotFocusHandler
                RemoveHandler control.LostFocus, AddressOf LostFocusHandler
            End If

            For Each ctl As Control In control.Controls
                RemoveFocusHandler(ctl)
            Next

        End Sub

        ''' <summary>
        ''' Method: GotFocusHandler
        ''' </summary>
        ''' <remarks>
        ''' Creation Date: 4/20/2021
        ''' </remarks>
        Friend Sub GotFocusHandler(ByVal sender As Object, ByVal e As EventArgs)
            Dim selectedButton As RadButton
            Dim selectedPictureBox As RadPictureBox
            Dim treeView As RadTreeView
            Dim listView As RadListView

            '+ Based on the control that received focus, modify the ButtonElement 
            '+ as desired so that it shows with a dashed border
            If TypeOf sender Is RadButton Then
                selectedButton = TryCast(sender, RadButton)
                If selectedButton IsNot Nothing Then
                    ' Only visibility is undone on LostFocus. InnerColor stays Transparent
                    ' afterwards.
                    selectedButton.ButtonElement.BorderElement.Visibility = ElementVisibility.Visible
                    selectedButton.ButtonElement.BorderElement.InnerColor = Color.Transparent
                End If
            ElseIf TypeOf sender Is RadPictureBox Then
                selectedPictureBox = TryCast(sender, RadPictureBox)
                If selectedPictureBox IsNot Nothing Then
                    selectedPictureBox.ShowBorder = True
                End If
            ElseIf TypeOf sender Is RadListView Then
                listView = TryCast(sender, RadListView)
                If listView IsNot Nothing Then
                    ' The original style and DrawBorder were saved at registration, and LostFocus
                    ' restores them.
                    CType(listView.ListViewElement, LightVisualElement).BorderDashStyle = DashStyle.Dot
                    CType(listView.ListViewElement, LightVisualElement).DrawBorder = True
                End If
            ElseIf TypeOf sender Is RadTreeView Then
                treeView = TryCast(sender, RadTreeView)
                If treeView IsNot Nothing Then
                    CType(treeView.TreeViewElement, LightVisualElement).BorderDashStyle = DashStyle.Dot
                    CType(treeView.TreeViewElement, LightVisualElement).DrawBorder = True
                End If
            End If

        End Sub

        ''' <summary>
        ''' Method: LostFocusHandler
        ''' </summary>
        ''' <remarks>
        ''' Creation Date: 4/20/2021
        ''' </remarks>
        Friend Sub LostFocusHandler(ByVal sender As Object, ByVal e As EventArgs)
            Dim selectedButton As RadButton
            Dim selectedPictureBox As RadPictureBox
            Dim treeView As RadTreeView
            Dim listView As RadListView

            '+ Based on the control that lost focus, modify the ButtonElement as desired.
            If TypeOf sender Is RadButton Then
                selectedButton = TryCast(sender, RadButton)
                If selectedButton IsNot Nothing Then
                    selectedButton.ButtonElement.BorderElement.Visibility = ElementVisibility.Hidden
                End If
            ElseIf TypeOf sender Is RadPictureBox Then
                selectedPictureBox = TryCast(sender, RadPictureBox)
                If selectedPictureBox IsNot Nothing Then
                    selectedPictureBox.ShowBorder = False
                End If
            ElseIf TypeOf sender Is RadListView Then
                listView = TryCast(sender, RadListView)
                If listView IsNot Nothing Then
                    Dim originalListView As BorderInfo = Nothing
                    ' Restores exactly what was saved when AddFocusHandler registered this
                    ' control.
                    If originalBorders.TryGetValue(GetControlKey(listView), originalListView) Then
                        CType(listView.ListViewElement, LightVisualElement).BorderDashStyle = originalListView.BorderDashStyle
                        CType(listView.ListViewElement, LightVisualElement).DrawBorder = originalListView.DrawBorder
                    Else
                        ' A control with no saved entry, for example one wired to these handlers
                        ' directly, falls back. A dotted border becomes solid, and any other
                        ' border is switched off.
                        If CType(listView.ListViewElement, LightVisualElement).BorderDashStyle = DashStyle.Dot Then
                            CType(listView.ListViewElement, LightVisualElement).BorderDashStyle = DashStyle.Solid
                        Else
                            CType(listView.ListViewElement, LightVisualElement).DrawBorder = False
                        End If
                    End If
                End If
            ElseIf TypeOf sender Is RadTreeView Then
                treeView = TryCast(sender, RadTreeView)
                If treeView IsNot Nothing Then
                    Dim originalTreeView As BorderInfo = Nothing
                    ' Same restore-or-fallback rule as for list views.
                    If originalBorders.TryGetValue(GetControlKey(treeView), originalTreeView) Then
                        CType(treeView.TreeViewElement, LightVisualElement).BorderDashStyle = originalTreeView.BorderDashStyle
                        CType(treeView.TreeViewElement, LightVisualElement).DrawBorder = originalTreeView.DrawBorder
                    Else
                        If CType(treeView.TreeViewElement, LightVisualElement).BorderDashStyle = DashStyle.Dot Then
                            CType(treeView.TreeViewElement, LightVisualElement).BorderDashStyle = DashStyle.Solid
                        Else
                            CType(treeView.TreeViewElement, LightVisualElement).DrawBorder = False
                        End If
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Helper: SetProperty
        ''' </summary>
        ''' <param name="control"></param>
        ''' <param name="propertyName"></param>
        ''' <param name="value"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function SetProperty(ByVal control As Object, ByVal propertyName As String, ByVal value As Boolean) As Boolean
            ' Returns False, and changes nothing, when the type has no public property of that
            ' name.
            SetProperty = False

            Dim property_info As PropertyInfo
            property_info = control.GetType.GetProperty(propertyName)
            If property_info IsNot Nothing Then
                ' SetValue throws if the property is read-only or cannot take a Boolean.
                property_info.SetValue(control, value)
                SetProperty = True
            End If

        End Function

    End Module

    ''' <summary>
    ''' Snapshot of a list view's or tree view's border, taken before focus styling changes it.
    ''' </summary>
    Friend Class BorderInfo
        Public Property DrawBorder As Boolean
        Public Property BorderDashStyle As DashStyle

    End Class
End Namespace
