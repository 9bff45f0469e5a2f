' Connects the main form to the P2P server and logs the user in, with a RemObjects super TCP
' channel and one binary message object shared by every service proxy built here. The constructor
' hooks log and trade-action events, configures the channel, creates the proxies, registers the
' form for server events and starts the login. When the server asks for credentials,
' MyClient_LoginNeeded answers with a fresh LoginService proxy. ConnectServer authenticates over
' REST on a background thread and, on success, starts the one-minute session timer and binds the
' account summary to MetaTrader. The LoginComplete setter keeps the DataManager flag, the P2P
' state and the menus in step.
#Region "Imports"

Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Imports Microsoft.Win32

Imports GARRATOR.APIClient
Imports GARRATOR.APIClient.My.Resources
Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions
Imports GARRATOR.P2P
Imports GARRATOR.P2P.Server

Imports MetaTraderApi

Imports RemObjects.SDK
Imports RemObjects.SDK.BinaryEnconding
Imports RemObjects.SDK.IO

Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI

Imports GARRATOR.My.Resources

Imports System.Timers

#End Region 'Imports

Partial Public Class frmMain
	Inherits Telerik.WinControls.UI.RadForm
	Implements GARRATOR.P2P.Server.IServerEvents

#Region "Declarations"

	''' <summary>
	''' Created once in the constructor and reused, so showing and hiding it never builds a second
	''' window.
	''' </summary>
	Private myDisconnectedForm As frmDisconnected
	''' <summary>
	''' Built on the same message and channel as the other proxies; SendEmailNotification hands it
	''' to the notifier.
	''' </summary>
	Private MyRemoteSender As GARRATOR.P2P.Server.GARRATOR_P2PService_AsyncProxy
	''' <summary>
	''' Replaced with a new proxy each time the channel raises LoginNeeded.
	''' </summary>
	Private GARRATOR_P2PService As GARRATOR.P2P.Server.LoginService_AsyncProxy
	Private MyClient As RemObjects.SDK.IpSuperTcpClientChannel
	Private MyMessageSender As RemObjects.SDK.BinMessage
	Private SessionPersistTimer As Timers.Timer
	Private mIsReconnecting As Boolean
	Private mIsLoggingIn As Boolean
	Private mEventsAttached As Boolean
	Private mIsConnected As Boolean
	Private mLoginComplete As Boolean
	Private mSymbolsList As List(Of String)
	''' <summary>
	''' The setter changes controls, so it must run on the UI thread. Its order matters: the
	''' DataManager flag is set first, then the local state, and the menus are refreshed last so
	''' they see both.
	''' </summary>
	Public Property LoginComplete() As Boolean
		Get
			Return mLoginComplete
		End Get
		Set(value As Boolean)
			' DataManager is Nothing before a session starts. In that case only the form state
			' changes.
			If RootManager.Instance.DataManager IsNot Nothing Then
				RootManager.Instance.DataManager.IsAuthenticated = value
			End If
			mLoginComplete = value
			' The P2P session follows the login: connected, then the friends lists are loaded.
			mIsConnected = value
			If mLoginComplete Then
				LoadP2PSession()
				lblUserName.Text = Settings.Instance.Username
				mnuLogin.Visibility = ElementVisibility.Hidden
				lblStatus.Text = ""
			Else
				mnuLogin.Visibility = ElementVisibility.Visible
				lblUserName.Text = ""
				lblStatus.Text = ""
			End If
			UpdateP2PMenus()
		End Set
	End Property
	''' <summary>
	''' Each change is saved to disk at once, so the getter, which reads Settings, and the manual
	''' trading control stay in agreement.
	''' </summary>
	Public Property UseOneClickTrading() As Boolean
		Get
			Return Settings.Instance.Enable1ClickTrading
		End Get
		Set(value As Boolean)
			Settings.Instance.Enable1ClickTrading = value
			Settings.Save()
			UC_ManualTrading1.UseOneClickTrading = value
		End Set
	End Property
