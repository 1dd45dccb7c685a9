Imports System.Net
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.ServiceModel.Security
Imports CalmeTia.MediaOrganizerService

Public Class MediaOrganizerServiceClientFactory
    Private Shared mMainForm As Form


    Private Shared client As MediaOrganizerService.MediaOrganizerServiceClient

    ''' <summary>
    ''' CloseClient should be called when the service reference is no longer needed.  This is the recommended way to create and close service clients according to Micorosft.
    ''' Note:  A session-based connection is being used to reduce the amount of time used for establishing connections.
    ''' </summary>
    Public Shared Sub CloseClient()
        If client IsNot Nothing Then
            Try
                client.Close()
            Catch
                client.Abort()
            End Try

            client = Nothing
        End If
    End Sub

    Public Shared Function CreateMediaOrganizerServiceClient(ByRef mainForm As Form, showLogin As Boolean) As IMediaOrganizerService
        ' The form is kept so that later credential prompts can be marshalled to its UI thread.
        mMainForm = mainForm

        'Close, dispose of, and create the client
        Call CloseClient()
        client = CreateClient()

        'Create the Credential object required for logging in to the cloud services
        Dim credentials As New frmCloudCredentialDiscovery(client.ClientCredentials.UserName, gTabletMode)

        'Show the dialog if this is called through the button and/or there are not yet saved credentials
        If (showLogin OrElse credentials.HasStoredCredentials = False) Then
            AskForUserCredentials(credentials)
        End If

        'Set the global cloud username that will be used throughout the application
        gCloudusername = client.ClientCredentials.UserName.UserName

        'THIS IS AN ACTUAL REQUEST
        'Try to login up to 3 times; errors are only reported on the last attempt
        Dim throwException As Boolean = False
        ' Attempts 1 and 2 pass throwException = False, so their failures are silent and re-prompt for
        ' credentials. After the second failure throwException becomes True, so a third failure throws the
        ' detailed error. A successful attempt leaves the loop with the opened client.
        For i = 0 To 2
            If TryLogin(client, throwException) Then Exit For

            'Replace the client
            client.Abort()
            client = Nothing
            ' A client whose Open failed is faulted and cannot be reopened, so each retry needs a
            ' fresh client and a fresh credential dialog bound to it.
            client = CreateClient()

            credentials = New frmCloudCredentialDiscovery(client.ClientCredentials.UserName, gTabletMode)

            AskForUserCredentials(credentials)

            If i = 1 Then throwException = True
        Next

        gCloudusername = client.ClientCredentials.UserName.UserName

        Return TryCast(CType(client.ChannelFactory.CreateChannel(), IClientChannel), MediaOrganizerService.IMediaOrganizerService)

    End Function

    Private Shared Function CreateClient() As MediaOrganizerService.MediaOrganizerServiceClient
        'Create the endpoint Uri to connect to the cloud service
        Dim uri As New Uri(gCloudServiceURL)

        'Initialize the connection to the cloud service
        Dim endpoint As New EndpointAddress(uri)
        ' The name must match an endpoint configured in the application config. The address from
        ' gCloudServiceURL replaces the configured address.
        Dim client As New MediaOrganizerService.MediaOrganizerServiceClient("WSHttpBinding_IMediaOrganizerService", endpoint)

        'Append the custom endpoint behavior to include the session-based authentication headers.
        Dim EndpointBehavior As New SimpleEndpointBehavior
        ' Endpoint behaviors must be added before the client opens. The endpoint description is
        ' fixed once the channel is built.
        client.Endpoint.Behaviors.Add(EndpointBehavior)

        'Increase the DataContractSerializer payloads since many records are needed to return to the client.
        Dim dcSerializer = client.Endpoint.Behaviors.Find(Of DataContractSerializerOperationBehavior)()
        ' DataContractSerializerOperationBehavior is normally attached to each operation rather
        ' than to the endpoint, so this branch usually sets the limit operation by operation.
        If dcSerializer Is Nothing Then
            Dim contractDesc = client.Endpoint.Contract
            Dim operations = contractDesc.Operations
            For Each operationDescription In operations
                dcSerializer = operationDescription.Behaviors.Find(Of DataContractSerializerOperationBehavior)()
                If dcSerializer Is Nothing Then
                    dcSerializer = New DataContractSerializerOperationBehavior(operationDescription)
                    operationDescription.Behaviors.Add(dcSerializer)
                End If
                dcSerializer.MaxItemsInObjectGraph = Int32.MaxValue 'This increases the default value from 65,536 to 2,147,483,647
            Next
        Else
            dcSerializer.MaxItemsInObjectGraph = Int32.MaxValue 'This increases the default value from 65,536 to 2,147,483,647
            dcSerializer.IgnoreExtensionDataObject = True 'This ignore extra stuff from the server so the client does not have to get updated
        End If

        Return client
    End Function

    Private Shared Sub AskForUserCredentials(ByRef credentialForm As frmCloudCredentialDiscovery)
        Dim result As DialogResult
        If mMainForm.InvokeRequired Then
            ' The dialog must run on the thread that owns the main form, so calls from a worker
            ' thread are marshalled through Invoke, which returns the DialogResult as Object.
            result = mMainForm.Invoke(New Func(Of DialogResult)(AddressOf credentialForm.ShowDialog))
        Else
            result = credentialForm.ShowDialog()
        End If

        If result <> Windows.Forms.DialogResult.OK Then
            ' Cancelling the dialog throws, which ends the whole create/login sequence, including
            ' any remaining retries.
            Throw New Exception("Operation canceled by user.")
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when throwException is False. Otherwise it either returns True or throws.
    ''' </summary>
    Private Shared Function TryLogin(ByRef targetclient As MediaOrganizerServiceClient,
                                     Optional throwException As Boolean = True) As Boolean

        Dim success As Boolean = False
        Dim message As String = "Unable to open a connection to the cloud server: "

        Try
            targetclient.Open()
            success = True

        Catch ex As MessageSecurityException
            If throwException Then
                ' These checks match exception message text, so the specific hints only appear
                ' when the inner message contains these exact phrases. Anything else falls through
                ' to the credentials message.
                If (ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message.Contains("The security timestamp is invalid because its creation time")) OrElse
                   (ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message.Contains("An error occurred when verifying security for the message.")) Then

                    Throw New Exception(message & " Message security check failed." & Environment.NewLine & Environment.NewLine &
                                        "Please verify your windows date and time.")

                ElseIf ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message.Contains("401") Then
                    Throw New Exception(message & " Unauthorized." & Environment.NewLine & Environment.NewLine &
                                        "This is possibly caused by a locked windows account.")

                Else
                    Throw New Exception(message & " This Is due to incorrect user credentials." & Environment.NewLine & Environment.NewLine &
                                        "Multiple failed log-in attempts may result in an account lock.")

                End If
            End If

        Catch ex As EndpointNotFoundException
            If throwException Then
                Throw New Exception(message & "No endpoint found.  Please make sure you are connected to the internet.")
            End If

        Catch ex As Exception
            If throwException Then
                message = message & ex.Message & Environment.NewLine

                If ex.InnerException IsNot Nothing Then
                    message = message & ex.InnerException.Message & Environment.NewLine
                End If

                Throw New Exception(message & Environment.NewLine & "Please try again.  If the error persists, please contact IT Support.")
            End If
        End Try

        Return success
    End Function

End Class

Friend Class SimpleMessageInspector
    Implements IClientMessageInspector

    Public Sub AfterReceiveReply(ByRef reply As Channels.Message, correlationState As Object) Implements IClientMessageInspector.AfterReceiveReply
    End Sub

    Public Function BeforeSendRequest(ByRef request As Channels.Message, channel As IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest
        Dim httpReq As HttpRequestMessageProperty

        ' An existing HTTP request property is reused so that headers already set by other code
        ' are kept.
        If request.Properties.ContainsKey(HttpRequestMessageProperty.Name) Then
            httpReq = TryCast(request.Properties(HttpRequestMessageProperty.Name), HttpRequestMessageProperty)
            If httpReq Is Nothing Then
                httpReq = New HttpRequestMessageProperty
                request.Properties.Add(HttpRequestMessageProperty.Name, httpReq)
            End If
        Else
            httpReq = New HttpRequestMessageProperty
            request.Properties.Add(HttpRequestMessageProperty.Name, httpReq)
        End If

        ' This runs for every outgoing request on every channel built from this endpoint.
        httpReq.Headers.Add("Proxy-Support", "Session-Based-Authentication")

        ' No correlation state is needed because AfterReceiveReply does nothing.
        Return Nothing
    End Function
End Class

Public Class SimpleEndpointBehavior
    Implements IEndpointBehavior

    Public Sub AddBindingParameters(endpoint As ServiceEndpoint, bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub

    Public Sub ApplyClientBehavior(endpoint As ServiceEndpoint, clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        ' Only client-side inspection is wired up, so the dispatch hooks stay empty.
        clientRuntime.MessageInspectors.Add(New SimpleMessageInspector())
    End Sub

    Public Sub ApplyDispatchBehavior(endpoint As ServiceEndpoint, endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub

    Public Sub Validate(endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub
End Class
