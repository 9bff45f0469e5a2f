Imports System.Threading
Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions
Imports GARRATOR.Base.Data
Imports GARRATOR.P2P.Server
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

''' <summary>
''' The members of frmMain that its pieces call and no piece holds: the handlers of the session's
''' events, the ribbon and P2P glue, and the members other screens call on their parent form.
''' </summary>
Partial Public Class frmMain

    Private Delegate Sub LoginCallBackDelegate(ByVal e As System.IAsyncResult)
    Private Delegate Sub UpdateTreeUserStatus_Delegate(ByVal key As String, ByVal userState As Integer)
    Private Delegate Sub RemoveBuddy_Completed_Delegate(ByVal p As System.IAsyncResult)

    Private mIsLoggedOn As Boolean
    Private WithEvents OptionsConsolidateDuplicateEventsToolStripMenuItem As RadToggleButtonElement
    Private ConsolidateDuplicateEvents As Boolean

#Region "State"

    ''' <summary>The REST login state; the trade-action queue reads it as DataManager.IsAuthenticated.</summary>
    Private Property IsLoggedON As Boolean
        Get
            Return mIsLoggedOn
        End Get
        Set(value As Boolean)
            mIsLoggedOn = value
            If RootManager.Instance.DataManager IsNot Nothing Then RootManager.Instance.DataManager.IsAuthenticated = value
        End Set
    End Property

    ''' <summary>True while the licence in use is a trial licence.</summary>
    Private ReadOnly Property TRIAL As Boolean
        Get
            Try
                Return GARRATOR_License.ValidateLicense(False).Status = ConsoleLicenseStatus.enLicenseStatus.TrialLicense
            Catch ex As Exception
                ' A licence that can't be read is no trial; the start already refused to run
                ' without one.
                Return False
            End Try
        End Get
    End Property

    Private Shared Function SHA1FromString(text As String) As String
        Using sha As New System.Security.Cryptography.SHA1Managed()
            Return BitConverter.ToString(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(If(text, "")))).Replace("-", "")
        End Using
    End Function

    Private Sub InitializeDirectories()
        IO.Directory.CreateDirectory(Globals.GetReportingPath())
    End Sub

#End Region

#Region "Members other screens call"

    Public Sub ApplyTradeManager(trade As Trade, manager As GARRATOR.Base.TradeManager)
        trade.Manager = manager
    End Sub

    Public Sub RemoveTradeManager(trade As Trade)
        trade.Manager = Nothing
    End Sub

    Public Sub SetLoadingStatus()
        lblStatus.Text = "Loading..."
    End Sub

    Public Shared Function GetCompanyId() As String
        Return If(RootManager.Instance.DataManager Is Nothing, "", RootManager.Instance.DataManager.Account.BrokerName)
    End Function

#End Region