#End Region 'Declarations

#Region "Methods"
	''' <summary>
	''' DataManager is read without a null check, so this needs a started session.
	''' </summary>
	Public ReadOnly Property ConnectedMT4() As MetaTrader
		Get
			Return RootManager.Instance.DataManager.MetaTrader
		End Get
	End Property
	''' <summary>
	''' The channel raises this when the server requires credentials. BeginAuthenticate is sent with
	''' no callback, so the outcome is not handled here; a SuperChannelException is ignored and any
	''' other error is logged.
	''' </summary>
	Private Sub MyClient_LoginNeeded(sender As Object, e As RemObjects.SDK.LoginNeededEventArgs)
		Try
			Me.GARRATOR_P2PService = New GARRATOR.P2P.Server.LoginService_AsyncProxy(Me.MyMessageSender, Me.MyClient)
			Dim formattedHash As String = String.Empty
			formattedHash = SHA1FromString(Settings.Instance.Password)
			Dim macAddress As String = String.Empty
			GARRATOR_P2PService.BeginAuthenticate(Settings.Instance.Username, Settings.Instance.Password, formattedHash, macAddress, False, Nothing, Nothing)
		Catch ssex As RemObjects.SDK.SuperChannelException
		Catch ex As Exception
			Log.Instance.LogError(ex, "MyClient_LoginNeeded", "")
		End Try
	End Sub
	Private Sub myClient_RequestException(sender As Object, e As RemObjects.SDK.ExceptionEventArgs)
		Log.Instance.LogError(e.Exception, "myClient_RequestException", "")
	End Sub
	''' <summary>
	''' The send runs on a background thread so the UI does not wait on the network, and
	''' IsBackground lets the process exit while a send is still pending.
	''' </summary>
	Private Sub SendEmailNotification(subject As String, body As String)
		Try
			Dim s As New clsSendEmailNotifier(MyRemoteSender, subject, body, Settings.Instance.ConnectionEventEmailAddress)
			Dim t As New Thread(AddressOf s.Send)
			t.IsBackground = True
			t.Name = "Send Email"
			t.Start()
		Catch sex As SocketException
		Catch ex As Exception
			Log.Instance.LogError(ex, "SendEmailNotification", String.Format("", subject, body))
		End Try
	End Sub
	''' <summary>
	''' Merges the server's broker sites into the website control, skipping any URL it already
	''' holds. Tabs are rebuilt only if at least one site was added: with three sites, two of them
	''' already present, one is added and SetupWebTabs runs once. A Nothing or empty array adds
	''' nothing.
	''' </summary>
	Private Sub LoadCompanyWebReal(isOnline As Boolean, blockAds As Boolean, showToolTips As Boolean, ShowNumberLines As Boolean, showReadMode As Boolean, MaxTabs As Integer, websites As P2P.Server.BrokerWebURL())
		Try
			If Not isOnline Then
				UC_Websites1.Initialise()
			Else
				UC_Websites1.Initialise()
			End If
			Dim AddNewTab As Boolean = False
			If websites IsNot Nothing AndAlso websites.Count() > 0 Then
				For Each site As P2P.Server.BrokerWebURL In websites
					If Not UC_Websites1.ContainsURL(site.WebURL) Then
						UC_Websites1.Websites.Add(New GARRATOR.Base.WebProvider(site.ProviderName, site.WebURL))
						AddNewTab = True
					End If
				Next
			End If
			If AddNewTab Then
				UC_Websites1.SetupWebTabs()
			End If
		Catch ex As Exception
			Log.Instance.LogError(ex, "", "")
		End Try
	End Sub
#End Region 'Methods

#Region "Control Methods"
	Private Sub LoadEa()
		Try
		Catch ex As Exception
			Log.Instance.LogError(ex, "", "")
		End Try
	End Sub
