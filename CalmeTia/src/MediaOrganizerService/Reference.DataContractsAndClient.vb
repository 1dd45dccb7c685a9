' Defines the serializable data contracts that a media organizer WCF service exchanges with its
' callers, together with the client proxy that calls that service. Three wrapper contracts each
' pair a Count with an array of item contracts (play rates, user annotations, leagues), while the
' permission, play rate and annotation contracts each carry one record. Every contract keeps a
' private backing field per member, a public property whose setter stores a new value only when it
' differs and then raises PropertyChanged, and an ExtensionData slot for members the local
' contract does not declare. MediaOrganizerServiceClient forwards each operation to its channel,
' and replies come back deserialized into these contracts or the related types they reference.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace MediaOrganizerService
    
    ''' <summary>
    ''' Wire contract wrapping a list of WSPlayRate records; the DataContract name and namespace
    ''' must stay identical to the service's, because the DataContractSerializer matches incoming
    ''' XML elements by exactly this name and namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSPlayRates", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService"),  _
     System.SerializableAttribute()>  _
    Public Class WSPlayRates
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members received from the service that this contract does not declare, so sending
        ''' the same object back writes them out again unchanged; NonSerialized keeps it out of the
        ''' binary formatting that SerializableAttribute enables.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a binary-formatted stream that lacks this field still deserialize,
        ''' leaving Count at its default of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CountField As Integer
        
        ''' <summary>
        ''' Nothing in this class ties Count to PlayRates.Length: the serializer and callers set
        ''' each one independently, so readers should not assume they agree or that PlayRates is
        ''' non-null.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayRatesField() As WSPlayRate
        
        ''' <summary>
        ''' Browsable(False) hides this serializer plumbing from property grids and designers; its
        ''' setter raises no PropertyChanged, unlike the data members below.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Count() As Integer
            Get
                Return Me.CountField
            End Get
            Set
                ' Integer.Equals compares values, so assigning the current value (for example 4
                ' over 4) is a no-op and raises no event; only an actual change reaches
                ' RaisePropertyChanged.
                If (Me.CountField.Equals(value) <> true) Then
                    Me.CountField = value
                    Me.RaisePropertyChanged("Count")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayRates() As WSPlayRate()
            Get
                Return Me.PlayRatesField
            End Get
            Set
                ' Arrays are compared by reference: assigning a new array with identical contents
                ' still raises PropertyChanged, while replacing elements inside the held array
                ' raises nothing, so listeners never see in-place edits.
                If (Object.ReferenceEquals(Me.PlayRatesField, value) <> true) Then
                    Me.PlayRatesField = value
                    Me.RaisePropertyChanged("PlayRates")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raises PropertyChanged synchronously on the setter's thread; VB's RaiseEvent does
        ''' nothing when no handler is attached, so no null check is needed, and the name passed
        ''' must match the property name exactly for data binding to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wire contract wrapping an array of WSUserAnnotation records with a separately stored Count,
    ''' built on the same backing-field and change-notification pattern as WSPlayRates.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSUserAnnotations", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService"),  _
     System.SerializableAttribute()>  _
    Public Class WSUserAnnotations
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' With no Order set on the data members, the DataContractSerializer writes them
        ''' alphabetically, so Annotations precedes Count on the wire here, whereas in WSPlayRates
        ''' Count precedes PlayRates.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnotationsField() As WSUserAnnotation
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CountField As Integer
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Annotations() As WSUserAnnotation()
            Get
                Return Me.AnnotationsField
            End Get
            Set
                ' Reassigning the same array instance after changing its elements raises no event;
                ' assign a new array when listeners must be told about the change.
                If (Object.ReferenceEquals(Me.AnnotationsField, value) <> true) Then
                    Me.AnnotationsField = value
                    Me.RaisePropertyChanged("Annotations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Count() As Integer
            Get
                Return Me.CountField
            End Get
            Set
                If (Me.CountField.Equals(value) <> true) Then
                    Me.CountField = value
                    Me.RaisePropertyChanged("Count")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class can raise notifications for members it adds using the same
        ''' event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One permission entry: a user or group in User, five EnumRights values named for create,
    ''' delete, edit, modify-permission and read, plus an ID and an Inherited flag; this class only
    ''' stores and transports them and applies no rule between them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSPermission", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService"),  _
     System.SerializableAttribute()>  _
    Public Class WSPermission
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' An EnumRights field missing from a binary stream keeps the enum's default underlying
        ''' value 0, whichever member, if any, that corresponds to.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CreateRightsIDField As EnumRights
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeleteRightsIDField As EnumRights
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EditRightsIDField As EnumRights
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As Integer
        
        ''' <summary>
        ''' Boolean defaults to False, so a stream without this field deserializes as not inherited.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private InheritedField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModifyPermissionRightsIDField As EnumRights
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ReadRightsIDField As EnumRights
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserField As WSUserGroup
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreateRightsID() As EnumRights
            Get
                Return Me.CreateRightsIDField
            End Get
            Set
                ' Equals on an enum compares underlying values, so assigning the same rights value
                ' again is ignored and raises no event.
                If (Me.CreateRightsIDField.Equals(value) <> true) Then
                    Me.CreateRightsIDField = value
                    Me.RaisePropertyChanged("CreateRightsID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeleteRightsID() As EnumRights
            Get
                Return Me.DeleteRightsIDField
            End Get
            Set
                If (Me.DeleteRightsIDField.Equals(value) <> true) Then
                    Me.DeleteRightsIDField = value
                    Me.RaisePropertyChanged("DeleteRightsID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EditRightsID() As EnumRights
            Get
                Return Me.EditRightsIDField
            End Get
            Set
                If (Me.EditRightsIDField.Equals(value) <> true) Then
                    Me.EditRightsIDField = value
                    Me.RaisePropertyChanged("EditRightsID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                Return Me.IDField
            End Get
            Set
                If (Me.IDField.Equals(value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Inherited() As Boolean
            Get
                Return Me.InheritedField
            End Get
            Set
                If (Me.InheritedField.Equals(value) <> true) Then
                    Me.InheritedField = value
                    Me.RaisePropertyChanged("Inherited")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModifyPermissionRightsID() As EnumRights
            Get
                Return Me.ModifyPermissionRightsIDField
            End Get
            Set
                If (Me.ModifyPermissionRightsIDField.Equals(value) <> true) Then
                    Me.ModifyPermissionRightsIDField = value
                    Me.RaisePropertyChanged("ModifyPermissionRightsID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ReadRightsID() As EnumRights
            Get
                Return Me.ReadRightsIDField
            End Get
            Set
                If (Me.ReadRightsIDField.Equals(value) <> true) Then
                    Me.ReadRightsIDField = value
                    Me.RaisePropertyChanged("ReadRightsID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property User() As WSUserGroup
            Get
                Return Me.UserField
            End Get
            Set
                ' User is compared by reference: a freshly deserialized WSUserGroup is a new
                ' instance, so assigning it raises PropertyChanged even if its data matches the
                ' one already held.
                If (Object.ReferenceEquals(Me.UserField, value) <> true) Then
                    Me.UserField = value
                    Me.RaisePropertyChanged("User")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Single play-rate record holding an ID, integer Duration, MarkIn and MarkOut, and a Decimal
    ''' Rate; no check here relates MarkIn, MarkOut and Duration to one another, so any combination
    ''' is accepted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSPlayRate", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService"),  _
     System.SerializableAttribute()>  _
    Public Class WSPlayRate
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DurationField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MarkInField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MarkOutField As Integer
        
        ''' <summary>
        ''' Decimal keeps exact fractional values across the wire, so a rate of 0.1 arrives as
        ''' exactly 0.1 with none of the rounding a binary floating type would add.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RateField As Decimal
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Duration() As Integer
            Get
                Return Me.DurationField
            End Get
            Set
                If (Me.DurationField.Equals(value) <> true) Then
                    Me.DurationField = value
                    Me.RaisePropertyChanged("Duration")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                Return Me.IDField
            End Get
            Set
                If (Me.IDField.Equals(value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MarkIn() As Integer
            Get
                Return Me.MarkInField
            End Get
            Set
                ' MarkIn and MarkOut are set separately, each raising its own event; if a new
                ' range starts after the old MarkOut, listeners notified after the first
                ' assignment see the new MarkIn with the old MarkOut.
                If (Me.MarkInField.Equals(value) <> true) Then
                    Me.MarkInField = value
                    Me.RaisePropertyChanged("MarkIn")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MarkOut() As Integer
            Get
                Return Me.MarkOutField
            End Get
            Set
                If (Me.MarkOutField.Equals(value) <> true) Then
                    Me.MarkOutField = value
                    Me.RaisePropertyChanged("MarkOut")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Rate() As Decimal
            Get
                Return Me.RateField
            End Get
            Set
                ' Decimal.Equals compares numeric value and ignores scale, so replacing 1.0 with
                ' 1.00 counts as no change: no event is raised and the stored value keeps the
                ' scale of 1.0.
                If (Me.RateField.Equals(value) <> true) Then
                    Me.RateField = value
                    Me.RaisePropertyChanged("Rate")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One annotation, a name string and a value string, tied to a media item through MediaItemID
    ''' and identified by UserAnnotationID.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSUserAnnotation", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService"),  _
     System.SerializableAttribute()>  _
    Public Class WSUserAnnotation
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnotationNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnotationValueField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MediaItemIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserAnnotationIDField As Integer
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AnnotationName() As String
            Get
                Return Me.AnnotationNameField
            End Get
            Set
                ' Strings are compared by reference, not content: a string equal in text to the
                ' current one but built separately still raises PropertyChanged, while assigning
                ' the very same instance, or Nothing over Nothing, does not.
                If (Object.ReferenceEquals(Me.AnnotationNameField, value) <> true) Then
                    Me.AnnotationNameField = value
                    Me.RaisePropertyChanged("AnnotationName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AnnotationValue() As String
            Get
                Return Me.AnnotationValueField
            End Get
            Set
                ' Same reference comparison as AnnotationName, so two separately built equal
                ' strings still count as a change.
                If (Object.ReferenceEquals(Me.AnnotationValueField, value) <> true) Then
                    Me.AnnotationValueField = value
                    Me.RaisePropertyChanged("AnnotationValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MediaItemID() As Integer
            Get
                Return Me.MediaItemIDField
            End Get
            Set
                ' This setter only changes the local object and notifies listeners; none of the
                ' client operations below takes an annotation as an argument.
                If (Me.MediaItemIDField.Equals(value) <> true) Then
                    Me.MediaItemIDField = value
                    Me.RaisePropertyChanged("MediaItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserAnnotationID() As Integer
            Get
                Return Me.UserAnnotationIDField
            End Get
            Set
                If (Me.UserAnnotationIDField.Equals(value) <> true) Then
                    Me.UserAnnotationIDField = value
                    Me.RaisePropertyChanged("UserAnnotationID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wire contract wrapping an array of WSLeague records with a separately stored Count;
    ''' MediaPlayListManagerGetLeagues returns this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSLeagues", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganizerService"),  _
     System.SerializableAttribute()>  _
    Public Class WSLeagues
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CountField As Integer
        
        ''' <summary>
        ''' As in the other wrappers, Leagues may be Nothing after deserialization if the stream
        ''' carried no array, independent of Count.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LeaguesField() As WSLeague
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Count() As Integer
            Get
                Return Me.CountField
            End Get
            Set
                If (Me.CountField.Equals(value) <> true) Then
                    Me.CountField = value
                    Me.RaisePropertyChanged("Count")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Leagues() As WSLeague()
            Get
                Return Me.LeaguesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LeaguesField, value) <> true) Then
                    Me.LeaguesField = value
                    Me.RaisePropertyChanged("Leagues")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Typed WCF proxy for IMediaOrganizerService: ClientBase builds a channel from the binding and
    ''' address chosen by the constructor, and each method passes its arguments unchanged to the
    ''' matching operation on that channel and returns the deserialized reply. After a communication
    ''' error or timeout the channel is left Faulted and further calls fail, so a new client
    ''' instance is needed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class MediaOrganizerServiceClient
        Inherits System.ServiceModel.ClientBase(Of IMediaOrganizerService)
        Implements IMediaOrganizerService
        
        ''' <summary>
        ''' Uses the single client endpoint configured for IMediaOrganizerService in the application
        ''' configuration; construction fails if no endpoint or more than one matches that contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the endpoint element with this name from configuration and uses its binding,
        ''' behaviors and address as configured.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviors from the named configuration endpoint but replaces its
        ''' address with this string, which must parse as an absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code with no configuration lookup; the binding must match
        ''' what the service exposes at that address or the first call fails.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function IsAutenticated() As Boolean Implements IMediaOrganizerService.IsAutenticated
            ' The first access to Channel creates the channel and opens it implicitly, so
            ' whichever method is called first pays the connection cost and is where binding or
            ' address errors first surface.
            Return MyBase.Channel.IsAutenticated
        End Function
        
        ''' <summary>
        ''' A fault returned by the service surfaces here as an exception, not as a Nothing result.
        ''' </summary>
        Public Function MediaPlayListManagerGetMediaPlaylist(ByVal mediaItemID As Integer) As WSMediaItems Implements IMediaOrganizerService.MediaPlayListManagerGetMediaPlaylist
            Return MyBase.Channel.MediaPlayListManagerGetMediaPlaylist(mediaItemID)
        End Function
        
        Public Function MediaPlayListManagerGetCurrentUser() As WSUserGroup Implements IMediaOrganizerService.MediaPlayListManagerGetCurrentUser
            Return MyBase.Channel.MediaPlayListManagerGetCurrentUser
        End Function
        
        ''' <summary>
        ''' userName is forwarded without validation; Nothing is sent as a null value on the wire.
        ''' </summary>
        Public Function MediaPlayListManagerLoad(ByVal userName As String) As WSMediaItems Implements IMediaOrganizerService.MediaPlayListManagerLoad
            Return MyBase.Channel.MediaPlayListManagerLoad(userName)
        End Function
        
        Public Function MediaPlayListManagerGetRoot() As WSMediaItems Implements IMediaOrganizerService.MediaPlayListManagerGetRoot
            Return MyBase.Channel.MediaPlayListManagerGetRoot
        End Function
        
        Public Function MediaPlayListManagerGetLeagues() As WSLeagues Implements IMediaOrganizerService.MediaPlayListManagerGetLeagues
            Return MyBase.Channel.MediaPlayListManagerGetLeagues
        End Function
        
        Public Function MediaPlayListManagerGetLatestVideos() As WSMediaItems Implements IMediaOrganizerService.MediaPlayListManagerGetLatestVideos
            Return MyBase.Channel.MediaPlayListManagerGetLatestVideos
        End Function
        
        Public Function LoadMediaItems(ByVal MediaItemID As Integer) As WSMediaItems Implements IMediaOrganizerService.LoadMediaItems
            Return MyBase.Channel.LoadMediaItems(MediaItemID)
        End Function
        
        ''' <summary>
        ''' bucketList is sent as one string; any splitting or parsing of it happens on the service
        ''' side.
        ''' </summary>
        Public Function GetBucketPlayLists(ByVal bucketList As String) As WSMediaItems Implements IMediaOrganizerService.GetBucketPlayLists
            Return MyBase.Channel.GetBucketPlayLists(bucketList)
        End Function
        
        Public Function MediaPlayListRestore() As Integer Implements IMediaOrganizerService.MediaPlayListRestore
            Return MyBase.Channel.MediaPlayListRestore
        End Function
        
        ''' <summary>
        ''' Arguments are forwarded positionally, and the four IDs are all Integer, so swapping two
        ''' of them still compiles; keep the order identical to the contract's.
        ''' </summary>
        Public Sub MediaPlayListMoveHere(ByVal ItemToMoveID As Integer, ByVal TargetParentID As Integer, ByVal SourceParentItemID As Integer, ByVal AdjacentItemID As Integer, ByVal location As NewItemLocation) Implements IMediaOrganizerService.MediaPlayListMoveHere
            MyBase.Channel.MediaPlayListMoveHere(ItemToMoveID, TargetParentID, SourceParentItemID, AdjacentItemID, location)
        End Sub
        
        ''' <summary>
        ''' Returns no value, so the only sign of failure the caller gets is an exception thrown
        ''' from the channel.
        ''' </summary>
        Public Sub MediaPlayListSortChildPlaylists() Implements IMediaOrganizerService.MediaPlayListSortChildPlaylists
            MyBase.Channel.MediaPlayListSortChildPlaylists
        End Sub
        
        ''' <summary>
        ''' Follows the same positional rule as MediaPlayListMoveHere; bCopyAnnotations is forwarded
        ''' as given.
        ''' </summary>
        Public Sub MediaPlayListCopyHere(ByVal ItemToCopyID As Integer, ByVal TargetParentID As Integer, ByVal SourceParentItemID As Integer, ByVal bCopyAnnotations As Boolean) Implements IMediaOrganizerService.MediaPlayListCopyHere
            MyBase.Channel.MediaPlayListCopyHere(ItemToCopyID, TargetParentID, SourceParentItemID, bCopyAnnotations)
        End Sub
        
        Public Function LeaguesFindById(ByVal id As Integer) As WSLeague Implements IMediaOrganizerService.LeaguesFindById
            Return MyBase.Channel.LeaguesFindById(id)
        End Function
        
        ''' <summary>
        ''' Unlike the list operations that return a wrapper with a Count, this returns a bare
        ''' WSMediaItem array; a null array in the reply deserializes to Nothing, so check it before
        ''' reading Length.
        ''' </summary>
        Public Function GetGameMediaItems(ByVal gameKey As Integer, ByVal playId As Integer) As WSMediaItem() Implements IMediaOrganizerService.GetGameMediaItems
            Return MyBase.Channel.GetGameMediaItems(gameKey, playId)
        End Function
        
        ''' <summary>
        ''' SecurityManagerLoadCurrentUser, GetCurrentUserGroup and
        ''' MediaPlayListManagerGetCurrentUser are separate service operations that all return
        ''' WSUserGroup; nothing here makes them return the same data.
        ''' </summary>
        Public Function SecurityManagerLoadCurrentUser() As WSUserGroup Implements IMediaOrganizerService.SecurityManagerLoadCurrentUser
            Return MyBase.Channel.SecurityManagerLoadCurrentUser
        End Function
        
        Public Function GetCurrentUserGroup() As WSUserGroup Implements IMediaOrganizerService.GetCurrentUserGroup
            Return MyBase.Channel.GetCurrentUserGroup
        End Function
        
        ''' <summary>
        ''' No caching happens in this client, so every call to this or GetMediaBaseURLCollection is
        ''' a full round trip to the service.
        ''' </summary>
        Public Function GetMediaBaseURL() As String Implements IMediaOrganizerService.GetMediaBaseURL
            Return MyBase.Channel.GetMediaBaseURL
        End Function
        
        Public Function GetMediaBaseURLCollection() As String Implements IMediaOrganizerService.GetMediaBaseURLCollection
            Return MyBase.Channel.GetMediaBaseURLCollection
        End Function
        
        ''' <summary>
        ''' A plain round trip returning the service's string; since any transport or binding
        ''' failure throws here, it exercises the connection without side effects in this client.
        ''' </summary>
        Public Function Ping() As String Implements IMediaOrganizerService.Ping
            Return MyBase.Channel.Ping
        End Function
    End Class
End Namespace
