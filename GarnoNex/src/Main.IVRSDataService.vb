' Sends injury tags to a SOAP web service through a client proxy with a single AddInjuryTag
' operation that takes four strings and returns a Boolean. The blocking call goes through Invoke.
' The Async overloads go through InvokeAsync with a callback that is cached, and that callback
' raises AddInjuryTagCompleted with the results wrapped in AddInjuryTagCompletedEventArgs. The
' endpoint URL comes from application settings. The shadowed Url and UseDefaultCredentials
' properties share one flag so that moving from a localhost endpoint to a remote one turns off
' default credentials that were enabled automatically rather than by the caller.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports AxLorleNia
Imports System.IO.Ports
Imports System.Threading.Thread
Imports GarnoNex.Utility.AssemblyInfo
Imports System.Xml.XPath

Imports GarnoNex.VideoEdit
Imports SYRITRAControls
Imports GarnoNex.info.syritra.www
Imports SelveTec

Namespace info.syritra.www

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Web.Services.WebServiceBindingAttribute(Name:="IVRSDataServiceSoap", [Namespace]:="http://tempuri.org/")>
    Partial Public Class IVRSDataService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Created on the first asynchronous call and reused afterwards, so every async call
        ''' completes through OnAddInjuryTagOperationCompleted.
        ''' </summary>
        Private AddInjuryTagOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once a caller assigns UseDefaultCredentials or when the settings URL is not local;
        ''' the Url setter only clears credentials while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New()
            Me.Url = My.MySettings.Default.GarnoNex_info_syritra_www_IVRSDataService
            ' The order matters: the shadowed setter on the next line forces the flag to True, and
            ' the following line resets it to False so a later switch to a remote Url can still
            ' drop the credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = True) Then
                Me.UseDefaultCredentials = True
                Me.useDefaultCredentialsSetExplicitly = False
            Else
                Me.useDefaultCredentialsSetExplicitly = True
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' For example, changing from localhost:8080 to a remote host clears credentials
                ' the constructor turned on, but not ones the caller set; MyBase is written
                ' directly so the flag is left unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = True) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = False)) _
                            AndAlso (Me.IsLocalFileSystemWebService(Value) = False)) Then
                    MyBase.UseDefaultCredentials = False
                End If
                MyBase.Url = Value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = Value
                Me.useDefaultCredentialsSetExplicitly = True
            End Set
        End Property

        Public Event AddInjuryTagCompleted As AddInjuryTagCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AddInjuryTag", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function AddInjuryTag(ByVal GameKey As String, ByVal TimeOfDay As String, ByVal Description As String, ByVal Frame As String) As Boolean
            ' Arguments are passed in the order of the SOAP message parts, and results(0) holds
            ' the returned Boolean.
            Dim results() As Object = Me.Invoke("AddInjuryTag", New Object() {GameKey, TimeOfDay, Description, Frame})
            Return CType(results(0), Boolean)
        End Function

        Public Overloads Sub AddInjuryTagAsync(ByVal GameKey As String, ByVal TimeOfDay As String, ByVal Description As String, ByVal Frame As String)
            Me.AddInjuryTagAsync(GameKey, TimeOfDay, Description, Frame, Nothing)
        End Sub

        Public Overloads Sub AddInjuryTagAsync(ByVal GameKey As String, ByVal TimeOfDay As String, ByVal Description As String, ByVal Frame As String, ByVal userState As Object)
            If (Me.AddInjuryTagOperationCompleted Is Nothing) Then
                Me.AddInjuryTagOperationCompleted = AddressOf Me.OnAddInjuryTagOperationCompleted
            End If
            Me.InvokeAsync("AddInjuryTag", New Object() {GameKey, TimeOfDay, Description, Frame}, Me.AddInjuryTagOperationCompleted, userState)
        End Sub

        Private Sub OnAddInjuryTagOperationCompleted(ByVal arg As Object)
            ' AddInjuryTagCompletedEvent is the event's backing delegate; it is Nothing when no
            ' handler is attached, so no event args are built then.
            If (Not (Me.AddInjuryTagCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddInjuryTagCompleted(Me, New AddInjuryTagCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing) _
                        OrElse (url Is String.Empty)) Then
                Return False
            End If
            ' A relative or malformed URL makes the Uri constructor throw, and that exception
            ' reaches the caller.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024) _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return True
            End If
            Return False
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0")>
    Public Delegate Sub AddInjuryTagCompletedEventHandler(ByVal sender As Object, ByVal e As AddInjuryTagCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2046.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class AddInjuryTagCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly builds these args, from the
        ''' InvokeCompletedEventArgs of a finished call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws if the call failed or was cancelled, so results(0) is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Boolean)
            End Get
        End Property
    End Class

End Namespace
