Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Holds one listening UdpClient at a time and sends through separate sockets; text travels as
''' UTF-8.
''' </summary>
Public Class UDPSocket

    #Region "Declaration Section"

    Public Event MessageReceived(ByVal Message As String, ByVal PortNumber As Long, ByVal IPAddress As IPAddress)
    Friend mReadPort As Long
    Friend mUDPClient As UdpClient

    Const DELIMITER As String = "¸"
    Friend lExpectedNumber As Long


    #End Region

    #Region "Public Methods"


    Public Sub SendMessage(ByVal Message As String, _
      ByVal PortNumber As Long, _
      ByVal IPAddress As IPAddress)

        ' Set up variables
        Dim bytData() As Byte = New Text.UTF8Encoding().GetBytes(Message)
        Try ' Send typed message
            Dim MyEndPoint As New IPEndPoint(IPAddress, PortNumber)
            ' IPv4 only, with a new socket per message; an IPv6 address ends in the message box
            ' below.
            Dim MySocket As New Socket(AddressFamily.InterNetwork, _
              SocketType.Dgram, _
              ProtocolType.Udp)

            MySocket.SendTo(bytData, MyEndPoint)
        Catch ex As Exception ' Sending message failed
            MsgBox("Error sending message to '" & _
              IPAddress.ToString & "'.", _
              MsgBoxStyle.Exclamation, "Collaboration Mode")
        End Try
    End Sub


    Public Sub ReadPort(ByVal PortNumber As Long)
        Try ' Set up endpoint to listen for messages
            ' Binds on all interfaces; a port already in use ends in the error box with nothing
            ' listening.
            Dim LocalEndPoint As New IPEndPoint(IPAddress.Any, PortNumber)
            mUDPClient = New UdpClient(LocalEndPoint)

            mReadPort = PortNumber

            mUDPClient.Client.ReceiveBufferSize = 81920

            ' Listen for messages - asynchronously
            mUDPClient.BeginReceive(AddressOf ReceiveCallback, mUDPClient)

        Catch ex As Exception ' Error listening for messages
            MsgBox("Error reading data on port " & _
              PortNumber & ".", MsgBoxStyle.Exclamation, _
              "Collaboration Mode")
        End Try
    End Sub


    ''' <summary>
    ''' Runs on a worker thread, so MessageReceived handlers must marshal to the UI themselves.
    ''' </summary>
    Public Sub ReceiveCallback(ByVal ar As IAsyncResult)
        Try ' Set up variables
            Dim u As UdpClient = CType(ar.AsyncState, UdpClient)
            Dim e As IPEndPoint = New IPEndPoint(IPAddress.Any, mReadPort)

            Try
                Dim m As Byte() = u.EndReceive(ar, e)

                ' Message received
                RaiseEvent MessageReceived(Text.Encoding.UTF8.GetString(m), mReadPort, e.Address)

            Finally
                ' Listening goes on after a failed receive or a failing handler; only a closed
                ' port, where BeginReceive throws, ends the receive loop.
                u.BeginReceive(AddressOf ReceiveCallback, u)
            End Try

        Catch ex As Exception ' Receiving message failed
        End Try
    End Sub


    ''' <summary>
    ''' Closes the single listening client whatever PortNumber is passed; -1 marks that no port is
    ''' open.
    ''' </summary>
    Public Sub ClosePort(ByVal PortNumber As Long)
        Try
            mReadPort = -1
            ' Close port used for reading
            If mUDPClient IsNot Nothing Then
                mUDPClient.Client.Close()
                mUDPClient.Close()
                mUDPClient = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub


    Public Sub CloseAllPorts()
        Try
            mReadPort = -1
            ' Close port used for reading
            If mUDPClient IsNot Nothing Then
                mUDPClient.Client.Close()
                mUDPClient.Close()
                mUDPClient = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub

    #End Region

End Class
