''' <summary>
''' Keeps a list of tuner channels stored in an XML file one folder above the per-user application
''' data path. The constructor loads the file into the list. Callers edit the list returned by
''' Channels, then call Save to overwrite the file with it. Each channel becomes a Channel element,
''' and Load reads its attributes back by name. The last viewed channel is kept in gConfiguration as
''' a "Physical,Major,Minor" key and is looked up in the list on each read.
''' </summary>
Public Class ChannelsClassTuner

    Private mXmlDoc As New Xml.XmlDocument
    Private mChannels As New List(Of ChannelTuner)
    ''' <summary>
    ''' The file sits in the parent of UserAppDataPath, not inside it.
    ''' </summary>
    Private mXmlPath As String = String.Format("{0}\ChannelsTuner.xml", IO.Directory.GetParent(Application.UserAppDataPath).ToString)
    Friend mEx As Exception = Nothing

    Public ReadOnly Property Channels As List(Of ChannelTuner)
        Get
            ' This is the live list, so changes made by callers are what Save writes.
            Return mChannels
        End Get
    End Property

    Property LastChannelViewed As ChannelTuner
        Get
            ' Finds the first channel whose key matches, for example Physical 7, Major 5, Minor 1
            ' gives "7,5,1". Returns Nothing if no channel matches.
            Return mChannels.Find(Function(ch) ch.Physical & "," & ch.Major & "," & ch.Minor = gConfiguration.LastChannelViewedTuner)
        End Get
        Set(value As ChannelTuner)
            gConfiguration.LastChannelViewedTuner = value.Physical & "," & value.Major & "," & value.Minor
        End Set
    End Property

    Sub New()
        Load()
    End Sub

    Friend Sub Save()

        ' Replaces any existing file with the current list.
        Dim xmlWriter As New Xml.XmlTextWriter(mXmlPath, System.Text.Encoding.UTF8)

        xmlWriter.WriteStartDocument()
        xmlWriter.WriteStartElement("Channels")

        For Each ch In mChannels

            xmlWriter.WriteStartElement("Channel")
            xmlWriter.WriteAttributeString("Network", ch.Network)
            xmlWriter.WriteAttributeString("Physical", ch.Physical.ToString)
            xmlWriter.WriteAttributeString("Major", ch.Major.ToString)
            xmlWriter.WriteAttributeString("Minor", ch.Minor.ToString)
            xmlWriter.WriteAttributeString("TuningSpace", ch.TuningSpace)
            xmlWriter.WriteAttributeString("Modulation", ch.Modulation)
            xmlWriter.WriteEndElement()
        Next
        'end Channels
        xmlWriter.WriteEndElement()
        xmlWriter.WriteEndDocument()
        xmlWriter.Close()

    End Sub

    Private Sub Load()


        Dim ch As ChannelTuner

        'load channels
        Try

        Finally
            ' If there is no file, the list stays empty.
            If IO.File.Exists(mXmlPath) = True Then
                mXmlDoc.XmlResolver = Nothing
                mXmlDoc.Load(mXmlPath)

                For Each xChannel As Xml.XmlNode In mXmlDoc.SelectSingleNode("Channels").ChildNodes

                    ' A channel with a missing attribute or a number that is not an integer is
                    ' skipped, and the rest still load.
                    Try
                        ch = New ChannelTuner
                        ch.Network = xChannel.Attributes("Network").Value
                        ch.Physical = CType(xChannel.Attributes("Physical").Value, Integer)
                        ch.Major = CType(xChannel.Attributes("Major").Value, Integer)
                        ch.Minor = CType(xChannel.Attributes("Minor").Value, Integer)
                        ch.TuningSpace = xChannel.Attributes("TuningSpace").Value
                        ch.Modulation = xChannel.Attributes("Modulation").Value
                        mChannels.Add(ch)
                        ch = Nothing
                    Catch ex As Exception

                    End Try

                Next

            End If
        End Try
    End Sub

    Public Class ChannelTuner

        Friend Network As String
        Friend Physical As Integer
        Friend Major As Integer
        Friend Minor As Integer
        Friend TuningSpace As String
        Friend Modulation As String

    End Class
End Class
