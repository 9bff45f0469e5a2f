Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports RemObjects.SDK
Imports RemObjects.SDK.Exceptions
Imports GARRATOR.Base
Imports GARRATOR.P2P
Imports GARRATOR.P2P.Server

''' <summary>Runs the P2P server stand-in (stubs/P2PServer) on a free port with its own users file, and keeps its output lines.</summary>
Public Class P2PServerFixture
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly mLines As New BlockingCollection(Of String)
    Private ReadOnly mServer As Process
    Private ReadOnly mUsers As String = Path.GetTempFileName()

    Public Sub New()
        Me.New({"alice@example.com alice-pw friends=bob@example.com", "bob@example.com bob-pw",
                "carol@example.com carol-pw friends=dave@example.com", "dave@example.com dave-pw",
                "erin@example.com erin-pw authorised", "frank@example.com frank-pw", "grace@example.com grace-pw"})
    End Sub

    ''' <summary>The server with these lines as its users file.</summary>
    Protected Sub New(aUsers As String())
        Dim root = Path.GetDirectoryName(GetType(P2PServerFixture).Assembly.Location)
        While Not Directory.Exists(Path.Combine(root, "stubs", "P2PServer"))
            root = Path.GetDirectoryName(root)
        End While
        File.WriteAllLines(mUsers, aUsers)
        Dim exe = Path.Combine(root, "stubs", "P2PServer", "bin", "Debug", "P2PServer.exe")
        mServer = Process.Start(New ProcessStartInfo("mono", """" & exe & """ """ & mUsers & """ 0") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim line = mServer.StandardOutput.ReadLine()
        While line IsNot Nothing AndAlso Not line.StartsWith("P2PServer ready on ")
            line = mServer.StandardOutput.ReadLine()
        End While
        Assert.NotNull(line)
        Port = CInt(line.Substring(line.LastIndexOf(":"c) + 1))
        Call New Thread(Sub()
                            Dim text = mServer.StandardOutput.ReadLine()
                            While text IsNot Nothing
                                mLines.Add(text)
                                text = mServer.StandardOutput.ReadLine()
                            End While
                        End Sub) With {.IsBackground = True}.Start()
    End Sub

    ''' <summary>The next output line that starts with aStart, and the line after it (the call's arguments).</summary>
    Public Function WaitForCall(aStart As String) As String
        Dim line As String = Nothing
        While mLines.TryTake(line, 5000)
            If line.StartsWith(aStart) AndAlso mLines.TryTake(line, 5000) Then Return line.Trim()
        End While
        Throw New TimeoutException("The P2P server logged no " & aStart)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mServer.Kill()
        mServer.WaitForExit()
        File.Delete(mUsers)
    End Sub
End Class

''' <summary>
''' One console's P2P connection as the program builds it (frmMain's constructor): a channel and a
''' message, the proxies on them, and an event receiver that hands the server's events to this
''' IServerEvents sink, which notes each as a line.
''' </summary>
Public Class P2PPeer
    Implements IServerEvents, IDisposable

    Public ReadOnly Channel As New IpSuperTcpClientChannel With {.RemoteHost = "127.0.0.1"}
    Public ReadOnly Message As New BinMessage With {.MaxAllowedMessageSize = 10 * 1024 * 1024}
    Public ReadOnly Login As LoginService_AsyncProxy
    Public ReadOnly Service As GARRATOR_P2PService_AsyncProxy
    Public ReadOnly Publication As P2P_PublicationService_AsyncProxy
    Public ReadOnly LoginNeeded As New ManualResetEvent(False)
    Private ReadOnly mEvents As New BlockingCollection(Of String)
    Private ReadOnly mReceiver As New EventReceiver()

    Public Sub New(aPort As Integer)
        Channel.Port = aPort
        AddHandler Channel.LoginNeeded, Sub(sender, e) LoginNeeded.Set()
        Login = New LoginService_AsyncProxy(Message, Channel)
        Service = New GARRATOR_P2PService_AsyncProxy(Message, Channel)
        Publication = New P2P_PublicationService_AsyncProxy(Message, Channel)
        mReceiver.Channel = Channel
        mReceiver.RegisterEventHandler(Me, GetType(IServerEvents))
    End Sub

    Public Function Authenticate(aEmail As String, aPassword As String) As Boolean
        Return Login.EndAuthenticate(Login.BeginAuthenticate(aEmail, aPassword, "1.0", "", False, Nothing, Nothing)).Success
    End Function

    ''' <summary>The next event noted that starts with aName.</summary>
    Public Function WaitFor(aName As String) As String
        Dim line As String = Nothing
        While mEvents.TryTake(line, 5000)
            If line.StartsWith(aName & " ") Then Return line
        End While
        Throw New TimeoutException("No " & aName & " event")
    End Function

    Private Sub Note(aFormat As String, ParamArray aValues As Object())
        mEvents.Add(String.Format(CultureInfo.InvariantCulture, aFormat, aValues))
    End Sub

    Public Sub ReceiptTradeSignal(UserTradeID As Long, Status As Long) Implements IServerEvents.ReceiptTradeSignal
        Note("ReceiptTradeSignal {0} {1}", UserTradeID, Status)
    End Sub
    Public Sub NewTradeSignal(P2PSignalID As Integer, Order As Ticket, Manager As Server.TradeManager, SignalMode As Integer, AccountRisk As Decimal, ReceiveTradeMode As Integer) Implements IServerEvents.NewTradeSignal
        Note("NewTradeSignal {0} {1} {2} {3} {4} {5} {6} {7} {8} {9}", P2PSignalID, Order.TicketNumber, Order.Symbol, Order.OrderType, Order.OpenPrice, Manager.Name, Manager.TP1, SignalMode, AccountRisk, ReceiveTradeMode)
    End Sub
    Public Sub NewMessage(MeesageTypeID As Long, Title As String, Message As String) Implements IServerEvents.NewMessage
        Note("NewMessage {0} {1} {2}", MeesageTypeID, Title, Message)
    End Sub
    Public Sub CloseTicket(AccountNumber As Integer, TicketNumber As Integer) Implements IServerEvents.CloseTicket
        Note("CloseTicket {0} {1}", AccountNumber, TicketNumber)
    End Sub
    Public Sub CloseAllTickets(AccountNumber As Long) Implements IServerEvents.CloseAllTickets
        Note("CloseAllTickets {0}", AccountNumber)
    End Sub
    Public Sub BuddyStatusChange() Implements IServerEvents.BuddyStatusChange
        Note("BuddyStatusChange ")
    End Sub
    Public Sub FriendRequest(Username As String, FriendEmail As String, Message As String, UserPeerID As Integer) Implements IServerEvents.FriendRequest
        Note("FriendRequest {0} {1} {2}", Username, FriendEmail, UserPeerID)
    End Sub
    Public Sub BuddyStatusChanged(NickName As String, Status As Integer) Implements IServerEvents.BuddyStatusChanged
        Note("BuddyStatusChanged {0} {1}", NickName, Status)
    End Sub
    Public Sub AdvertisingChanged(AdvertisingData As AdvertisingPacket) Implements IServerEvents.AdvertisingChanged
        Note("AdvertisingChanged ")
    End Sub
    Public Sub NewsAlert(DataPacket As NewsAlert) Implements IServerEvents.NewsAlert
        Note("NewsAlert ")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Channel.CloseConnection(0)
    End Sub
End Class

''' <summary>The P2P jobs through 006's proxies and helper classes against the P2P server stand-in.</summary>
Public Class P2PTests
    Implements IClassFixture(Of P2PServerFixture)

    Private ReadOnly mServer As P2PServerFixture

    Public Sub New(aServer As P2PServerFixture)
        mServer = aServer
    End Sub

    ''' <summary>A peer logged in as aName@example.com (password aName-pw), who is also the settings' user.</summary>
    Private Function LoggedIn(aName As String) As P2PPeer
        Dim peer As New P2PPeer(mServer.Port)
        Assert.True(peer.Authenticate(aName & "@example.com", aName & "-pw"))
        Settings.Instance.Username = aName & "@example.com"
        Return peer
    End Function

    <Fact>
    Public Sub LoginSucceedsWithTheUsersPasswordOnlyAndOpensASession()
        Using peer As New P2PPeer(mServer.Port)
            Assert.False(peer.Authenticate("erin@example.com", "wrong"))
            Assert.False(peer.Authenticate("nobody@example.com", "erin-pw"))
            Assert.Throws(Of SessionNotFoundException)(Sub() peer.Service.EndTouch(peer.Service.BeginTouch("erin@example.com", Nothing, Nothing)))
            Assert.True(peer.Authenticate("erin@example.com", "erin-pw"))
            peer.Service.EndTouch(peer.Service.BeginTouch("erin@example.com", Nothing, Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ACallWithoutSessionFailsAndTheChannelAsksForALogin()
        Using peer As New P2PPeer(mServer.Port)
            Assert.Throws(Of SessionNotFoundException)(Sub() peer.Publication.EndPublishTrade(peer.Publication.BeginPublishTrade("x", 1, "Broker", New Ticket() {}, Nothing, Nothing)))
            Assert.True(peer.LoginNeeded.WaitOne(5000))
        End Using
    End Sub

    <Fact>
    Public Sub TradeSignalReachesTheFriendAndIsFollowedAndClosed()
        LicenseGrant.Enable()
        Using bob = LoggedIn("bob"), alice = LoggedIn("alice")
            Dim order As New Ticket With {.TicketNumber = 1001, .Symbol = "EURUSD", .OrderType = enTradeType.Sell, .OpenPrice = 1.0835, .AccountRiskPercent = 2.5}
            Dim manager As New Server.TradeManager With {.Name = "TM1", .TP1 = 20}
            Assert.True(alice.Service.EndSendTradeSignal(alice.Service.BeginSendTradeSignal("alice@example.com", order, manager, 12345, "Broker", "", Nothing, Nothing)))
            Dim signal = bob.WaitFor("NewTradeSignal").Split(" "c)
            Assert.Equal("1001 EURUSD Sell 1.0835 TM1 20 2 2.5 1", String.Join(" ", signal.Skip(2)))

            Settings.Instance.Username = "bob@example.com"
            Call New clsSignalFollow(bob.Service, CInt(signal(1)), 777, "Broker", 555, 1.0836).FollowSignal()
            Assert.Equal("ReceiptTradeSignal " & signal(1) & " 1", alice.WaitFor("ReceiptTradeSignal"))

            Settings.Instance.Username = "alice@example.com"
            Call New clsCloseSignalSender(alice.Service, 12345, 1001, 1.09, "tp").CloseSignal()
            Assert.Equal("CloseTicket 777 555", bob.WaitFor("CloseTicket"))
        End Using
    End Sub

    <Fact>
    Public Sub LogoutEndsTheSessionAndFriendsSeeThePeerGoOffline()
        Using carol = LoggedIn("carol"), dave = LoggedIn("dave")
            Assert.Equal("BuddyStatusChanged dave@example.com 1", carol.WaitFor("BuddyStatusChanged"))
            Call New clsLogout(dave.Login).Logout()
            Assert.Equal("BuddyStatusChanged dave@example.com 0", carol.WaitFor("BuddyStatusChanged"))
            Assert.Throws(Of SessionNotFoundException)(Sub() dave.Service.EndTouch(dave.Service.BeginTouch("dave@example.com", Nothing, Nothing)))
        End Using
    End Sub

    <Fact>
    Public Sub FriendRequestIsAcceptedAndTheFriendRemoved()
        Using frank = LoggedIn("frank"), grace = LoggedIn("grace")
            Dim id = frank.Service.EndRequestPeer(frank.Service.BeginRequestPeer("frank@example.com", "grace@example.com", Nothing, Nothing))
            Assert.Equal("FriendRequest frank@example.com frank@example.com " & id, grace.WaitFor("FriendRequest"))
            grace.Service.EndAcceptFriend(grace.Service.BeginAcceptFriend(id, "grace@example.com", 1, Nothing, Nothing))
            Assert.Equal("BuddyStatusChanged grace@example.com 1", frank.WaitFor("BuddyStatusChanged"))
            Assert.Equal({"grace@example.com"}, frank.Service.EndGetOnlinePeers(frank.Service.BeginGetOnlinePeers("frank@example.com", Nothing, Nothing)).Select(Function(p) p.PeerID))
            frank.Service.EndRemoveFriend(frank.Service.BeginRemoveFriend("frank@example.com", "grace@example.com", Nothing, Nothing))
            Assert.Empty(frank.Service.EndGetOnlinePeers(frank.Service.BeginGetOnlinePeers("frank@example.com", Nothing, Nothing)))
        End Using
    End Sub

    <Fact>
    Public Sub MessageAndBroadcastReachThePeer()
        Using bob = LoggedIn("bob"), alice = LoggedIn("alice")
            alice.Service.EndSendMessage(alice.Service.BeginSendMessage("alice@example.com", "hello", "bob@example.com", Nothing, Nothing))
            Assert.Equal("NewMessage 1 alice@example.com hello", bob.WaitFor("NewMessage"))
            alice.Service.EndSendBroadcast(alice.Service.BeginSendBroadcast("alice@example.com", "to all", Nothing, Nothing))
            Assert.Equal("NewMessage 2 alice@example.com to all", bob.WaitFor("NewMessage"))
        End Using
    End Sub

    <Fact>
    Public Sub EmailNotifierSendsTheMailToTheGivenAddress()
        Using erin = LoggedIn("erin")
            Call New clsSendEmailNotifier(erin.Service, "Disconnected", "body", "notify@example.com").Send()
            Assert.Equal("(erin@example.com, notify@example.com, Disconnected, body)", mServer.WaitForCall("erin@example.com: IMYFX_P2PService.SendEmail"))
        End Using
    End Sub

    <Fact>
    Public Sub AccountConnectedNotifierReportsTheServersAuthorisation()
        LicenseGrant.Enable()
        Using erin = LoggedIn("erin")
            Dim authorised As Boolean?
            Dim done As New ManualResetEvent(False)
            Dim notifier As New clsAccountConnectedNotifier(erin.Service, "12345", True, "Broker")
            AddHandler notifier.AuthorizationComplete, Sub(isAuthorised, autoTrading, education, friends, shop, lastTicket, urls)
                                                           authorised = isAuthorised
                                                           done.Set()
                                                       End Sub
            notifier.AccountConnected()
            Assert.True(done.WaitOne(5000))
            Assert.True(authorised)
        End Using
    End Sub

    <Fact>
    Public Sub AccountPublisherPublishesTheSnapshotAndTheOpenTrades()
        LicenseGrant.Enable()
        Using erin = LoggedIn("erin")
            Dim trades As New BindingList(Of Trade) From {New Trade(501, "USD"), New Trade(502, "USD")}
            Call New clsAccountPublisher(erin.Publication, erin.Message, erin.Channel, 1000, 1010, 50, 960, 10, 12345, "Broker", trades, 1, 2, "Demo", "USD").Publish()
            Assert.Equal("(erin@example.com, 1000, 1010, 50, 960, 10, 12345, Broker, 2, 1, 2, Demo, USD)", mServer.WaitForCall("erin@example.com: P2P_PublicationService.PublishAccountSnapshot"))
            Assert.Equal("(erin@example.com, 12345, Broker, [2])", mServer.WaitForCall("erin@example.com: P2P_PublicationService.PublishTrade"))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorReporterSendsTheErrorWithoutASession()
        LicenseGrant.Enable()
        Using peer As New P2PPeer(mServer.Port)
            Call New clsErrorReporter(peer.Login, "Main", New Exception("boom"), "Broker", "more", "Linux", "1 GB", "erin@example.com", "1.0").Report()
            Assert.Equal("(Main, Broker, System.Exception: boom, more, Linux, 1 GB, erin@example.com, 1.0)", mServer.WaitForCall("(no session): LoginService.ReportError"))
        End Using
    End Sub
End Class
