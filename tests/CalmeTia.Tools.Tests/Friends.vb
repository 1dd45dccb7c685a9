Imports System.Linq
Imports System.Reflection

''' <summary>
''' CalmeTia's members that the tools use are Friend (module Global, the forms' controls); the
''' tests reach them by name.
''' </summary>
Module Friends

    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>Module Global, for its g* fields and subs.</summary>
    Friend ReadOnly CalmeTiaGlobal As Type = GetType(CalmeTia.TaggingShortcut).Assembly.GetType("CalmeTia.Global", True)

    ''' <summary>The field or property name of target (an instance, or a Type for Shared and module members).</summary>
    Function GetFriend(target As Object, name As String) As Object
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType())
        Dim instance As Object = If(TypeOf target Is Type, Nothing, target)
        Dim field As FieldInfo = t.GetField(name, Any)
        Return If(field IsNot Nothing, field.GetValue(instance), t.GetProperty(name, Any).GetValue(instance, Nothing))
    End Function

    Sub SetFriend(target As Object, name As String, value As Object)
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType())
        Dim instance As Object = If(TypeOf target Is Type, Nothing, target)
        Dim field As FieldInfo = t.GetField(name, Any)
        If field IsNot Nothing Then
            If value IsNot Nothing AndAlso Not field.FieldType.IsInstanceOfType(value) Then
                value = If(field.FieldType.IsEnum, [Enum].ToObject(field.FieldType, value), Convert.ChangeType(value, field.FieldType))
            End If
            field.SetValue(instance, value)
        Else
            t.GetProperty(name, Any).SetValue(instance, value, Nothing)
        End If
    End Sub

    ''' <summary>Calls the method name of target (an instance, or a Type for Shared and module members).</summary>
    Function CallFriend(target As Object, name As String, ParamArray args() As Object) As Object
        Dim t As Type = If(TypeOf target Is Type, target, target.GetType())
        Dim instance As Object = If(TypeOf target Is Type, Nothing, target)
        Return t.InvokeMember(name, BindingFlags.InvokeMethod Or Any, Nothing, instance, args)
    End Function

    ''' <summary>
    ''' User.config of this process, where InsertConfigValue writes. Under Mono the folder follows
    ''' XDG_CONFIG_HOME, set here to one of the tests' own, as other test hosts share the default.
    ''' </summary>
    Friend ReadOnly UserConfigPath As String = OwnUserConfig()

    Private Function OwnUserConfig() As String
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "CalmeTia.Tools.Tests", "config"))
        Return IO.Path.Combine(IO.Path.GetDirectoryName(Application.UserAppDataPath), "User.config")
    End Function

    Function UserConfig() As Xml.XmlDocument
        Dim doc As New Xml.XmlDocument
        doc.Load(UserConfigPath)
        Return doc
    End Function

    ''' <summary>
    ''' Runs action, answering any message box it shows with the button named answer, or closing
    ''' it where there is none (one would wait for a click here), and handing other open forms to
    ''' look; returns the captions of those boxes.
    ''' </summary>
    Function MessageBoxesShownBy(action As System.Action, Optional answer As String = Nothing, Optional look As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If Not form.GetType().Name.Contains("MessageBox") Then
                                               If look IsNot Nothing Then look(form)
                                               Continue For
                                           End If
                                           shown.Add(form.Text)
                                           Dim button As Button = form.Controls.OfType(Of Button).FirstOrDefault(Function(b) answer IsNot Nothing AndAlso b.Text.Replace("&", "") = answer)
                                           If button IsNot Nothing Then button.PerformClick() Else form.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return shown
    End Function

    ''' <summary>Waits up to ten seconds for condition, pumping the form messages meanwhile.</summary>
    Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim until As Date = Now.AddSeconds(10)
        While Not condition()
            If Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return True
    End Function

End Module