#End Region 'Control Methods

	''' <summary>
	''' Requires a started session, since DataManager is not checked for Nothing.
	''' </summary>
	Public Sub PurgeAllAccountHistory()
		RootManager.Instance.DataManager.PurgeAllTradeHistory()
	End Sub

#Region "Constructor"
	''' <summary>
	''' Log handlers are attached first so errors raised during the rest of setup reach the form.
	''' The channel and message limits are set before any proxy or the login control receives them.
	''' </summary>
	Sub New()

		Try
			' This call is required by the designer.
			InitializeComponent()

			' Add any initialization after the InitializeComponent() call.
			AddHandler Log.Instance.MessageLogged, AddressOf WriteLogEntry
			AddHandler Log.Instance.BrokerErrorLogged, AddressOf SendBrokerErrorEmail
			AddHandler Log.Instance.ErrorLogged, AddressOf WriteErrorLogEntry
			AddHandler TradeActionsManager.Instance.EnqueueLoggedOut, AddressOf TradeActionsMgr_LoggedOutDuringTradeException
			MyMessageSender = New RemObjects.SDK.BinMessage
			MyClient = New RemObjects.SDK.IpSuperTcpClientChannel
			MyClient.Port = 5013

			MyClient.RemoteHost = Settings.Instance.P2PHostName
			AddHandler MyClient.RequestException, AddressOf myClient_RequestException
			AddHandler MyClient.LoginNeeded, AddressOf MyClient_LoginNeeded
			' 2 * 1024 * 1024 = 2,097,152 bytes per incoming message; the message limits below are
			' 10,485,760 bytes each.
			MyClient.MaxAllowedIncomingMessageSize = 2 * 1024 * 1024
			MyMessageSender.MaxAllowedMessageSize = 10 * 1024 * 1024
			MyMessageSender.MaxAllowedReadStreamSize = 10 * 1024 * 1024
			' Forced on and saved at every start, whatever the stored value was.
			Settings.Instance.UsePublisher = True
			Settings.Save()
			mIsReconnecting = False
			mIsLoggingIn = False

			myDelegate = New ShowDisconnectedForm(AddressOf ShowDisconnected)
			myDelegate1 = New HideDisconnectedForm(AddressOf HideDisconnected)

			myDisconnectedForm = New frmDisconnected()
			AddHandler Me.MyClient.Connected, AddressOf Me.MyClient_Connected
			AddHandler Me.MyClient.Disconnected, AddressOf Me.MyClient_Disconnected
			UC_Login1.SetupLogin(MyClient, MyMessageSender, Me, Me.Text)
			AddHandler Me.treeP2P.NodeMouseClick, AddressOf Me.isMenuMouseClicked
			Try
				MyRemoteSender = New GARRATOR.P2P.Server.GARRATOR_P2PService_AsyncProxy(Me.MyMessageSender, Me.MyClient)
				P2PServer = New GARRATOR.P2P.Server.P2P_PublicationService_AsyncProxy(Me.MyMessageSender, Me.MyClient)
			Catch ex As Exception
				Log.Instance.LogError(ex, "frmMain.New", "")
			End Try
			' Server events reach this form through the channel it logs in on.
			P2PServerEvents.Channel = MyClient
			' Server events are registered before LoginNow, so they are already routed to this
			' form once the session starts.
			P2PServerEvents.RegisterEventHandler(Me, GetType(IServerEvents))
			LoginNow()
			mSymbolsList = New List(Of String)
			' The same list instance is handed to the manual trading control, so both share one
			' symbol list.
			mSymbolsList = Globals.GetSymbols()
			UC_ManualTrading1.Symbols = mSymbolsList
			AddHandler UC_ManualTrading1.ErrorOccurred, AddressOf ManualTradingError


			mIsConnected = False
			mEventsAttached = False
			InitializeDirectories()
		Catch ex As Exception
			Log.Instance.LogError(ex, "frmMain.New", "")
		End Try
	End Sub

#End Region 'Constructor

#Region "New Members"
	Private Sub TimerInit()
		Try
			' 60000 ms is one minute. Elapsed fires on a thread-pool thread, not the UI thread.
			' A new session's timer replaces the previous one's.
			If SessionPersistTimer IsNot Nothing Then SessionPersistTimer.Dispose()
			' AutoReset is true by default, so this fires every minute until the timer is
			' disposed.
			SessionPersistTimer = New Timers.Timer(60000)
			AddHandler SessionPersistTimer.Elapsed, AddressOf SessionPersistTimer_Tick
			SessionPersistTimer.Start()
		Catch ex As Exception
			Log.Instance.LogError(ex, "TimerInit", "")
		End Try
	End Sub
	''' <summary>
	''' ConnectServer makes a blocking REST call, so it runs on a named background thread to keep
	''' the UI responsive.
	''' </summary>
	Private Sub ConnectToServer()
		Try
			Dim tmpThread = New Thread(AddressOf ConnectServer)
			tmpThread.IsBackground = True
			tmpThread.Name = "BeginConnect"
			tmpThread.Start()
		Catch ex As Exception
			Log.Instance.LogError(ex, "ConnectToServer", "")
		End Try
	End Sub
	''' <summary>
	''' ''SEND LOGIN PACKET
	''' </summary>
	''' <remarks></remarks>
	Private Sub ConnectServer()
		' With a debugger attached, no authentication is attempted at all.
		Dim DebugMode As Boolean = Debugger.IsAttached
		If DebugMode Then
		Else
			Dim lb As GARRATOR.APIClient.AuthPacket
			Dim ListenSuccessful As Boolean

			Try
				lb = New GARRATOR.APIClient.AuthPacket()
				ListenSuccessful = False
				Try
					' Counts as connected only when a session exists and MetaTrader reports itself
					' connected; any exception here counts as not connected.
					If RootManager.Instance.DataManager IsNot Nothing Then
						ListenSuccessful = RootManager.Instance.DataManager.MetaTrader.IsConnected()
					Else
						ListenSuccessful = False
					End If

				Catch ex As Exception
					ListenSuccessful = False
				End Try

				' Only a live MetaTrader connection supplies broker, account number and type;
				' otherwise empty strings and 0 are sent.
				If ListenSuccessful Then
					lb = GARRATOR_Rest_API.CallAuthPeople(Settings.Instance.Username, Settings.Instance.Password, SHA1FromString(Settings.Instance.Password), Me.CurrentBroker, Me.CurrentAccountNumber, Me.CurrentAccountType)
				Else
					lb = GARRATOR_Rest_API.CallAuthPeople(Settings.Instance.Username, Settings.Instance.Password, SHA1FromString(Settings.Instance.Password), "", 0, "")
				End If
				' On success the login date is saved before the session timer starts, and the
				' account summary is bound to the current MetaTrader.
				If lb.IsAuthenticated Then
					IsLoggedON = True
					If Settings.Instance.Runtime_VerboseLogging Then
						Log.Instance.LogMessage(LogItemType.Info, "Logged in")
					End If
					Settings.Instance.LastLoginDate = Date.Now
					Settings.Save()
					TimerInit()
					UC_AccountSummary1.SetMetaTrader(Me.ConnectedMT4)
				Else
					' The box is shown on the UI thread (Mono's X11 driver fails when this thread runs one),
					' unless the window has closed meanwhile.
					BeginInvoke(New Action(Sub() If Not IsDisposed Then MsgBox(String.Format("Login failed: {0} ({1})", lb.GetMessage(), lb.Error), MsgBoxStyle.OkOnly)))
				End If
			Catch mex As GARRATOR.Base.MT4DisconnectedException
			Catch ex As Exception
				Log.Instance.LogError(ex, "ConnectServer", "")
			End Try
		End If
	End Sub
#End Region 'New Members

End Class
