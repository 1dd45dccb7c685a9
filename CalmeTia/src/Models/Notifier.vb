' In-process publish/subscribe keyed by MessageType. Subscribers register for one or more message
' types, and Notify calls ReceiveMessage on each subscriber registered for the given type, in
' registration order, with or without a typed payload. The private INotifier members forward to
' the Friend methods of the same name.
Namespace Models
    Public Class Notifier
        Implements INotifier

        ''' <summary>
        ''' A list is created the first time a type is subscribed and is kept even after Unsubscribe
        ''' empties it.
        ''' </summary>
        Private subscribers As New Dictionary(Of MessageType, List(Of ISubscriber))()

        Friend Sub New()
        End Sub

        Friend Sub Subscribe(subscriber As ISubscriber, ParamArray messages As MessageType())
            For Each message As MessageType In messages
                Dim subscriberList As List(Of ISubscriber)

                If subscribers.ContainsKey(message) Then
                    subscriberList = subscribers(message)
                Else
                    subscriberList = New List(Of ISubscriber)()
                    subscribers.Add(message, subscriberList)
                End If

                ' There is no duplicate check: a subscriber added twice for the same type receives
                ' each message twice.
                subscriberList.Add(subscriber)
            Next
        End Sub

        Private Sub INotifier_Subscribe(subscriber As ISubscriber, ParamArray messages() As MessageType) Implements INotifier.Subscribe
            Subscribe(subscriber, messages)
        End Sub

        Friend Sub Unsubscribe(subscriber As ISubscriber, ParamArray messages As MessageType())
            For Each message As MessageType In messages

                If subscribers.ContainsKey(message) Then
                    ' List.Remove deletes only the first occurrence, so a subscriber added twice
                    ' stays subscribed once. Types never subscribed are ignored.
                    subscribers(message).Remove(subscriber)
                End If
            Next
        End Sub

        Private Sub INotifier_Unsubscribe(subscriber As ISubscriber, ParamArray messages() As MessageType) Implements INotifier.Unsubscribe
            Unsubscribe(subscriber, messages)
        End Sub

        Friend Sub Notify(sender As Object, messageType As MessageType)
            If subscribers.ContainsKey(messageType) Then
                Dim subscriberList As List(Of ISubscriber) = subscribers(messageType)
                ' The sender is not passed on; ReceiveMessage gets only the type. Changing this
                ' type's subscriptions from inside ReceiveMessage alters the list during the For
                ' Each, and the enumerator then throws.
                For Each subscriber As ISubscriber In subscriberList
                    subscriber.ReceiveMessage(messageType)
                Next
            End If
        End Sub

        Private Sub INotifier_Notify(sender As Object, messageType As MessageType) Implements INotifier.Notify
            Notify(sender, messageType)
        End Sub

        ''' <summary>
        ''' The payload is handed as is to each subscriber's generic ReceiveMessage. A type with no
        ''' subscribers is dropped silently.
        ''' </summary>
        Friend Sub Notify(Of TMessage)(sender As Object, messageType As MessageType, message As TMessage) Implements INotifier.Notify
            If subscribers.ContainsKey(messageType) Then
                Dim subscriberList As List(Of ISubscriber) = subscribers(messageType)
                For Each subscriber As ISubscriber In subscriberList
                    subscriber.ReceiveMessage(Of TMessage)(messageType, message)
                Next
            End If
        End Sub

    End Class

End Namespace
