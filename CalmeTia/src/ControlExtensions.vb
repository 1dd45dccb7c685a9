''' <summary>
''' Runs an action on the control's UI thread: directly when already there, else through
''' Invoke (waits) or BeginInvoke (Async, does not wait).
''' </summary>
Module ControlExtensions

    <System.Runtime.CompilerServices.Extension()>
    Public Sub InvokeFormAction(form As Form, action As System.Action)
        If form.InvokeRequired Then
            form.Invoke(action)
        Else
            action()
        End If
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Sub InvokeControlAction(control As Control, action As System.Action)
        If control.InvokeRequired Then
            control.Invoke(action)
        Else
            action()
        End If
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Sub InvokeControlAction(Of T As Control)(control As T, action As Action(Of T))
        If control.InvokeRequired Then
            control.Invoke(action, control)
        Else
            action(control)
        End If
    End Sub

    ''' <summary>
    ''' The same with the control's type given: Me.InvokeControlAction(Of PlaySelectorControl)(...).
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Sub InvokeControlAction(Of TControl As Control)(control As Control, action As Action(Of TControl))
        InvokeControlAction(CType(control, TControl), action)
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Sub InvokeControlActionAsync(Of T As Control)(control As T, action As Action(Of T))
        If control.InvokeRequired Then
            control.BeginInvoke(action, control)
        Else
            action(control)
        End If
    End Sub

    ''' <summary>
    ''' Sets the control's text on its UI thread.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Sub SetTextThreadSafe(control As Control, text As String)
        control.InvokeControlAction(Sub() control.Text = text)
    End Sub

End Module
