''' <summary>
''' The IPTV channel list, read from the Channels_Path setting (a URL or a file). Each list read is
''' kept in Channels.xml beside ChannelsTuner.xml; when the path can't be read, mEx holds the error
''' and that copy is used.
''' </summary>
Public Class ChannelsClass

    Private mChannels As New List(Of Channel)
    Private mXmlPath As String = String.Format("{0}\Channels.xml", IO.Directory.GetParent(Application.UserAppDataPath).ToString)
    Friend mEx As Exception = Nothing

    Public ReadOnly Property Channels As List(Of Channel)
        Get
            Return mChannels
        End Get
    End Property

    ''' <summary>
    ''' The channel whose Position is the saved LastChannelViewed; Nothing when none matches.
    ''' </summary>
    Property LastChannelViewed As Channel
        Get
            Return mChannels.Find(Function(ch) ch.Position = gConfiguration.LastChannelViewed)
        End Get
        Set(value As Channel)
            gConfiguration.LastChannelViewed = value.Position
        End Set
    End Property

    Sub New(ByVal path As String)
        Try
            Load(path)
            Save()
        Catch ex As Exception
            mEx = ex
            mChannels.Clear()
            If IO.File.Exists(mXmlPath) Then Load(mXmlPath)
        End Try
    End Sub

    Friend Sub Save()
        Dim xmlWriter As New Xml.XmlTextWriter(mXmlPath, System.Text.Encoding.UTF8)

        xmlWriter.WriteStartDocument()
        xmlWriter.WriteStartElement("Channels")
        For Each ch In mChannels
            xmlWriter.WriteStartElement("Channel")
            xmlWriter.WriteAttributeString("Position", ch.Position)
            xmlWriter.WriteAttributeString("CallLetters", ch.CallLetters)
            xmlWriter.WriteAttributeString("Network", ch.Network)
            xmlWriter.WriteEndElement()
        Next
        xmlWriter.WriteEndElement()
        xmlWriter.WriteEndDocument()
        xmlWriter.Close()
    End Sub

    Private Sub Load(ByVal path As String)
        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.Load(path)

        For Each xChannel As Xml.XmlNode In xmlDoc.SelectSingleNode("Channels").ChildNodes
            Dim ch As New Channel
            ch.Position = xChannel.Attributes("Position").Value
            ch.CallLetters = xChannel.Attributes("CallLetters").Value
            ch.Network = xChannel.Attributes("Network").Value
            mChannels.Add(ch)
        Next
    End Sub

    Public Class Channel
        Friend Position As String
        Friend CallLetters As String
        Friend Network As String
    End Class
End Class
