' Stand-in for the P2P signal server of the trading console: the services LoginService,
' IMYFX_P2PService, P2P_PublicationService and P2P_ServerStatus, routed on interface and method.
' Sessions belong to a connection: Authenticate opens one (users from the users file), Logout or a
' closed connection ends it; IMYFX_P2PService and P2P_PublicationService answer
' SessionNotFoundException without one. Friends, friend requests and trade signals live in memory.
' A trade signal goes to the sender's online friends (NewTradeSignal); a peer that follows it
' (SignalFollow) gets CloseTicket when the sender closes the signal's ticket (CloseTradeSignal).
' Messages, broadcasts, publications, error and log-file reports and e-mails are recorded on
' stdout; no mail is sent. Licence generation and hardware registration are always refused.
Imports RemObjects.SDK
Imports RemObjects.SDK.Types

Public Class SignalServer

  Private Const SinkName As String = "ServerEvents"

  Private Class FriendRequest
    Public From As String
    Public [To] As String
  End Class

  Private Class Follower
    Public User As String
    Public Account As Integer
    Public Ticket As Integer
  End Class

  Private Class Signal
    Public Provider As String
    Public Account As Integer
    Public Ticket As Long
    Public ReadOnly Followers As New List(Of Follower)
  End Class

  ''' <summary>A fault answered to the caller (thrown from its End call).</summary>
  Private Class Fault
    Inherits Exception
    Public ReadOnly Name As String
    Public Sub New(aName As String, aText As String)
      MyBase.New(aText)
      Name = aName
    End Sub
  End Class

  Private ReadOnly mLock As New Object()
  Private ReadOnly mUsers As New Dictionary(Of String, UserRecord)(StringComparer.OrdinalIgnoreCase)
  Private ReadOnly mFriends As New Dictionary(Of String, HashSet(Of String))(StringComparer.OrdinalIgnoreCase)
  Private ReadOnly mOnline As New Dictionary(Of String, ClientConnection)(StringComparer.OrdinalIgnoreCase)
  Private ReadOnly mRequests As New Dictionary(Of Integer, FriendRequest)
  Private ReadOnly mSignals As New Dictionary(Of Integer, Signal)
  Private mNextRequestId As Integer
  Private mNextSignalId As Integer
  ''' <summary>Events to send once the state lock is released.</summary>
  Private ReadOnly mOutbox As New List(Of KeyValuePair(Of ClientConnection, Message))

  Public Sub New(aUsers As IEnumerable(Of UserRecord))
    For Each user In aUsers
      mUsers(user.Email) = user
      FriendsOf(user.Email)
    Next
    For Each user In aUsers
      For Each peer In user.Friends
        If mUsers.ContainsKey(peer) Then
          FriendsOf(user.Email).Add(mUsers(peer).Email)
          FriendsOf(peer).Add(user.Email)
        End If
      Next
    Next
  End Sub

  Private Function FriendsOf(aEmail As String) As HashSet(Of String)
    If Not mFriends.ContainsKey(aEmail) Then mFriends(aEmail) = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Return mFriends(aEmail)
  End Function

  ''' <summary>Answers one request: a reply with the result, or a fault.</summary>
  Public Function Handle(aConnection As ClientConnection, aRequest As BinMessage) As Message
    Dim reply As New BinMessage()
    SyncLock mLock
      Try
        reply.InitializeResponseMessage(aRequest)
        Dim result = Answer(aConnection, aRequest)
        If result IsNot Nothing Then reply.Write(result.Value.Key, result.Value.Value, GetType(Object), StreamingFormat.Default)
      Catch ex As Fault
        Console.WriteLine("  fault {0}: {1}", ex.Name, ex.Message)
        reply.InitializeExceptionMessage(aRequest, ex.Name, ex.Message)
      Catch ex As Exception
        Console.WriteLine("  fault: {0}", ex.Message)
        reply.InitializeExceptionMessage(aRequest, ex.GetType().Name, ex.Message)
      End Try
    End SyncLock
    SendOutbox()
    Return reply
  End Function

  ''' <summary>The connection closed: its session ends.</summary>
  Public Sub Disconnected(aConnection As ClientConnection)
    SyncLock mLock
      EndSession(aConnection)
    End SyncLock
    SendOutbox()
  End Sub

  ''' <summary>Sends the events queued under the lock, outside it.</summary>
  Private Sub SendOutbox()
    Dim outbox As KeyValuePair(Of ClientConnection, Message)()
    SyncLock mLock
      outbox = mOutbox.ToArray()
      mOutbox.Clear()
    End SyncLock
    For Each item In outbox
      item.Key.Send(item.Value)
    Next
  End Sub

  ''' <summary>Reads the n arguments of a request by position.</summary>
  Private Shared Function Arguments(aRequest As BinMessage, aCount As Integer) As Object()
    Dim values(aCount - 1) As Object
    For i = 0 To aCount - 1
      values(i) = aRequest.Read("", GetType(Object), StreamingFormat.Default)
    Next
    Return values
  End Function

  Private Shared Function Show(aValue As Object) As String
    If aValue Is Nothing Then Return "null"
    If TypeOf aValue Is ComplexRecord Then Return DirectCast(aValue, ComplexRecord).TypeName
    If TypeOf aValue Is Array Then Return String.Format("[{0}]", DirectCast(aValue, Array).Length)
    Dim text = Convert.ToString(aValue, Globalization.CultureInfo.InvariantCulture)
    If text.Length > 60 Then text = text.Substring(0, 60) & "..."
    Return text
  End Function

  ''' <summary>The number of arguments of each method served.</summary>
  Private Shared ReadOnly ArgumentCounts As New Dictionary(Of String, Integer) From {
    {"LoginService.Authenticate", 5}, {"LoginService.Logout", 0}, {"LoginService.ReportError", 8},
    {"P2P_ServerStatus.GetServerHealth", 0},
    {"IMYFX_P2PService.SendTradeSignal", 6}, {"IMYFX_P2PService.SignalFollow", 6},
    {"IMYFX_P2PService.AcceptFriend", 3}, {"IMYFX_P2PService.RequestPeer", 2},
    {"IMYFX_P2PService.GetOnlinePeers", 1}, {"IMYFX_P2PService.GetOfflinePeers", 1},
    {"IMYFX_P2PService.GetPendingPeers", 1}, {"IMYFX_P2PService.TradeModificationSignal", 5},
    {"IMYFX_P2PService.CloseTradeSignal", 5}, {"IMYFX_P2PService.RemoveFriend", 2},
    {"IMYFX_P2PService.SendMessage", 3}, {"IMYFX_P2PService.SendBroadcast", 2},
    {"IMYFX_P2PService.SendEmail", 4}, {"IMYFX_P2PService.IsUpdateAvailable", 2},
    {"IMYFX_P2PService.Touch", 1}, {"IMYFX_P2PService.AccountConnected", 3},
    {"IMYFX_P2PService.ReportLogFile", 3}, {"IMYFX_P2PService.GetBrokerLogo", 2},
    {"IMYFX_P2PService.AdvertisementTracker", 2},
    {"P2P_PublicationService.PublishAccountSnapshot", 13}, {"P2P_PublicationService.PublishTrade", 4},
    {"P2P_PublicationService.PublishClosedTrade", 4}}

  ''' <summary>The call's result (Nothing for no value), after the call is recorded on stdout.</summary>
  Private Function Answer(aConnection As ClientConnection, aRequest As BinMessage) As KeyValuePair(Of String, Object)?
    Dim service = aRequest.InterfaceName
    Dim method = aRequest.MessageName
    Dim user = aConnection.User
    Dim key = service & "." & method
    Console.WriteLine("{0}: {1}", If(user, "(no session)"), key)
    If method = "GenerateLicense" OrElse method = "P2P_RegisterHardware" Then
      Throw New Fault("Exception", "Licence generation and hardware registration are not available on this server.")
    End If
    If Not ArgumentCounts.ContainsKey(key) Then Throw New Fault("Exception", "Unknown method " & key & ".")
    If user Is Nothing AndAlso (service = "IMYFX_P2PService" OrElse service = "P2P_PublicationService") Then
      Throw New Fault("SessionNotFoundException", "No session: log in first.")
    End If
    Dim a = Arguments(aRequest, ArgumentCounts(key))
    Console.WriteLine("  ({0})", String.Join(", ", a.Select(AddressOf Show)))

    Select Case key
      Case "LoginService.Authenticate"
        Dim account As UserRecord = Nothing
        Dim success = mUsers.TryGetValue(If(CStr(a(0)), ""), account) AndAlso account.Password = CStr(a(1))
        If success Then
          EndSession(aConnection)
          If mOnline.ContainsKey(account.Email) Then EndSession(mOnline(account.Email))
          aConnection.User = account.Email
          mOnline(account.Email) = aConnection
          For Each peer In FriendsOf(account.Email)
            Push(peer, "BuddyStatusChanged", account.Email, 1)
          Next
        End If
        Console.WriteLine("  login {0}", If(success, "accepted", "refused"))
        Return Result(Record("AuthenticationResult", "Success", success))
      Case "LoginService.Logout"
        EndSession(aConnection)
      Case "IMYFX_P2PService.SendTradeSignal"
        Dim order = TryCast(a(1), ComplexRecord)
        If order Is Nothing Then Return Result(False)
        mNextSignalId += 1
        mSignals(mNextSignalId) = New Signal With {.Provider = user, .Account = CInt(a(3)), .Ticket = CLng(If(order("TicketNumber"), 0L))}
        For Each peer In FriendsOf(user)
          Push(peer, "NewTradeSignal", mNextSignalId, order, a(2), 2, CDec(If(order("AccountRiskPercent"), 0.0)), mUsers(peer).ReceiveTradeMode)
        Next
        Return Result(True)
      Case "IMYFX_P2PService.SignalFollow"
        Dim signal As Signal = Nothing
        If Not mSignals.TryGetValue(CInt(a(1)), signal) Then Throw New Fault("Exception", "Unknown signal " & CStr(a(1)) & ".")
        signal.Followers.Add(New Follower With {.User = user, .Account = CInt(a(5)), .Ticket = CInt(a(2))})
        Push(signal.Provider, "ReceiptTradeSignal", CLng(a(1)), 1L)
      Case "IMYFX_P2PService.CloseTradeSignal", "IMYFX_P2PService.TradeModificationSignal"
        Dim found = False
        For Each signal In mSignals.Values
          If String.Equals(signal.Provider, user, StringComparison.OrdinalIgnoreCase) AndAlso signal.Account = CInt(a(1)) AndAlso signal.Ticket = CLng(a(2)) Then
            found = True
            If method = "CloseTradeSignal" Then
              For Each follower In signal.Followers
                Push(follower.User, "CloseTicket", follower.Account, follower.Ticket)
              Next
            End If
          End If
        Next
        Return Result(found)
      Case "IMYFX_P2PService.RequestPeer"
        Dim target As UserRecord = Nothing
        If Not mUsers.TryGetValue(CStr(a(1)), target) OrElse String.Equals(target.Email, user, StringComparison.OrdinalIgnoreCase) OrElse FriendsOf(user).Contains(target.Email) Then Return Result(0)
        For Each entry In mRequests
          If entry.Value.From = user AndAlso entry.Value.To = target.Email Then Return Result(entry.Key)
        Next
        mNextRequestId += 1
        mRequests(mNextRequestId) = New FriendRequest With {.From = user, .To = target.Email}
        Push(target.Email, "FriendRequest", user, user, "", mNextRequestId)
        Return Result(mNextRequestId)
      Case "IMYFX_P2PService.AcceptFriend"
        Dim request As FriendRequest = Nothing
        If Not mRequests.TryGetValue(CInt(a(0)), request) OrElse request.To <> user Then Throw New Fault("Exception", "No friend request " & CStr(a(0)) & " for " & user & ".")
        mRequests.Remove(CInt(a(0)))
        If CInt(a(2)) = 1 Then
          FriendsOf(request.From).Add(request.To)
          FriendsOf(request.To).Add(request.From)
          Push(request.From, "BuddyStatusChange")
          Push(request.To, "BuddyStatusChange")
          Push(request.From, "BuddyStatusChanged", request.To, 1)
        End If
      Case "IMYFX_P2PService.RemoveFriend"
        Dim peer = CStr(a(1))
        If FriendsOf(user).Remove(peer) Then
          FriendsOf(peer).Remove(user)
          Push(user, "BuddyStatusChange")
          Push(peer, "BuddyStatusChange")
        End If
      Case "IMYFX_P2PService.GetOnlinePeers", "IMYFX_P2PService.GetOfflinePeers"
        Dim online = (method = "GetOnlinePeers")
        Return Result(FriendsOf(user).Where(Function(p) mOnline.ContainsKey(p) = online).Select(Function(p) Record("PeerUser", "PeerID", p)).ToArray())
      Case "IMYFX_P2PService.GetPendingPeers"
        Return Result(mRequests.Values.Where(Function(r) r.To = user).Select(Function(r) Record("PeerUser", "PeerID", r.From)).ToArray())
      Case "IMYFX_P2PService.SendMessage"
        Push(CStr(a(2)), "NewMessage", 1L, user, CStr(a(1)))
      Case "IMYFX_P2PService.SendBroadcast"
        For Each peer In FriendsOf(user)
          Push(peer, "NewMessage", 2L, user, CStr(a(1)))
        Next
      Case "IMYFX_P2PService.SendEmail"
        Console.WriteLine("  e-mail recorded (not sent) to {0}: {1}", a(1), a(2))
      Case "IMYFX_P2PService.AccountConnected"
        Dim ok = mUsers(user).Authorised
        Dim connectedResult = Record("AccountConnectedResult", "IsAuthorised", ok)
        For Each flag In {"AllowAutoTrading", "AllowGARRATORShop", "AllowGARRATORFriends", "AllowGARRATOREducation"}
          connectedResult.Add(flag, ok)
        Next
        connectedResult.Add("LastTicketNumber", 0)
        connectedResult.Add("URLList", New Object() {})
        connectedResult.Add("ErrorMessage", If(ok, "", "This account is not authorised."))
        connectedResult.Add("UseBrandedConsole", "")
        Return Result(connectedResult)
      Case "IMYFX_P2PService.GetBrokerLogo"
        Return Result(Nothing)
    End Select
    Return Nothing
  End Function

  Private Shared Function Result(aValue As Object) As KeyValuePair(Of String, Object)?
    Return New KeyValuePair(Of String, Object)("#result", aValue)
  End Function

  Private Shared Function Record(aTypeName As String, aField As String, aValue As Object) As ComplexRecord
    Dim value As New ComplexRecord(aTypeName)
    value.Add(aField, aValue)
    Return value
  End Function

  ''' <summary>Queues the event for aUser if aUser is online (sent after the lock is released).</summary>
  Private Sub Push(aUser As String, aEventName As String, ParamArray aValues As Object())
    Dim connection As ClientConnection = Nothing
    If aUser Is Nothing OrElse Not mOnline.TryGetValue(aUser, connection) Then Return
    Dim message As New BinMessage()
    message.InitializeEventMessage(SinkName, aEventName)
    For Each value In aValues
      message.Write("", value, GetType(Object), StreamingFormat.Default)
    Next
    Console.WriteLine("  event {0} -> {1}", aEventName, connection.User)
    mOutbox.Add(New KeyValuePair(Of ClientConnection, Message)(connection, message))
  End Sub

  Private Sub EndSession(aConnection As ClientConnection)
    Dim user = aConnection.User
    If user Is Nothing Then Return
    aConnection.User = Nothing
    If mOnline.ContainsKey(user) AndAlso mOnline(user) Is aConnection Then mOnline.Remove(user)
    For Each peer In FriendsOf(user)
      Push(peer, "BuddyStatusChanged", user, 0)
    Next
  End Sub

End Class