#Region "Form and ribbon"

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LoadSettingsToControls()
        FillDefaultManagerCombo()
        UC_Websites1.Initialise()
        buttonsEnabled = True
        _bFormLoaded = True
        SelectPanel(enMainFormPanel.Home)
        btnChangeAccount_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Brings the panel of a ribbon tab to the front; tabs without one keep the current panel.</summary>
    Private Sub SelectPanel(panel As enMainFormPanel)
        Dim target As Control = Nothing
        Select Case panel
            Case enMainFormPanel.Home : target = pnlHome
            Case enMainFormPanel.ManualTrading : target = pnlManualTrading
            Case enMainFormPanel.TradeManager : target = pnlTradeManager
            Case enMainFormPanel.Logging : target = pnlLog
            Case enMainFormPanel.News : target = pnlNews
            Case enMainFormPanel.MYMYFX : target = pnlMYMYFX
            Case enMainFormPanel.Help, enMainFormPanel.License : target = pnlHelp : UC_LicenseDetails1.Initialise()
        End Select
        If target IsNot Nothing Then target.BringToFront()
    End Sub

    Private Sub btnChangeAccount_Click(sender As Object, e As EventArgs) Handles btnChangeAccount.Click
        selectInstanceForm = New FrmSelectInstance()
        AddHandler selectInstanceForm.FormClosing, AddressOf frmInstanceSelector_FormClosing
        selectInstanceForm.Show(Me)
    End Sub

    ''' <summary>The session opens the order (an OpenTradeAction), then sets its stop loss and take profit.</summary>
    Private Sub UC_ManualTrading1_PlaceOrder(NewOrder As Order) Handles UC_ManualTrading1.PlaceOrder
        RootManager.Instance.DataManager.OpenOrder(NewOrder)
    End Sub

    Private Sub chkEnable1ClickTrading_ToggleStateChanged(sender As Object, args As StateChangedEventArgs) Handles chkEnable1ClickTrading.ToggleStateChanged
        If buttonsEnabled Then UseOneClickTrading = (args.ToggleState = Enumerations.ToggleState.On)
    End Sub

    ''' <summary>"Set" stores the default stop loss typed beside it, in pips.</summary>
    Private Sub btnEditDefaultStopLoss_Click(sender As Object, e As EventArgs) Handles btnEditDefaultStopLoss.Click
        Dim pips As Integer
        If Not Integer.TryParse(txtDefaultStopLoss.Text, pips) Then
            MessageBox.Show(Me, "The number format is not valid.")
            Return
        End If
        Settings.Instance.DefaultSLPips = pips
        Settings.Save()
    End Sub

    ''' <summary>"Set" stores the default take profit typed beside it, in pips.</summary>
    Private Sub btnEditDefaultTP_Click(sender As Object, e As EventArgs) Handles btnEditDefaultTP.Click
        Dim pips As Integer
        If Not Integer.TryParse(txtDefaultTPPipsValue.Text, pips) Then
            MessageBox.Show(Me, "The number format is not valid.")
            Return
        End If
        Settings.Instance.DefaultTPPips = pips
        Settings.Save()
    End Sub

    ''' <summary>A profile added on the Trade Manager panel joins the default-manager menu.</summary>
    Private Sub UC_TradeManagers1_TradeManagerAdded() Handles UC_TradeManagers1.TradeManagerAdded
        FillDefaultManagerCombo()
    End Sub

    Private Sub rdoOCOOn_ToggleStateChanged(sender As Object, args As StateChangedEventArgs) Handles rdoOCOOn.ToggleStateChanged
        If buttonsEnabled Then
            Settings.Instance.OCOIsOn = (args.ToggleState = Enumerations.ToggleState.On)
            Settings.Save()
        End If
    End Sub

    Private Sub btnPublishToMYMYFX_ToggleStateChanged(sender As Object, args As StateChangedEventArgs) Handles btnPublishToMYMYFX.ToggleStateChanged
        If buttonsEnabled Then
            Settings.Instance.UsePublisher = (args.ToggleState = Enumerations.ToggleState.On)
            Settings.Save()
        End If
    End Sub

    Private Sub btnClearLog_Click(sender As Object, e As EventArgs) Handles btnClearLog.Click
        UC_LogGrid1.ClearItems()
    End Sub

    Private Sub mnuResetGridColumns_Click(sender As Object, e As EventArgs) Handles mnuResetGridColumns.Click
        UC_AccountGrid1.ResetColumns()
    End Sub

    Private Sub btnLicense_Click(sender As Object, e As EventArgs) Handles btnLicense.Click
        Using frm As New frmLicense()
            frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The saved symbols, checked against the terminal's symbols while a session runs (without one,
    ''' against themselves); a saved change rebuilds the cubes.
    ''' </summary>
    Private Sub btnEditSymbols_Click(sender As Object, e As EventArgs) Handles btnEditSymbols.Click
        Dim dm = RootManager.Instance.DataManager
        Using frm As New frmSymbols()
            frm.SupportedSymbols = If(dm IsNot Nothing, dm.GetSupportedSymbols(), Globals.GetSymbols())
            frm.PreLoadSymbols(Globals.GetSymbols())
            If frm.ShowDialog(Me) <> DialogResult.Yes OrElse Not frm.SymbolsChanged Then Return
        End Using
        UC_ManualTrading1.Symbols = Globals.GetSymbols()
        If dm IsNot Nothing Then UC_ManualTrading1.Stop() : UC_ManualTrading1.Start()
    End Sub

    ''' <summary>The sites are the lines of Websites.xml ("name,URL"): the tabs are built again from it.</summary>
    Private Sub btnEditWebsites_Click(sender As Object, e As EventArgs) Handles btnEditWebsites.Click
        UC_Websites1.Initialise()
    End Sub

    ''' <summary>Brings the window back from the tray (Form1_Resize hides it when minimised).</summary>
    Private Sub nfiGARRATOR_DoubleClick(sender As Object, e As EventArgs) Handles nfiGARRATOR.DoubleClick
        Show()
        WindowState = FormWindowState.Normal
    End Sub

    Private Sub btnGoToTrading_Click(sender As Object, e As EventArgs) Handles btnGoToTrading.Click
        ribtabManualTrading.IsSelected = True
        SelectPanel(enMainFormPanel.ManualTrading)
    End Sub

