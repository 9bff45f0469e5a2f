Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports GARRATOR.Base
Imports GARRATOR.Console
Imports GARRATOR.P2P.Server
Imports RemObjects.SDK
Imports MetaTraderApi
Imports GARRATOR.Base.Data
Imports Telerik.WinControls.UI

''' <summary>The P2P stand-in with the console's users: tom opens friends' signals at once (mode 3), tina confirms them first (mode 2); pat is their friend, una a stranger.</summary>
Public Class ConsoleP2PServerFixture
    Inherits P2PServerFixture

    Public Sub New()
        MyBase.New({"tom@example.com tom-pw mode=3 friends=pat@example.com", "tina@example.com tina-pw mode=2 friends=pat@example.com",
                    "pat@example.com pat-pw", "una@example.com una-pw"})
    End Sub
End Class

''' <summary>The MT4 terminal stand-in on a port of the console's scan range that no other test uses.</summary>
Public Class MT4Port55559Fixture
    Inherits MT4TerminalFixture

    Public Const TerminalPort As Integer = 55559

    Public Sub New()
        MyBase.New(TerminalPort, "")
    End Sub
End Class

''' <summary>
''' The console's P2P jobs through frmMain as the program joins them: frmMain is one peer on the P2P
''' stand-in, a plain P2PPeer the other. frmMain's channel keeps its port 5013; each test points it
''' at the stand-in's free port before its first call. Trades go to the MT4 terminal stand-in.
''' </summary>
Public Class ConsoleP2PTests
    Implements IClassFixture(Of ConsoleP2PServerFixture), IClassFixture(Of MT4Port55559Fixture), IDisposable

    Private ReadOnly mServer As ConsoleP2PServerFixture
    Private ReadOnly mForm As frmMain
    Private ReadOnly mTerminal As New MetaTrader(Nothing, MT4Port55559Fixture.TerminalPort)
    Private ReadOnly mAnswerer As IDisposable = ConsoleTests.AnswerMessageBoxes()

    Public Sub New(aServer As ConsoleP2PServerFixture, aTerminal As MT4Port55559Fixture)
        LicenseGrant.Enable()
        If SyncManager.Instance Is Nothing Then
            Dim sync As New Control()
            Dim handle = sync.Handle
            SyncManager.Init(sync)
        End If
        mServer = aServer
        With Settings.Instance
            .P2PHostName = "127.0.0.1"
            .GARRATORFriendsEnabled = True
            .AutoLogin = False
            .Username = ""
            .AutoTradingEnabled = True
            .ConnectionEventEmailAddress = ""
        End With
        mForm = New frmMain()
        Channel.Port = mServer.Port
        Dim formHandle = mForm.Handle
    End Sub

    ''' <summary>Ends the session, the form's P2P login, connection, reconnect loop and log handlers; the terminal keeps no order.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Server events still queued (a peer's logout) no longer reach the form; those under way finish.
        DirectCast(Field(mForm, "P2PServerEvents"), EventReceiver).UnregisterEventHandler(mForm)
        Dim drained = DateTime.Now.AddMilliseconds(300)
        WaitFor(Function() DateTime.Now > drained)
        If RootManager.Instance.DataManager IsNot Nothing Then
            RootManager.Instance.DataManager.IsRunning = False
            RootManager.Instance.DataManager = Nothing
        End If
        For Each ticket In TerminalOrders().Keys
            Close(ticket)
        Next
        ' Logged out, the form's timers stop calling the server (a later call would log its user in again).
        If CBool(Field(mForm, "mIsConnected")) Then Click(Field(mForm, "btnRibbonLogout"))
        mForm.GetType().GetField("_bForcedClosing", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(mForm, True)
        RemoveHandler Log.Instance.MessageLogged, Handler(Of MessageEventLoggedHandler)("WriteLogEntry")
        RemoveHandler Log.Instance.ErrorLogged, Handler(Of ErrorLoggedEventHandler)("WriteErrorLogEntry")
        RemoveHandler Log.Instance.BrokerErrorLogged, Handler(Of BrokerErrorLoggedEventHandler)("SendBrokerErrorEmail")
        Channel.CloseConnection(0)
        For Each other In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot mForm).ToList()
            other.Dispose()
        Next
        mForm.Dispose()
        mAnswerer.Dispose()
    End Sub

    Private Function Handler(Of T As Class)(name As String) As T
        Return TryCast([Delegate].CreateDelegate(GetType(T), mForm, name), T)
    End Function

    Private ReadOnly Property Channel As IpSuperTcpClientChannel
        Get
            Return DirectCast(Field(mForm, "MyClient"), IpSuperTcpClientChannel)
        End Get
    End Property

    ''' <summary>Calls a non-public method of frmMain.</summary>
    Private Function CallForm(name As String, ParamArray args As Object()) As Object
        Return mForm.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mForm, args)
    End Function

    ''' <summary>A click on a button or menu item (its OnClick, as a mouse click raises it).</summary>
    Private Shared Sub Click(target As Object)
        target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(target, {EventArgs.Empty})
    End Sub

    ''' <summary>Runs the UI thread's messages until condition holds (at most aSeconds).</summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean), Optional aSeconds As Integer = 10)
        Dim until = DateTime.Now.AddSeconds(aSeconds)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Assert.True(condition())
    End Sub

    ''' <summary>The value of a wait on another thread (a peer's event, a server line) while the UI thread runs.</summary>
    Private Shared Function Pumped(Of T)(wait As Func(Of T)) As T
        Dim result = Tasks.Task.Run(wait)
        WaitFor(Function() result.IsCompleted, 15)
        Return result.Result
    End Function

    Private Shared Function OpenedForm(Of T As Form)() As T
        WaitFor(Function() Application.OpenForms.OfType(Of T)().Any())
        Return Application.OpenForms.OfType(Of T)().First()
    End Function

    ''' <summary>The friends in the tree with their status image (0 offline, 1 online, 2 asking).</summary>
    Private Function FriendNodes() As Dictionary(Of String, Integer)
        Dim tree = DirectCast(Field(mForm, "treeP2P"), RadTreeView)
        If tree.Nodes.Count = 0 Then Return New Dictionary(Of String, Integer)
        Return tree.Nodes(0).Nodes.Cast(Of RadTreeNode)().ToDictionary(Function(n) n.Name, Function(n) n.ImageIndex)
    End Function

    ''' <summary>Logs the console in as aName@example.com on the Friends page's login panel.</summary>
    Private Sub LogIn(aName As String)
        Dim panel = Field(mForm, "UC_Login1")
        DirectCast(Field(panel, "txtEmail"), RadTextBox).Text = aName & "@example.com"
        DirectCast(Field(panel, "txtPassword"), RadTextBox).Text = aName & "-pw"
        Click(Field(panel, "btnLogin"))
        WaitFor(Function() CBool(Field(mForm, "mIsConnected")) AndAlso DirectCast(Field(mForm, "treeP2P"), RadTreeView).Nodes.Count > 0)
    End Sub

    Private Function Peer(aName As String) As P2PPeer
        Dim result As New P2PPeer(mServer.Port)
        Assert.True(result.Authenticate(aName & "@example.com", aName & "-pw"))
        Return result
    End Function

    ''' <summary>A session on the terminal, started as the account dialog starts it (FrmSelectInstance closing with OK).</summary>
    Private Sub StartSession()
        Dim gateway As New MT4Gateway(MT4Port55559Fixture.TerminalPort)
        gateway.Connect()
        CallForm("btnChangeAccount_Click", mForm, EventArgs.Empty)
        Dim selector = DirectCast(Field(mForm, "selectInstanceForm"), FrmSelectInstance)
        selector.SelectedGateway = gateway
        selector.DialogResult = DialogResult.OK
        selector.Close()
        WaitFor(Function() mForm.CurrentAccountNumber = mTerminal.AccountNumber())
    End Sub

    ''' <summary>Reads the terminal between the session's passes: they share its selected order.</summary>
    Private Function AtTerminal(Of T)(read As Func(Of MetaTrader, T)) As T
        Dim terminal = If(RootManager.Instance.DataManager Is Nothing, mTerminal, RootManager.Instance.DataManager.MetaTrader)
        SyncLock terminal
            Return read(terminal)
        End SyncLock
    End Function

    ''' <summary>The open orders at the terminal: ticket, and "SYMBOL TYPE comment".</summary>
    Private Function TerminalOrders() As Dictionary(Of Integer, String)
        Return AtTerminal(Function(mt)
                              Dim orders As New Dictionary(Of Integer, String)
                              For i = 0 To mt.OrdersTotal() - 1
                                  If mt.OrderSelect(i, SelectMode.BY_POS, PoolMode.TRADES) Then orders(mt.OrderTicket()) = mt.OrderSymbol() & " " & mt.OrderType().ToString() & " " & mt.OrderComment()
                              Next
                              Return orders
                          End Function)
    End Function

    Private Function Buy() As Integer
        Return AtTerminal(Function(mt) mt.OrderSend("EURUSD", Op.BUY, 0.1, mt.MarketInfo("EURUSD", InfoMode.ASK), 20, 0, 0, "manual"))
    End Function

    Private Sub Close(aTicket As Integer)
        AtTerminal(Function(mt) mt.OrderSelect(aTicket, SelectMode.BY_TICKET, PoolMode.TRADES) AndAlso mt.OrderClose(aTicket, mt.OrderLots(), mt.OrderClosePrice(), 20))
    End Sub

    ''' <summary>pat's signal of a EURUSD buy that risks 1% with this stop loss.</summary>
    Private Shared Sub SendSignal(pat As P2PPeer, aTicket As Integer, aSLPips As Double)
        Dim order As New Ticket With {.TicketNumber = aTicket, .Symbol = "EURUSD", .OrderType = enTradeType.Buy, .SLPips = aSLPips, .AccountRiskPercent = 1, .Comment = "signal " & aTicket}
        Assert.True(pat.Service.EndSendTradeSignal(pat.Service.BeginSendTradeSignal("pat@example.com", order, New GARRATOR.P2P.Server.TradeManager With {.Name = "TM"}, 4242, "Broker", "", Nothing, Nothing)))
    End Sub

    <Fact>
    Public Sub LoginPanel_LogsIn_AndTheFriendsTreeFollowsTheFriendsStatus()
        LogIn("tom")
        Assert.Equal(0, FriendNodes()("pat@example.com")) ' offline
        Assert.Equal("tom@example.com", Settings.Instance.Username)
        Using pat = Peer("pat")
            WaitFor(Function() FriendNodes()("pat@example.com") = 1) ' BuddyStatusChanged: online
        End Using
        WaitFor(Function() FriendNodes()("pat@example.com") = 0)
    End Sub

    <Fact>
    Public Sub LoginDialog_LogsIn_AndLogoutEndsTheSession()
        Settings.Instance.Username = "tina@example.com"
        Settings.Instance.Password = "tina-pw"
        Using pat = Peer("pat")
            Click(Field(mForm, "mnuLogin"))
            Click(Field(Field(OpenedForm(Of frmP2PLogin)(), "UC_Login1"), "btnLogin"))
            WaitFor(Function() FriendNodes().ContainsKey("pat@example.com"))
            Assert.Equal("BuddyStatusChanged tina@example.com 1", Pumped(Function() pat.WaitFor("BuddyStatusChanged")))
            Dim errors As New List(Of String)
            AddHandler Log.Instance.ErrorLogged, Sub(ex, location, more) errors.Add(location & " " & ex.Message)
            Click(Field(mForm, "btnRibbonLogout"))
            Assert.Equal("BuddyStatusChanged tina@example.com 0", Pumped(Function() pat.WaitFor("BuddyStatusChanged")))
            Application.DoEvents()
            Assert.Empty(errors)
        End Using
    End Sub

    <Fact>
    Public Sub AutoLogin_LogsInWithTheStoredUser()
        Settings.Instance.Username = "tom@example.com"
        Settings.Instance.Password = "tom-pw"
        Settings.Instance.AutoLogin = True
        Try
            ' The reconnect loop looks every 10 s.
            WaitFor(Function() FriendNodes().ContainsKey("pat@example.com"), 15)
        Finally
            Settings.Instance.AutoLogin = False
        End Try
    End Sub

    <Fact>
    Public Sub LoginNeeded_LogsInAgainWithTheStoredUser()
        LogIn("tom")
        ' Another login as tom ends the console's session on the server.
        Using other = Peer("tom")
            Click(Field(mForm, "btnSendBroadcast"))
            Pumped(Function() mServer.WaitForCall("(no session): IMYFX_P2PService.SendBroadcast"))
            Dim login = Pumped(Function() mServer.WaitForCall("(no session): LoginService.Authenticate"))
            Assert.StartsWith("(tom@example.com, tom-pw, ", login)
            Assert.EndsWith(", False)", login)
        End Using
    End Sub

    <Fact>
    Public Sub FriendRequest_IsAcceptedInTheDialog()
        LogIn("tina")
        Using una = Peer("una")
            Dim id = una.Service.EndRequestPeer(una.Service.BeginRequestPeer("una@example.com", "tina@example.com", Nothing, Nothing))
            Click(Field(OpenedForm(Of frmP2PFriendRequest)(), "btnYes"))
            Assert.Equal("(" & id & ", tina@example.com, 1)", Pumped(Function() mServer.WaitForCall("tina@example.com: IMYFX_P2PService.AcceptFriend")))
            Assert.Equal("BuddyStatusChanged tina@example.com 1", Pumped(Function() una.WaitFor("BuddyStatusChanged")))
            WaitFor(Function() FriendNodes().ContainsKey("una@example.com"))
        End Using
    End Sub

    <Fact>
    Public Sub AddFriend_RequestsThePeer_AndRemoveTakesTheFriendOffTheTree()
        LogIn("tom")
        Using una = Peer("una")
            Click(Field(mForm, "btnAddBuddy"))
            Dim add = OpenedForm(Of frmAddBuddy)()
            DirectCast(Field(add, "txtEmail"), RadTextBox).Text = "una@example.com"
            Click(Field(add, "btnOK"))
            Dim request = Pumped(Function() una.WaitFor("FriendRequest")).Split(" "c)
            Assert.Equal("tom@example.com", request(1))
            una.Service.EndAcceptFriend(una.Service.BeginAcceptFriend(CInt(request(3)), "una@example.com", 1, Nothing, Nothing))
            WaitFor(Function() FriendNodes().ContainsKey("una@example.com"))

            ' The friend right-clicked in the tree, then "Remove from friends".
            Dim node = DirectCast(Field(mForm, "treeP2P"), RadTreeView).Nodes(0).Nodes.Cast(Of RadTreeNode)().Single(Function(n) n.Name = "una@example.com")
            mForm.GetType().GetField("_treeSelectedUserPeer", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(mForm, node.Tag)
            Click(Field(mForm, "mnuP2PRemoveBuddy"))
            WaitFor(Function() Not FriendNodes().ContainsKey("una@example.com"))
        End Using
    End Sub

    <Fact>
    Public Sub MessageIsShown_AndBroadcastReachesTheFriends()
        LogIn("tom")
        Using pat = Peer("pat")
            pat.Service.EndSendMessage(pat.Service.BeginSendMessage("pat@example.com", "hello", "tom@example.com", Nothing, Nothing))
            Dim messages = DirectCast(Field(mForm, "lstBroadcastMessages"), ListBox).Items
            WaitFor(Function() messages.Contains("hello - pat@example.com."))
            DirectCast(Field(mForm, "txtBroadcastMessage"), RadTextBox).Text = "to all"
            Click(Field(mForm, "btnSendBroadcast"))
            Assert.Equal("NewMessage 2 tom@example.com to all", Pumped(Function() pat.WaitFor("NewMessage")))
        End Using
    End Sub

    <Fact>
    Public Sub SignalFromAFriend_OpensAtTheTerminal_IsFollowed_AndClosesWithTheSender()
        StartSession()
        LogIn("tom")
        Using pat = Peer("pat")
            SendSignal(pat, 1001, 50)
            WaitFor(Function() TerminalOrders().ContainsValue("EURUSD BUY signal 1001"))
            Pumped(Function() pat.WaitFor("ReceiptTradeSignal"))
            Assert.True(pat.Service.EndCloseTradeSignal(pat.Service.BeginCloseTradeSignal("pat@example.com", 4242, 1001, 1.1, "", Nothing, Nothing)))
            WaitFor(Function() TerminalOrders().Count = 0)
        End Using
    End Sub

    <Fact>
    Public Sub SignalFromAFriend_IsConfirmedInTheDialog_ThenOpensAtTheTerminal()
        StartSession()
        LogIn("tina")
        Using pat = Peer("pat")
            SendSignal(pat, 1002, 50)
            Click(Field(OpenedForm(Of frmP2PNewTrade)(), "btnYes"))
            WaitFor(Function() TerminalOrders().ContainsValue("EURUSD BUY signal 1002"))
        End Using
    End Sub

    <Fact>
    Public Sub SignalWithoutStopLoss_GivesNoLotSize_AndOpensNothing()
        StartSession()
        Dim lots = CDbl(CallForm("CalculatePositionSize", "EURUSD", 0.01, 50.0))
        Assert.InRange(lots, 0.01, 100)
        Assert.Equal(0.0, CDbl(CallForm("CalculatePositionSize", "EURUSD", 0.01, 0.0)))
        LogIn("tom")
        Dim messages As New List(Of String)
        AddHandler Log.Instance.MessageLogged, Sub(type, text) messages.Add(text)
        Using pat = Peer("pat")
            SendSignal(pat, 1003, 0)
            WaitFor(Function() messages.Any(Function(m) m.Contains("not opened")))
            Assert.Empty(TerminalOrders())
        End Using
    End Sub

    <Fact>
    Public Sub OpenedTrade_IsSentAsSignal_AndItsCloseReachesTheFollower()
        StartSession()
        LogIn("tom")
        Using pat = Peer("pat")
            Dim ticket = Buy()
            Click(Field(OpenedForm(Of frmP2PConfirmSend)(), "btnYes"))
            Dim signal = Pumped(Function() pat.WaitFor("NewTradeSignal")).Split(" "c)
            Assert.Equal({CStr(ticket), "EURUSD", "Buy"}, signal.Skip(2).Take(3).ToArray())
            Call New GARRATOR.P2P.clsSignalFollow(pat.Service, CInt(signal(1)), 777, "Broker", 555, 1.1).FollowSignal()
            Close(ticket)
            Assert.Equal("CloseTicket 777 555", Pumped(Function() pat.WaitFor("CloseTicket")))
        End Using
    End Sub

    <Fact>
    Public Sub CloseAllTickets_ClosesEveryTradeOfTheAccount()
        StartSession()
        LogIn("tom")
        Buy()
        Buy()
        Dim dm = RootManager.Instance.DataManager
        WaitFor(Function() dm.OpenTrades.Count = 2)
        DirectCast(mForm, IServerEvents).CloseAllTickets(mForm.CurrentAccountNumber)
        WaitFor(Function() TerminalOrders().Count = 0)
    End Sub

    <Fact>
    Public Sub SessionTimer_PublishesTheAccountAndTheClosedTrades()
        StartSession()
        LogIn("tom")
        Dim ticket = Buy()
        Close(ticket)
        WaitFor(Function()
                    Using db As New GarratorDataContext(Settings.Instance.ConnectionString)
                        Return db.TicketHistoryEntities.Where(Function(t) t.TicketNumber = ticket).Count() = 1
                    End Using
                End Function)
        CallForm("SessionPersistTimer_Tick", Nothing, Nothing)
        Assert.StartsWith("(tom@example.com, ", Pumped(Function() mServer.WaitForCall("tom@example.com: P2P_PublicationService.PublishAccountSnapshot")))
        Assert.StartsWith("(tom@example.com, " & mForm.CurrentAccountNumber & ", ", Pumped(Function() mServer.WaitForCall("tom@example.com: P2P_PublicationService.PublishClosedTrade")))
    End Sub

    <Fact>
    Public Sub Error_IsReportedToTheServer()
        LogIn("tom")
        Log.Instance.LogError(New Exception("boom"), "P2P test", "more")
        ' Errors of the console's own session (another test's terminal gone) may be reported first.
        Dim report As String
        Do
            report = Pumped(Function() mServer.WaitForCall("tom@example.com: LoginService.ReportError"))
        Loop Until report.StartsWith("(P2P test, ")
    End Sub

    <Fact>
    Public Sub BrokerError_IsMailedToTheNotificationAddress()
        LogIn("tom")
        Settings.Instance.ConnectionEventEmailAddress = "notify@example.com"
        Log.Instance.LogBrokerError(7, New List(Of MT4Error), "no money", "OrderSend", "test")
        Assert.Equal("(tom@example.com, notify@example.com, OrderSend #7, no money)", Pumped(Function() mServer.WaitForCall("tom@example.com: IMYFX_P2PService.SendEmail")))
    End Sub

End Class
