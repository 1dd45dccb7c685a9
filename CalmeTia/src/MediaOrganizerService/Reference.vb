' Defines the serializable data classes WSMediaItem, WSUserGroup, WSLeague and WSPermissions,
' which carry media-item, user or group, league and permission records to and from a service. A
' WSMediaItem links to the others through its reference-typed properties, and it can hold another
' WSMediaItem as its parent. Each class repeats the same pattern. A private backing field marked
' OptionalField sits behind a public property marked DataMember. Each setter first compares the
' incoming value with the stored one, and only on a difference does it store the value and raise
' PropertyChanged with the property's name. Each class also keeps an ExtensionDataObject, so
' members the data contract does not know survive a read-then-write round trip.
Option Strict On
Option Explicit On


Namespace MediaOrganizerService
    
    ''' <summary>
    ''' The data contract name and namespace set the element names the DataContractSerializer reads
    ''' and writes, so renaming the class or its properties does not change the wire format as long
    ''' as this attribute stays. Serializable also allows BinaryFormatter-style serialization, which
    ''' works on the private fields rather than the properties. DebuggerStepThrough makes the
    ''' debugger step over these accessors instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSMediaItem", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganize"& _ 
        "rService"),  _
     System.SerializableAttribute()>  _
    Public Class WSMediaItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this field out of field-based binary serialization only. The
        ''' DataContractSerializer still fills it with unrecognised members through the
        ''' ExtensionData property and writes them back out.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets field-based deserialization accept a stream that lacks this field.
        ''' The field then keeps its default (Nothing for references, 0 for numbers, False for
        ''' Booleans) instead of failing the whole object. All other OptionalField fields in this
        ''' document behave the same way.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CreatedByField As WSUserGroup
        
        ''' <summary>
        ''' Nullable lets "no date" travel as Nothing, separate from a real date. A plain Date field
        ''' would fall back to its minimum value when absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CreatedDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Also Nullable. Nothing and a set date are distinct states, and the setter's Equals check
        ''' treats them as different.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeletedDateField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        ''' <summary>
        ''' Duration is stored on its own, apart from DurationSeconds. No member here derives one
        ''' from the other, so they can disagree unless the caller sets both.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DurationField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DurationSecondsField As Double
        
        ''' <summary>
        ''' A Double, so the setter's Equals check compares by value. Assigning 29.97 when 29.97 is
        ''' already stored raises no event.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FrameRateField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GameKeyField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HasChildrenField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private InheritPermissionsField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsSystemPlaylistField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastModifiedByField As WSUserGroup
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastModifiedDateField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LeagueField As WSLeague
        
        ''' <summary>
        ''' MarkIn and MarkOut are independent integers. Nothing here checks that MarkIn is at most
        ''' MarkOut, or that either fits within Duration.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MarkInField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MarkOutField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MediaItemIDField As Integer
        
        ''' <summary>
        ''' Holds a reference to a child collection object. Change notification tracks only
        ''' replacement of this reference, not changes made inside the collection.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MediaItemsField As WSMediaItems
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MediaTypeIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OrientationField As Orientation
        
        ''' <summary>
        ''' Nothing here means no original parent ID was sent. A value of 0 is a real value and
        ''' differs from Nothing in the setter comparison.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OriginalParentIDField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OriginalParentPathField As String
        
        ''' <summary>
        ''' Kept separately from ParentObject. Nothing here keeps ParentID equal to
        ''' ParentObject.MediaItemID, so either can be set without the other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentIDField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Typed as WSMediaItem itself, so an item can carry its parent inline and that parent can
        ''' carry its own parent. The serializer walks this chain as deep as the objects are linked.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentObjectField As WSMediaItem
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PathToRootField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PermissionsField As WSPermissions
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayRatesField As WSPlayRates
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RelativePathField As String
        
        ''' <summary>
        ''' A Double rather than an Integer, so values can fall between neighbours. For example, 1.5
        ''' sorts between 1 and 2 without renumbering either, if callers order items by this value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SequenceIDField As Double
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserAnnotationsField As WSUserAnnotations
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VideoSourceField As VideoSource
        
        ''' <summary>
        ''' Browsable(False) hides this member from property grids. Unlike the other setters, it
        ''' assigns without comparing and raises no PropertyChanged, because it is serializer
        ''' bookkeeping rather than item data.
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
        
        ''' <summary>
        ''' Reference-typed properties use ReferenceEquals, so the check is by identity. Assigning a
        ''' different WSUserGroup with identical contents still stores it and raises the event,
        ''' while assigning the same instance again does nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreatedBy() As WSUserGroup
            Get
                Return Me.CreatedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CreatedByField, value) <> true) Then
                    Me.CreatedByField = value
                    Me.RaisePropertyChanged("CreatedBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CreatedDate() As System.Nullable(Of Date)
            Get
                Return Me.CreatedDateField
            End Get
            Set
                ' Nullable.Equals is True when both sides are Nothing, or when both hold the same
                ' date. Setting Nothing over Nothing raises no event, but setting a date over
                ' Nothing, or Nothing over a date, does.
                If (Me.CreatedDateField.Equals(value) <> true) Then
                    Me.CreatedDateField = value
                    Me.RaisePropertyChanged("CreatedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DeletedDate() As System.Nullable(Of Date)
            Get
                Return Me.DeletedDateField
            End Get
            Set
                If (Me.DeletedDateField.Equals(value) <> true) Then
                    Me.DeletedDateField = value
                    Me.RaisePropertyChanged("DeletedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning "Clip" when the
                ' field already holds a different string instance that also reads "Clip" raises
                ' PropertyChanged even though the text is unchanged.
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Duration() As Integer
            Get
                Return Me.DurationField
            End Get
            Set
                ' Integer.Equals compares values. Setting 120 when 120 is stored is a no-op, while
                ' 121 stores the value and raises "Duration".
                If (Me.DurationField.Equals(value) <> true) Then
                    Me.DurationField = value
                    Me.RaisePropertyChanged("Duration")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DurationSeconds() As Double
            Get
                Return Me.DurationSecondsField
            End Get
            Set
                ' Double.Equals treats NaN as equal to NaN, so a second NaN assignment raises
                ' nothing. It also treats 0.0 and -0.0 as equal, so switching between them is
                ' ignored.
                If (Me.DurationSecondsField.Equals(value) <> true) Then
                    Me.DurationSecondsField = value
                    Me.RaisePropertyChanged("DurationSeconds")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FrameRate() As Double
            Get
                Return Me.FrameRateField
            End Get
            Set
                If (Me.FrameRateField.Equals(value) <> true) Then
                    Me.FrameRateField = value
                    Me.RaisePropertyChanged("FrameRate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GameKey() As Integer
            Get
                Return Me.GameKeyField
            End Get
            Set
                If (Me.GameKeyField.Equals(value) <> true) Then
                    Me.GameKeyField = value
                    Me.RaisePropertyChanged("GameKey")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HasChildren() As Boolean
            Get
                Return Me.HasChildrenField
            End Get
            Set
                ' Boolean comparison: only a real flip between True and False raises the event, so
                ' repeated assignments of the same flag are silent.
                If (Me.HasChildrenField.Equals(value) <> true) Then
                    Me.HasChildrenField = value
                    Me.RaisePropertyChanged("HasChildren")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property InheritPermissions() As Boolean
            Get
                Return Me.InheritPermissionsField
            End Get
            Set
                If (Me.InheritPermissionsField.Equals(value) <> true) Then
                    Me.InheritPermissionsField = value
                    Me.RaisePropertyChanged("InheritPermissions")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsSystemPlaylist() As Boolean
            Get
                Return Me.IsSystemPlaylistField
            End Get
            Set
                If (Me.IsSystemPlaylistField.Equals(value) <> true) Then
                    Me.IsSystemPlaylistField = value
                    Me.RaisePropertyChanged("IsSystemPlaylist")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastModifiedBy() As WSUserGroup
            Get
                Return Me.LastModifiedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastModifiedByField, value) <> true) Then
                    Me.LastModifiedByField = value
                    Me.RaisePropertyChanged("LastModifiedBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastModifiedDate() As System.Nullable(Of Date)
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                If (Me.LastModifiedDateField.Equals(value) <> true) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property League() As WSLeague
            Get
                Return Me.LeagueField
            End Get
            Set
                ' Identity check on the league object. Changing LeagueName on the WSLeague already
                ' held here raises the event on that WSLeague, not on this item.
                If (Object.ReferenceEquals(Me.LeagueField, value) <> true) Then
                    Me.LeagueField = value
                    Me.RaisePropertyChanged("League")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MarkIn() As Integer
            Get
                Return Me.MarkInField
            End Get
            Set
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
        
        ''' <summary>
        ''' Value comparison on the identifier. A new item that was never sent has 0 here, because
        ''' the field defaults to 0 when absent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MediaItemID() As Integer
            Get
                Return Me.MediaItemIDField
            End Get
            Set
                If (Me.MediaItemIDField.Equals(value) <> true) Then
                    Me.MediaItemIDField = value
                    Me.RaisePropertyChanged("MediaItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MediaItems() As WSMediaItems
            Get
                Return Me.MediaItemsField
            End Get
            Set
                ' Replacing the collection object raises "MediaItems". Adding to or removing from
                ' the existing instance raises nothing here.
                If (Object.ReferenceEquals(Me.MediaItemsField, value) <> true) Then
                    Me.MediaItemsField = value
                    Me.RaisePropertyChanged("MediaItems")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MediaTypeID() As Integer
            Get
                Return Me.MediaTypeIDField
            End Get
            Set
                If (Me.MediaTypeIDField.Equals(value) <> true) Then
                    Me.MediaTypeIDField = value
                    Me.RaisePropertyChanged("MediaTypeID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Orientation() As Orientation
            Get
                Return Me.OrientationField
            End Get
            Set
                ' Equals on the stored value decides whether the value changed. The event string
                ' is the property name, which matches the type name here, not a reference to the
                ' type.
                If (Me.OrientationField.Equals(value) <> true) Then
                    Me.OrientationField = value
                    Me.RaisePropertyChanged("Orientation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OriginalParentID() As System.Nullable(Of Integer)
            Get
                Return Me.OriginalParentIDField
            End Get
            Set
                ' Same Nullable rule as the dates. Going from 7 to Nothing raises the event, and
                ' going from Nothing to Nothing does not.
                If (Me.OriginalParentIDField.Equals(value) <> true) Then
                    Me.OriginalParentIDField = value
                    Me.RaisePropertyChanged("OriginalParentID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OriginalParentPath() As String
            Get
                Return Me.OriginalParentPathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OriginalParentPathField, value) <> true) Then
                    Me.OriginalParentPathField = value
                    Me.RaisePropertyChanged("OriginalParentPath")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ParentID() As System.Nullable(Of Integer)
            Get
                Return Me.ParentIDField
            End Get
            Set
                If (Me.ParentIDField.Equals(value) <> true) Then
                    Me.ParentIDField = value
                    Me.RaisePropertyChanged("ParentID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ParentObject() As WSMediaItem
            Get
                Return Me.ParentObjectField
            End Get
            Set
                ' Identity check: assigning a freshly built copy of the same parent counts as a
                ' change. The setter updates only this reference and leaves ParentID as it was.
                If (Object.ReferenceEquals(Me.ParentObjectField, value) <> true) Then
                    Me.ParentObjectField = value
                    Me.RaisePropertyChanged("ParentObject")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PathToRoot() As String
            Get
                Return Me.PathToRootField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PathToRootField, value) <> true) Then
                    Me.PathToRootField = value
                    Me.RaisePropertyChanged("PathToRoot")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Permissions() As WSPermissions
            Get
                Return Me.PermissionsField
            End Get
            Set
                ' Replacing the WSPermissions object raises "Permissions". Changes inside that
                ' object raise events on the WSPermissions instance, not on this item.
                If (Object.ReferenceEquals(Me.PermissionsField, value) <> true) Then
                    Me.PermissionsField = value
                    Me.RaisePropertyChanged("Permissions")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayID() As Integer
            Get
                Return Me.PlayIDField
            End Get
            Set
                If (Me.PlayIDField.Equals(value) <> true) Then
                    Me.PlayIDField = value
                    Me.RaisePropertyChanged("PlayID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayRates() As WSPlayRates
            Get
                Return Me.PlayRatesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PlayRatesField, value) <> true) Then
                    Me.PlayRatesField = value
                    Me.RaisePropertyChanged("PlayRates")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RelativePath() As String
            Get
                Return Me.RelativePathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RelativePathField, value) <> true) Then
                    Me.RelativePathField = value
                    Me.RaisePropertyChanged("RelativePath")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SequenceID() As Double
            Get
                Return Me.SequenceIDField
            End Get
            Set
                ' Value comparison on a Double. Moving an item from 2 to 2.5 raises "SequenceID",
                ' and reassigning 2.5 does not.
                If (Me.SequenceIDField.Equals(value) <> true) Then
                    Me.SequenceIDField = value
                    Me.RaisePropertyChanged("SequenceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserAnnotations() As WSUserAnnotations
            Get
                Return Me.UserAnnotationsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UserAnnotationsField, value) <> true) Then
                    Me.UserAnnotationsField = value
                    Me.RaisePropertyChanged("UserAnnotations")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VideoSource() As VideoSource
            Get
                Return Me.VideoSourceField
            End Get
            Set
                ' Equals on the stored value decides whether to raise "VideoSource", in the same
                ' way as Orientation.
                If (Me.VideoSourceField.Equals(value) <> true) Then
                    Me.VideoSourceField = value
                    Me.RaisePropertyChanged("VideoSource")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' VB's RaiseEvent does nothing when no handler is attached, so setters work the same
        ''' whether or not anything is bound.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter in this class routes through here after storing the new value, so handlers
        ''' run synchronously on the setter's thread and already see the updated property. The name
        ''' passed must match the property name exactly, because binding code matches on that
        ''' string. Protected lets a derived class raise the event for properties it adds.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same contract pattern as WSMediaItem, for the user or group referenced by CreatedBy and
    ''' LastModifiedBy. A single class covers both users and groups, told apart by the IsGroup flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSUserGroup", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganize"& _ 
        "rService"),  _
     System.SerializableAttribute()>  _
    Public Class WSUserGroup
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from field-based binary serialization. The data contract path still round-trips
        ''' unknown members through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        ''' <summary>
        ''' The integer identifier defaults to 0 when absent from a field-based stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsActiveField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsAdministratorField As Boolean
        
        ''' <summary>
        ''' One flag marks the record as a group. Nothing here links IsGroup to IsAdministrator or
        ''' IsActive, so any combination can be set.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsGroupField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' A plain integer, not an object reference. Turning it into a WSMediaItem is left to the
        ''' caller, and 0 is what an absent value reads as.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RootMediaItemIDField As Integer
        
        ''' <summary>
        ''' Hidden from property grids. Assigned without comparison or notification, like the other
        ''' ExtensionData setters.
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
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                ' Identity comparison on strings: equal text held in a different string instance
                ' still raises "Description".
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ID() As Integer
            Get
                Return Me.IDField
            End Get
            Set
                ' Value comparison: reassigning the current ID raises nothing.
                If (Me.IDField.Equals(value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsActive() As Boolean
            Get
                Return Me.IsActiveField
            End Get
            Set
                If (Me.IsActiveField.Equals(value) <> true) Then
                    Me.IsActiveField = value
                    Me.RaisePropertyChanged("IsActive")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsAdministrator() As Boolean
            Get
                Return Me.IsAdministratorField
            End Get
            Set
                If (Me.IsAdministratorField.Equals(value) <> true) Then
                    Me.IsAdministratorField = value
                    Me.RaisePropertyChanged("IsAdministrator")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsGroup() As Boolean
            Get
                Return Me.IsGroupField
            End Get
            Set
                If (Me.IsGroupField.Equals(value) <> true) Then
                    Me.IsGroupField = value
                    Me.RaisePropertyChanged("IsGroup")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                Return Me.NameField
            End Get
            Set
                ' Identity comparison on strings, as in Description above. Only reassigning the
                ' very same instance is ignored.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RootMediaItemID() As Integer
            Get
                Return Me.RootMediaItemIDField
            End Get
            Set
                ' Value comparison on the integer. Changing 10 to 11 raises "RootMediaItemID".
                If (Me.RootMediaItemIDField.Equals(value) <> true) Then
                    Me.RootMediaItemIDField = value
                    Me.RaisePropertyChanged("RootMediaItemID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raised only after the backing field has been updated, from the same thread as the
        ''' setter, so handlers read the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries a league as an ID and name pair, referenced from WSMediaItem.League, with the same
    ''' change-notification pattern.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSLeague", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganize"& _ 
        "rService"),  _
     System.SerializableAttribute()>  _
    Public Class WSLeague
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Defaults to 0 when absent, which is indistinguishable from a league whose ID really is
        ''' 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LeagueIDField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LeagueNameField As String
        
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
        Public Property LeagueID() As Integer
            Get
                Return Me.LeagueIDField
            End Get
            Set
                ' Value comparison: only a different integer raises "LeagueID".
                If (Me.LeagueIDField.Equals(value) <> true) Then
                    Me.LeagueIDField = value
                    Me.RaisePropertyChanged("LeagueID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LeagueName() As String
            Get
                Return Me.LeagueNameField
            End Get
            Set
                ' Identity comparison on the name string. Equal text in a new instance still
                ' counts as a change.
                If (Object.ReferenceEquals(Me.LeagueNameField, value) <> true) Then
                    Me.LeagueNameField = value
                    Me.RaisePropertyChanged("LeagueName")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Raises synchronously after the field update. With no subscribers, RaiseEvent does
        ''' nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps an array of WSPermission entries together with a separate Count value. It is
    ''' referenced from WSMediaItem.Permissions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WSPermissions", [Namespace]:="http://schemas.datacontract.org/2004/07/WCFMediaOrganize"& _ 
        "rService"),  _
     System.SerializableAttribute()>  _
    Public Class WSPermissions
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Count is stored independently of the array. For example, Count can read 3 while
        ''' Permissions holds 2 elements or is Nothing, because no member here sets one from the
        ''' other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CountField As Integer
        
        ''' <summary>
        ''' An array, so it can be Nothing or empty. Callers must check for Nothing before reading
        ''' its Length.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PermissionsField() As WSPermission
        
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
                ' Value comparison: setting Count to its current number raises nothing, and the
                ' array is not touched.
                If (Me.CountField.Equals(value) <> true) Then
                    Me.CountField = value
                    Me.RaisePropertyChanged("Count")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Permissions() As WSPermission()
            Get
                Return Me.PermissionsField
            End Get
            Set
                ' Identity check on the array. Replacing an element inside the current array
                ' raises nothing, and only assigning a different array (or Nothing) raises
                ' "Permissions". Count is not updated here.
                If (Object.ReferenceEquals(Me.PermissionsField, value) <> true) Then
                    Me.PermissionsField = value
                    Me.RaisePropertyChanged("Permissions")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by the two data setters in this class. Handlers see the new value, because each
        ''' setter stores it before calling this.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