#End Region

#Region "Logging"

    Private Sub WriteLogEntry(type As LogItemType, message As String)
        UC_LogGrid1.AddAlert(type, message)
    End Sub

    Private Sub WriteErrorLogEntry(ex As Exception, location As String, additionalMessage As String)
        UC_LogGrid1.AddAlert(LogItemType.Error, location & " " & ex.Message)
        ' While connected, the error goes to the P2P server (the reporter keeps it in a report file
        ' when that fails); otherwise into a report file, which the session timer sends later.
        If mIsConnected Then
            Try
                Call New GARRATOR.P2P.clsErrorReporter(New LoginService_AsyncProxy(MyMessageSender, MyClient), location, ex, CurrentBroker, additionalMessage, Environment.OSVersion.ToString(), CStr(Environment.WorkingSet), Settings.Instance.Username, My.Application.Info.Version.ToString()).Report()
                Return
            Catch refused As System.ComponentModel.LicenseException
                ' The reporter needs the remoting library's licence; without it the file keeps the error.
            End Try
        End If
        Globals.WriteErrorToFile(ex, location, additionalMessage)
    End Sub

    Private Sub SendBrokerErrorEmail(ticketNumber As Integer, errorList As List(Of MT4Error), errorMessage As String, operation As String, location As String)
        UC_LogGrid1.AddAlert(LogItemType.Error, String.Format("{0} #{1}: {2}", operation, ticketNumber, errorMessage))
        If Settings.Instance.ConnectionEventEmailAddress <> "" Then SendEmailNotification(operation & " #" & ticketNumber, errorMessage)
    End Sub

    Private Sub ManualTradingError(ex As Exception, location As String)
        Log.Instance.LogError(ex, location, "")
    End Sub

    Private Sub TradeActionsMgr_LoggedOutDuringTradeException(action As TradeAction)
        UC_LogGrid1.AddAlert(LogItemType.Warning, "Not logged in: the trade was not sent.")
    End Sub

#End Region

