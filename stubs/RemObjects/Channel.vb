' Stand-in for RemObjects SDK (a commercial remoting library): the client channel. One TCP
' connection to the server carries the requests, their replies (matched by call id) and the
' server's events; a reader thread takes them in. The connection opens at the first call (or
' OpenConnection). A call that cannot be sent throws SuperChannelException; a lost connection fails
' the calls still waiting with it; a fault reply is thrown from the End call (reading the message),
' as SessionNotFoundException when the server has no session, which also raises LoginNeeded.
Imports System.Collections.Concurrent
Imports System.Net.Sockets
Imports RemObjects.SDK.Exceptions

Namespace RemObjects.SDK

  Public MustInherit Class SuperTcpClientChannel
    Implements IClientChannel

    Private Const ConnectTimeout As Integer = 10000

    Public Event RequestException As EventHandler(Of ExceptionEventArgs)
    Public Event LoginNeeded As EventHandler(Of LoginNeededEventArgs)
    Public Event Connected As EventHandler
    Public Event Disconnected As EventHandler

    ''' <summary>Largest message accepted from the server; 0 for no limit.</summary>
    Public Property MaxAllowedIncomingMessageSize As Integer

    Private ReadOnly mLock As New Object()
    Private mStream As Stream
    Private mNextCallId As Integer
    Private ReadOnly mPending As New Dictionary(Of Integer, ClientAsyncResult)
    Private ReadOnly mEvents As New BlockingCollection(Of Message)
    Private mEventThread As Thread
    Friend ReadOnly Receivers As New List(Of EventReceiver)

    ''' <summary>Opens the connection to the server.</summary>
    Protected MustOverride Function OpenStream(aTimeout As Integer) As Stream

    Public Sub OpenConnection(aTimeout As Integer)
      Dim opened As Boolean
      SyncLock mLock
        opened = EnsureOpen(aTimeout)
      End SyncLock
      If opened Then RaiseEvent Connected(Me, EventArgs.Empty)
    End Sub

    Public Sub CloseConnection(aTimeout As Integer)
      Dim stream As Stream
      SyncLock mLock
        stream = mStream
      End SyncLock
      If stream IsNot Nothing Then Drop(stream, Nothing)
    End Sub

    ''' <summary>Connects if not connected; True when it made a new connection. Call under mLock.</summary>
    Private Function EnsureOpen(aTimeout As Integer) As Boolean
      If mStream IsNot Nothing Then Return False
      Dim stream As Stream
      Try
        stream = OpenStream(aTimeout)
      Catch ex As Exception
        Dim failure As New SuperChannelException("Cannot connect to the server: " & ex.Message, ex)
        RaiseEvent RequestException(Me, New ExceptionEventArgs(failure))
        Throw failure
      End Try
      mStream = stream
      Dim reader As New Thread(Sub() ReadLoop(stream)) With {.IsBackground = True, .Name = "SuperTcp reader"}
      reader.Start()
      Return True
    End Function

    Public Sub Dispatch(aMessage As IMessage) Implements IClientChannel.Dispatch
      Dim reply = DirectCast(AsyncDispatch(aMessage, Nothing, Nothing), IClientAsyncResult).Message
    End Sub

    Public Function AsyncDispatch(aMessage As IMessage, aCallback As AsyncCallback, aUserData As Object) As IAsyncResult Implements IClientChannel.AsyncDispatch
      Dim request = DirectCast(aMessage, Message)
      Dim result As New ClientAsyncResult(request, aCallback, aUserData)
      Dim opened As Boolean
      SyncLock mLock
        opened = EnsureOpen(ConnectTimeout)
        mNextCallId += 1
        request.CallId = mNextCallId
        mPending(request.CallId) = result
        Try
          request.WriteToStream(mStream)
        Catch ex As SuperChannelException
          mPending.Remove(request.CallId)
          Throw
        Catch ex As Exception
          mPending.Remove(request.CallId)
          Dim failure As New SuperChannelException("Cannot send to the server: " & ex.Message, ex)
          RaiseEvent RequestException(Me, New ExceptionEventArgs(failure))
          Throw failure
        End Try
      End SyncLock
      If opened Then RaiseEvent Connected(Me, EventArgs.Empty)
      Return result
    End Function

    Private Sub ReadLoop(aStream As Stream)
      Dim reason As Exception = Nothing
      Try
        Do
          Dim incoming As New BinMessage()
          If Not incoming.ReadFrame(aStream, MaxAllowedIncomingMessageSize) Then Exit Do
          If incoming.Kind = MessageKind.Event Then
            StartEventThread()
            mEvents.Add(incoming)
          Else
            Dim result As ClientAsyncResult = Nothing
            SyncLock mLock
              If mPending.TryGetValue(incoming.CallId, result) Then mPending.Remove(incoming.CallId)
            End SyncLock
            If result IsNot Nothing Then Complete(result, incoming)
          End If
        Loop
      Catch ex As Exception
        reason = ex
      End Try
      Drop(aStream, reason)
    End Sub

    Private Sub Complete(aResult As ClientAsyncResult, aReply As Message)
      aResult.Request.TakeReply(aReply)
      If aReply.Kind <> MessageKind.Fault Then
        aResult.Complete(Nothing)
      ElseIf aReply.MessageName = GetType(SessionNotFoundException).Name Then
        aResult.Complete(New SessionNotFoundException(aReply.ErrorText))
        ThreadPool.QueueUserWorkItem(Sub(state) RaiseEvent LoginNeeded(Me, New LoginNeededEventArgs()))
      Else
        aResult.Complete(New Exception(aReply.ErrorText))
      End If
    End Sub

    ''' <summary>Closes aStream if it is the current connection and fails the calls waiting on it.</summary>
    Private Sub Drop(aStream As Stream, aReason As Exception)
      Dim waiting As List(Of ClientAsyncResult)
      SyncLock mLock
        If mStream IsNot aStream Then Return
        mStream = Nothing
        waiting = New List(Of ClientAsyncResult)(mPending.Values)
        mPending.Clear()
      End SyncLock
      Try
        aStream.Close()
      Catch ex As Exception
      End Try
      If waiting.Count > 0 Then
        Dim failure As New SuperChannelException("The connection to the server was lost.", aReason)
        For Each result In waiting
          result.Complete(failure)
        Next
        RaiseEvent RequestException(Me, New ExceptionEventArgs(failure))
      End If
      RaiseEvent Disconnected(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Events go to the receivers in arrival order on one thread of their own.</summary>
    Private Sub StartEventThread()
      SyncLock mLock
        If mEventThread IsNot Nothing Then Return
        mEventThread = New Thread(AddressOf EventLoop) With {.IsBackground = True, .Name = "SuperTcp events"}
        mEventThread.Start()
      End SyncLock
    End Sub

    Private Sub EventLoop()
      For Each incoming In mEvents.GetConsumingEnumerable()
        Dim targets As EventReceiver()
        SyncLock Receivers
          targets = Receivers.ToArray()
        End SyncLock
        For Each receiver In targets
          Try
            receiver.Deliver(incoming)
          Catch ex As Exception
            RaiseEvent RequestException(Me, New ExceptionEventArgs(ex))
          End Try
        Next
      Next
    End Sub

  End Class

  ''' <summary>A channel to a host and port (TCP).</summary>
  Public Class IpSuperTcpClientChannel
    Inherits SuperTcpClientChannel

    Public Property RemoteHost As String = "127.0.0.1"
    Public Property Port As Integer

    Protected Overrides Function OpenStream(aTimeout As Integer) As Stream
      Dim client As New TcpClient()
      Try
        If Not client.ConnectAsync(RemoteHost, Port).Wait(aTimeout) Then
          Throw New TimeoutException(String.Format("No answer from {0}:{1}.", RemoteHost, Port))
        End If
      Catch ex As AggregateException
        client.Close()
        Throw ex.InnerException
      Catch ex As Exception
        client.Close()
        Throw
      End Try
      client.NoDelay = True
      Return client.GetStream()
    End Function

  End Class

  Friend Class ClientAsyncResult
    Implements IClientAsyncResult

    Friend ReadOnly Request As Message
    Private ReadOnly mCallback As AsyncCallback
    Private ReadOnly mState As Object
    Private ReadOnly mDone As New ManualResetEvent(False)
    Private mError As Exception

    Friend Sub New(aRequest As Message, aCallback As AsyncCallback, aState As Object)
      Request = aRequest
      mCallback = aCallback
      mState = aState
    End Sub

    Friend Sub Complete(aError As Exception)
      mError = aError
      mDone.Set()
      If mCallback IsNot Nothing Then ThreadPool.QueueUserWorkItem(Sub(state) mCallback(Me))
    End Sub

    ''' <summary>The reply: waits until it is in, and throws the call's failure instead.</summary>
    Public ReadOnly Property Message As IMessage Implements IClientAsyncResult.Message
      Get
        mDone.WaitOne()
        If mError IsNot Nothing Then Throw mError
        Return Request
      End Get
    End Property

    Public ReadOnly Property AsyncState As Object Implements IAsyncResult.AsyncState
      Get
        Return mState
      End Get
    End Property

    Public ReadOnly Property AsyncWaitHandle As WaitHandle Implements IAsyncResult.AsyncWaitHandle
      Get
        Return mDone
      End Get
    End Property

    Public ReadOnly Property CompletedSynchronously As Boolean Implements IAsyncResult.CompletedSynchronously
      Get
        Return False
      End Get
    End Property

    Public ReadOnly Property IsCompleted As Boolean Implements IAsyncResult.IsCompleted
      Get
        Return mDone.WaitOne(0)
      End Get
    End Property

  End Class

End Namespace
