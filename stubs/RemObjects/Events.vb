' Stand-in for RemObjects SDK (a commercial remoting library): server events. An EventReceiver on a
' channel takes each event the server sends, finds the handlers registered for the event sink the
' event names, and calls the sink's invoker (named by its EventSink attribute), which reads the
' event's values and calls each handler.
Imports System.Reflection

Namespace RemObjects.SDK

  ''' <summary>Holds the event handlers of a sink and calls them for events that arrive on Channel.</summary>
  Public Class EventReceiver

    Private mChannel As IClientChannel
    Private ReadOnly mHandlers As New Dictionary(Of Type, List(Of IROEventSink))
    Private ReadOnly mInvokers As New Dictionary(Of Type, EventSinkInvoker)

    Public Property Channel As IClientChannel
      Get
        Return mChannel
      End Get
      Set(value As IClientChannel)
        Dim previous = TryCast(mChannel, SuperTcpClientChannel)
        If previous IsNot Nothing Then
          SyncLock previous.Receivers
            previous.Receivers.Remove(Me)
          End SyncLock
        End If
        mChannel = value
        Dim channel = TryCast(value, SuperTcpClientChannel)
        If channel IsNot Nothing Then
          SyncLock channel.Receivers
            channel.Receivers.Add(Me)
          End SyncLock
        End If
      End Set
    End Property

    ''' <summary>aHandler gets the events of the sink interface aSinkType.</summary>
    Public Sub RegisterEventHandler(aHandler As IROEventSink, aSinkType As Type)
      SyncLock mHandlers
        If Not mHandlers.ContainsKey(aSinkType) Then mHandlers(aSinkType) = New List(Of IROEventSink)
        If Not mHandlers(aSinkType).Contains(aHandler) Then mHandlers(aSinkType).Add(aHandler)
      End SyncLock
    End Sub

    Public Sub UnregisterEventHandler(aHandler As IROEventSink)
      SyncLock mHandlers
        For Each handlers In mHandlers.Values
          handlers.Remove(aHandler)
        Next
      End SyncLock
    End Sub

    Friend Sub Deliver(aEvent As Message)
      Dim calls As New List(Of KeyValuePair(Of EventSinkInvoker, EventSinkHandlers))
      SyncLock mHandlers
        For Each entry In mHandlers
          Dim sink = entry.Key.GetCustomAttribute(Of EventSinkAttribute)()
          If sink Is Nothing OrElse sink.InvokerClass Is Nothing OrElse entry.Value.Count = 0 Then Continue For
          If Not String.Equals(If(sink.Name, entry.Key.Name), aEvent.InterfaceName, StringComparison.Ordinal) Then Continue For
          If Not mInvokers.ContainsKey(entry.Key) Then mInvokers(entry.Key) = DirectCast(Activator.CreateInstance(sink.InvokerClass), EventSinkInvoker)
          calls.Add(New KeyValuePair(Of EventSinkInvoker, EventSinkHandlers)(mInvokers(entry.Key), New EventSinkHandlers(entry.Value)))
        Next
      End SyncLock
      For Each entry In calls
        aEvent.Rewind()
        entry.Key.Invoke(aEvent.MessageName, entry.Value, aEvent)
      Next
    End Sub

  End Class

  ''' <summary>Base of a sink's invoker: maps each event name to the method that reads and calls it.</summary>
  Public Class EventSinkInvoker

    Public Delegate Sub EventInvoker(aHandlers As IROEventSinkHandlers, aMessage As IMessage)

    Private ReadOnly mInvokers As New Dictionary(Of String, EventInvoker)(StringComparer.Ordinal)

    Protected Sub AddDelegate(aEventName As String, aInvoker As EventInvoker)
      mInvokers(aEventName) = aInvoker
    End Sub

    Friend Sub Invoke(aEventName As String, aHandlers As IROEventSinkHandlers, aMessage As IMessage)
      Dim invoker As EventInvoker = Nothing
      If mInvokers.TryGetValue(aEventName, invoker) Then invoker(aHandlers, aMessage)
    End Sub

  End Class

  Friend Class EventSinkHandlers
    Implements IROEventSinkHandlers

    Private ReadOnly mItems As IROEventSink()

    Friend Sub New(aItems As IEnumerable(Of IROEventSink))
      mItems = aItems.ToArray()
    End Sub

    Public ReadOnly Property Count As Integer Implements IROEventSinkHandlers.Count
      Get
        Return mItems.Length
      End Get
    End Property

    Default Public ReadOnly Property Item(aIndex As Integer) As IROEventSink Implements IROEventSinkHandlers.Item
      Get
        Return mItems(aIndex)
      End Get
    End Property

  End Class

End Namespace