#Region "Session events"

    Private Sub TradeAdded()
        UC_AccountGrid1.Refresh()
    End Sub

    Private Sub Accounts_accountconnected(account As MT4Account)
        CurrentAccountNumber = account.AccountNumber
        CurrentBroker = account.AccountCompany
        CurrentAccountIsDemo = account.IsDemo
        CurrentAccountType = If(account.IsDemo, "Demo", "Real")
        RadLabelElement1.Text = account.AccountName
        RadLabelElement5.Text = account.AccountNumber.ToString()
        RadLabelElement6.Text = account.AccountCompany
        RadLabelElement7.Text = CurrentAccountType
        UC_AccountsTree1.Initialise(account.AccountName, account.AccountNumber, account.AccountCompany, account.IsDemo)
        ' The P2P server says whether the account may be used and which broker sites to show.
        If mIsConnected Then
            Dim notifier As New GARRATOR.P2P.clsAccountConnectedNotifier(MyRemoteSender, account.AccountNumber.ToString(), account.IsDemo, account.AccountCompany)
            AddHandler notifier.AuthorizationComplete, AddressOf AccountAuthorizationComplete
            notifier.AccountConnected()
        End If
    End Sub

    Private Sub AccountAuthorizationComplete(isAuthorized As Boolean, allowAutoTrading As Boolean, allowEducation As Boolean, allowFriends As Boolean, allowShop As Boolean, lastTicketNumber As Integer, urlList As BrokerWebURL())
        If InvokeRequired Then
            BeginInvoke(New Action(Of Boolean, Boolean, Boolean, Boolean, Boolean, Integer, BrokerWebURL())(AddressOf AccountAuthorizationComplete), isAuthorized, allowAutoTrading, allowEducation, allowFriends, allowShop, lastTicketNumber, urlList)
            Return
        End If
        RootManager.Instance.DataManager.IsAuthorisedBroker = isAuthorized
        LoadCompanyWebReal(True, False, False, False, False, 0, urlList)
    End Sub

    Private Sub MarginChanged(margin As Double)
        lblMargin.Text = "Margin: " & FormatNumber(margin, 2)
    End Sub

    Private Sub BalanceChanged(balance As Double)
        setBalance(balance)
    End Sub

    Private Sub DataManagerRefreshed()
        UC_AccountGrid1.Refresh()
    End Sub

    Private Sub RootManager_EquityChanged(equity As Double, freeMargin As Double)
        lblEquity.Text = "Equity: " & FormatNumber(equity, 2)
    End Sub

    Private Sub AccountFloatingLossTriggerReached(equity As Double, balance As Double, loss As Double, lossPercent As Double)
        UC_LogGrid1.AddAlert(LogItemType.Mandate, "Floating loss trigger reached: " & FormatPercent(lossPercent, 2))
    End Sub

    Private Sub AccountFloatingProfitTriggerReached(equity As Double, balance As Double, profit As Double, profitPercent As Double)
        UC_LogGrid1.AddAlert(LogItemType.Mandate, "Floating profit trigger reached: " & FormatPercent(profitPercent, 2))
    End Sub

    Private Sub FreeEquityChanged(freeMargin As Double)
        lblFreeMargin.Text = "Free margin: " & FormatNumber(freeMargin, 2)
    End Sub

    Private Sub HistSymbol_connectionstatuschanged(status As enConnectionStatus)
        reportConnectionStatus(status)
    End Sub

    Private Sub PositionsCount(count As Integer)
        setTradeCount(count)
    End Sub

    Private Sub Trades_Profit(profit As Double, profitAsPercent As String)
        setProfit(profit, profitAsPercent)
    End Sub

    Private Sub ServerTimeChanged(serverTime As DateTime)
        setCurrentTime(serverTime)
    End Sub

    Private Sub TotalRiskPercentChanged(riskPercent As Double)
        setDrawdown(riskPercent)
    End Sub

    Private Sub TradeClosed(trade As Trade)
        UC_LogGrid1.AddAlert(LogItemType.Info, "Closed " & trade.Ticket & " " & trade.Symbol)
        If mIsConnected Then sendCloseSignal(trade)
    End Sub

    Private Sub TradeOpened(trade As Trade)
        UC_LogGrid1.AddAlert(LogItemType.Info, "Opened " & trade.Ticket & " " & trade.Symbol)
        ' While connected, the user may send the trade to the friends as a trade signal.
        If mIsConnected Then
            Dim confirm As New frmP2PConfirmSend With {.Tag = trade}
            AddHandler confirm.FormClosing, AddressOf SendSignal_Closing
            confirm.Show(Me)
        End If
    End Sub

    Private Sub TradeStopLossSet(trade As Trade, newStopLoss As Double)
        UC_LogGrid1.AddAlert(LogItemType.TradeManager, "Stop loss of " & trade.Ticket & " set to " & newStopLoss)
        If mIsConnected Then sendModifySignal(trade, newStopLoss)
    End Sub

    Private Sub TradeTakeProfitSet(trade As Trade, newTakeProfit As Double)
        UC_LogGrid1.AddAlert(LogItemType.TradeManager, "Take profit of " & trade.Ticket & " set to " & newTakeProfit)
    End Sub

    Private Sub SignalTradeFollowed(p2pSignalID As Integer, account As Integer, brokerName As String, ticket As Integer, openPrice As Double)
        Dim follow As New GARRATOR.P2P.clsSignalFollow(MyRemoteSender, p2pSignalID, account, brokerName, ticket, openPrice)
        Dim t As New Thread(AddressOf follow.FollowSignal) With {.IsBackground = True, .Name = "SignalFollow"}
        t.Start()
    End Sub

    Private Sub OrderSelected(ticket As Integer, currentSelectedTicket As Integer, location As String)
    End Sub

    Private Sub _ActiveTickets_PossibleOCO(symbol As String, trade1 As Trade, trade2 As Trade)
        If Settings.Instance.OCOIsOn Then RootManager.Instance.DataManager.AddOCO(New OrderCancelsOrder With {.Symbol = symbol, .Order1Trade = trade1, .Order2Trade = trade2})
    End Sub

    ''' <summary>The account figures and open trades go to the P2P and REST servers (the session timer calls this).</summary>
    Private Sub PublishBrokerCheckups()
        Dim dm = RootManager.Instance.DataManager
        Dim a = dm.Account
        Call New GARRATOR.P2P.clsAccountPublisher(P2PServer, MyMessageSender, MyClient, a.Balance, a.Equity, a.Margin, a.FreeMargin, a.Profit, a.AccountNumber, a.BrokerName, dm.OpenTrades, a.dblFloatingAccountPercent, dm.GetTotalRisk(), a.AccountType, a.AccountCurrency).Publish()
        Call New GARRATOR.Base.Rest.AccountSnapshotPublisher(a.Balance, a.Equity, a.Margin, a.FreeMargin, a.Profit, a.AccountNumber, a.BrokerName, dm.OpenTrades, a.dblFloatingAccountPercent, dm.GetTotalRisk(), a.AccountType, a.AccountCurrency).Publish()
    End Sub

    Private Sub PublishSessionCheckups()
        Dim dm = RootManager.Instance.DataManager
        If Settings.Instance.PublishClosedTrades Then PublishClosedTrades(dm.Account)
        Call New GARRATOR.Base.Rest.OpenTradesPublisher(dm.Account.AccountNumber, dm.Account.BrokerName, dm.OpenTrades, dm.Account.AccountType, dm.Account.AccountCurrency).Publish()
    End Sub

    ''' <summary>
    ''' The account's closed trades in the local database that the REST server has not yet taken go
    ''' to the P2P and REST servers; those the REST server takes are marked published.
    ''' </summary>
    Private Sub PublishClosedTrades(a As MetaTraderAccount)
        Dim closed As List(Of TicketHistoryEntity)
        Using db As New GarratorDataContext(Settings.Instance.ConnectionString)
            closed = db.TicketHistoryEntities.Where(Function(t) t.AccountID = Settings.Instance.ConnectedAccountID).ToList().Where(Function(t) Not t.IsPublished.GetValueOrDefault()).ToList()
        End Using
        If closed.Count = 0 Then Return
        Try
            Call New GARRATOR.P2P.clsClosedTradePublisher(P2PServer, MyMessageSender, MyClient, a.AccountNumber, a.BrokerName, closed, a.AccountType, a.AccountCurrency).Publish()
        Catch refused As System.ComponentModel.LicenseException
            ' The P2P publisher needs the remoting library's licence; the REST server still gets them.
        End Try
        Dim rest As New GARRATOR.Base.Rest.ClosedTradesPublisher(a.AccountNumber, a.BrokerName, closed, a.AccountType, a.AccountCurrency)
        AddHandler rest.ClosedTradesPublished, Sub(tickets)
                                                   Using db As New GarratorDataContext(Settings.Instance.ConnectionString)
                                                       For Each row In db.TicketHistoryEntities.Where(Function(t) t.AccountID = Settings.Instance.ConnectedAccountID).ToList()
                                                           If tickets.Contains(CStr(row.TicketNumber)) Then row.IsPublished = True
                                                       Next
                                                       db.SubmitChanges()
                                                   End Using
                                               End Sub
        rest.Publish()
    End Sub

#End Region

#Region "P2P"

    Private Sub LoginNow()
        StartPhoningMama()
    End Sub

    Private Sub ShowLogin()
        LoginForm = New frmP2PLogin()
        LoginForm.Message = MyMessageSender
        LoginForm.Channel = MyClient
        AddHandler LoginForm.FormClosing, AddressOf Me.LoginFormClosing
        LoginForm.Icon = Me.Icon
        LoginForm.Show()
    End Sub

    Private Sub mnuLogin_Click(sender As Object, e As EventArgs) Handles mnuLogin.Click
        ShowLogin()
    End Sub

    Private Sub DisconnectFromP2PServer()
        mIsConnected = False
        MyClient.CloseConnection(1000)
    End Sub

    ''' <summary>
    ''' The channel raises its events on the thread that connects (a logout thread while the window
    ''' closes): a window whose handle is gone, also between the check and the call, shows nothing.
    ''' </summary>
    Private Sub InvokeWhileOpen(d As [Delegate])
        Try
            If IsHandleCreated Then BeginInvoke(d)
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub MyClient_Connected(sender As Object, e As EventArgs)
        InvokeWhileOpen(myDelegate1)
    End Sub

    Private Sub MyClient_Disconnected(sender As Object, e As EventArgs)
        If mIsConnected Then InvokeWhileOpen(myDelegate)
    End Sub

    Private Sub ShowDisconnected()
        myDisconnectedForm.Show()
    End Sub

    Private Sub HideDisconnected()
        myDisconnectedForm.Hide()
    End Sub

    Private Sub LoadP2PSession()
        LoadPersistanceSessionThread()
        UpdateP2PMenus()
        ' The heartbeat tells the server once a minute that the session is in use (logout stops it);
        ' a new login replaces the previous one's.
        If timerHeartbeat IsNot Nothing Then timerHeartbeat.Dispose()
        timerHeartbeat = New System.Timers.Timer(60000)
        AddHandler timerHeartbeat.Elapsed, Sub(sender, e) MyRemoteSender.BeginTouch(Settings.Instance.Username, Nothing, Nothing)
        timerHeartbeat.Start()
    End Sub

    Private Sub UpdateP2PMenus()
        btnRibbonLogout.Visibility = If(mIsConnected, ElementVisibility.Visible, ElementVisibility.Collapsed)
        mnuLogin.Visibility = If(mIsConnected, ElementVisibility.Collapsed, ElementVisibility.Visible)
        btnAddBuddy.Enabled = mIsConnected
        btnSendBroadcast.Enabled = mIsConnected
    End Sub

    ''' <summary>Reads the three friends lists from the server and shows them in the tree.</summary>
    Private Sub FriendsInformationList()
        Dim user = Settings.Instance.Username
        onlineFriends = MyRemoteSender.EndGetOnlinePeers(MyRemoteSender.BeginGetOnlinePeers(user, Nothing, Nothing))
        offlineFriends = MyRemoteSender.EndGetOfflinePeers(MyRemoteSender.BeginGetOfflinePeers(user, Nothing, Nothing))
        onlineFriendsReq = MyRemoteSender.EndGetPendingPeers(MyRemoteSender.BeginGetPendingPeers(user, Nothing, Nothing))
        BeginInvoke(New UpdateInterface_Delegate(AddressOf FillFriendsTree))
    End Sub

    Private Sub FillFriendsTree()
        treeP2P.Nodes.Clear()
        treeP2P.Nodes.Add(New RadTreeNode With {.Text = "Friends", .Name = "Friends"})
        For Each peers In {offlineFriends, onlineFriends, onlineFriendsReq}
            For Each peer In If(peers, New PeerUser() {})
                Dim node As New RadTreeNode With {.Text = peer.PeerID, .Name = peer.PeerID, .Tag = peer}
                ChangeTreeUserStatus(node, If(peers Is onlineFriends, 1, If(peers Is offlineFriends, 0, 2)))
                treeP2P.Nodes(0).Nodes.Add(node)
            Next
        Next
        ApplyRadTreeViewFriendsList(treeP2P)
    End Sub

    ''' <summary>0 offline, 1 online, 2 asked to be a friend: the image of the node.</summary>
    Private Sub ChangeTreeUserStatus(node As RadTreeNode, status As Integer)
        node.ImageIndex = status
        node.SelectedImageIndex = status
    End Sub

    Private Sub ApplyRadTreeViewFriendsList(tree As RadTreeView)
        Dim nodes = tree.Nodes(0).Nodes.OfType(Of RadTreeNode)().ToList()
        nodes.Sort(New FriendListComparer())
        tree.Nodes(0).Nodes.Clear()
        tree.Nodes(0).Nodes.AddRange(nodes.ToArray())
        tree.ExpandAll()
    End Sub

    Private Sub isMenuMouseClicked(sender As Object, e As TreeNodeMouseClickEventArgs)
        olvSelectedFriends = TryCast(e.Node.Tag, PeerUser)
    End Sub

    Private Sub mnuBuddySendMessage_Click(sender As Object, e As EventArgs) Handles mnuBuddySendMessage.Click
        Dim text = InputBox("Message", "Send message")
        If _treeSelectedUserPeer IsNot Nothing AndAlso text <> "" Then MyRemoteSender.BeginSendMessage(Settings.Instance.Username, text, _treeSelectedUserPeer.PeerID, Nothing, Nothing)
    End Sub

    Private Sub btnSendBroadcast_Click(sender As Object, e As EventArgs) Handles btnSendBroadcast.Click
        MyRemoteSender.BeginSendBroadcast(Settings.Instance.Username, txtBroadcastMessage.Text, Nothing, Nothing)
        lstBroadcastMessages.Items.Insert(0, Settings.Instance.Username & ": " & txtBroadcastMessage.Text)
        txtBroadcastMessage.Clear()
    End Sub

    Public Sub BuddyStatusChange() Implements IServerEvents.BuddyStatusChange
        FriendsInformationList()
    End Sub

    Public Sub AdvertisingChanged(AdvertisingData As AdvertisingPacket) Implements IServerEvents.AdvertisingChanged
        Log.Instance.LogMessage(LogItemType.P2P, "Advertising changed")
    End Sub

    Public Sub NewsAlert(DataPacket As NewsAlert) Implements IServerEvents.NewsAlert
        Log.Instance.LogMessage(LogItemType.P2P, "News alert")
    End Sub

#End Region

End Class
