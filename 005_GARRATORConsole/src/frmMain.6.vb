' Keeps the console's P2P server session alive and reports to it. StartPhoningMama starts one
' background thread that sends an asynchronous login every ten seconds until connected or told to
' stop. LoginCallBack and LoginFormClosing stop that loop through the shared flags mIsConnected
' and _bForcedClosing. A System.Timers tick uploads local report files and publishes checkups when
' a session exists and the console is connected. The form also hides itself when minimized and
' maps a menu toggle onto ConsolidateDuplicateEvents once loading has finished.
Imports System.Data.Linq
Imports System.Net.Sockets

Imports RemObjects.SDK

Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Enumerations

Imports MetaTraderApi

Imports GARRATOR.P2P
Imports GARRATOR.P2P.Server
Imports GARRATOR.Base


Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents

#Region "P2P"


    Private _P2PService As GARRATOR_P2PService_AsyncProxy

    ''' <summary>
    ''' Rebuilt on every reconnect pass; LoginCallBack reads it to finish the authentication call.
    ''' </summary>
    Private _P2PLoginService As LoginService_AsyncProxy

    Private _P2PChannel As RemObjects.SDK.IpSuperTcpClientChannel
    Private _P2PMessage As RemObjects.SDK.BinMessage
    ''' <summary>
    ''' Stop flag for the reconnect loop, set by LoginCallBack and by LoginFormClosing.
    ''' </summary>
    Private _bForcedClosing As Boolean
    ''' <summary>
    ''' Guard in StartPhoningMama so a second reconnect thread is not started while one is marked as
    ''' running.
    ''' </summary>
    Private _bTryingToReconnectP2PSession As Boolean
    ''' <summary>
    ''' Gates the menu toggle handler so toggle changes before loading has finished do not write
    ''' ConsolidateDuplicateEvents.
    ''' </summary>
    Private _bFormLoaded As Boolean

#Region "Auto-Reconnect"

    Private Sub TryToReconnectP2PSessionThread()

        Log.Instance.LogMessage(LogItemType.P2P, "Thread 'TryToReconnectP2PSessionThread' has started")

        Try

            ' LoginCallBack sets _bForcedClosing whatever the login result (and mIsConnected when it
            ' is accepted), so one answered attempt ends this loop. _bForcedClosing also ends it when
            ' the login dialog is dismissed without success.
            While Not (mIsConnected Or _bForcedClosing)

                Try
                    ' A pass sends a login only when a username is stored and AutoLogin is on;
                    ' otherwise the loop just sleeps and checks again.
                    If Not String.IsNullOrEmpty(Settings.Instance.Username) And Settings.Instance.AutoLogin = True Then
                        If Settings.Instance.Runtime_VerboseLogging = True Then
                            Log.Instance.LogMessage(LogItemType.P2P, "Attempt to re-connect to P2P server")
                        End If

                        _P2PLoginService = New GARRATOR.P2P.Server.LoginService_AsyncProxy(MyMessageSender, MyClient)

                        Dim custToken As String = String.Empty
                        ' custToken is the SHA1FromString digest of the stored password and is
                        ' sent alongside the password itself.
                        custToken = SHA1FromString(Settings.Instance.Password)
                        Dim strHashedPassword As String = String.Empty

                        ' The Begin call returns at once, and the answer arrives on LoginCallBack;
                        ' the loop waits only through its sleep.
                        _P2PLoginService.BeginAuthenticate(Settings.Instance.Username, Settings.Instance.Password, custToken, strHashedPassword, True, AddressOf LoginCallBack, Nothing)
                    End If
                Catch ex As SocketException
                    ' Every exception type in a pass is handled the same way, with a disconnect,
                    ' and the next pass tries again.
                    DisconnectFromP2PServer()
                Catch ex As SuperChannelException
                    DisconnectFromP2PServer()
                Catch ex As Exception
                    DisconnectFromP2PServer()
                End Try

                ' Ten seconds between passes, also after a sent request, which gives a pending
                ' answer time to set mIsConnected.
                System.Threading.Thread.Sleep(10000)

            End While

        Catch ex As Exception
            ' An error that escapes the per-pass handler ends the thread after logging it.
            Log.Instance.LogError(ex, "TryToReconnectP2PSessionThread", "")
        End Try

    End Sub

    Private Sub LoginCallBack(ByVal e As System.IAsyncResult)
        Dim myResult As AuthenticationResult

        Try

            ' The answer can arrive on a worker thread, so it is sent to the UI thread, where the
            ' status image and dialogs are touched.
            If Me.InvokeRequired Then
                Me.Invoke(New LoginCallBackDelegate(AddressOf LoginCallBack), New Object() {e})
                Return
            End If

            ' If EndAuthenticate throws, neither flag is set, so the reconnect loop keeps
            ' retrying.
            myResult = _P2PLoginService.EndAuthenticate(e)

            ' Set once the server has answered, so a rejected login also stops the reconnect
            ' loop; only an accepted one counts as connected.
            mIsConnected = myResult.Success
            _bForcedClosing = True

            If myResult.Success Then
                If Settings.Instance.Runtime_VerboseLogging = True Then
                    Log.Instance.LogMessage(LogItemType.P2P, myResult.ToString)
                End If

                ' update login time
                Settings.Instance.LastLoginDate = Date.Now
                Settings.Save()

                ' logged-in OK, so restart session reporting
                LoadP2PSession()

                ' and then update our status indicator
                Me.imgConnectedStatus.Image = My.Resources.check
            Else
                ' The reconnect loop has already stopped here, so the next attempt comes from the
                ' login dialog.
                MsgBox("Unexpected login error - try again later.")

                ' try another connection
                ShowLogin()
            End If

        Catch ex As Exception
            Log.Instance.LogError(ex, "LoginCallBack", "")
        End Try
    End Sub

    ''' <summary>
    ''' Closing handler for the login dialog. A Yes result counts as connected, loads the session
    ''' and starts the timer; any other result stops the reconnect loop.
    ''' </summary>
    Protected Sub LoginFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Try
            Dim login As frmP2PLogin = CType(sender, frmP2PLogin)
            If login.DialogResult = DialogResult.Yes Then
                mIsConnected = True
                LoadP2PSession()
                TimerInit()
            Else
                _bForcedClosing = True
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "LoginFormClosing", "")
        End Try
    End Sub


#End Region


    ''' <summary>
    ''' This event comes from System.Timers, so it runs on a pool thread, not the UI thread. Report
    ''' files are uploaded on every tick, even when not connected.
    ''' </summary>
    Protected Sub SessionPersistTimer_Tick(sender As Object, e As System.Timers.ElapsedEventArgs)
        Try

            LoadReportFiles()

            Dim iActiveCustomerSessions As Integer = 0

            Try

                ' do we have any customer sessions ?
                If Not RootManager.Instance.DataManager Is Nothing Then
                    ' A session count of 1 only means DataManager exists. If that check throws,
                    ' the count stays 0 and publishing is skipped.
                    iActiveCustomerSessions = 1
                End If

            Catch ex As Exception
            End Try

            ' publish service checkup data
            If Settings.Instance.UsePublisher And iActiveCustomerSessions <> 0 And mIsConnected Then

                ' Both publishes run only when the publisher is enabled, a session is present and
                ' the console is connected.
                PublishBrokerCheckups()
                PublishSessionCheckups()

            End If

        Catch ex As Exception
            Log.Instance.LogError(ex, "SessionPersistTimer_Tick", "")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the reconnect thread only when not connected and none is marked as running. It is a
    ''' background thread, so it does not keep the process alive.
    ''' </summary>
    Private Sub StartPhoningMama()
        Try
            ' start thread(s)
            If Not mIsConnected And Not Me._bTryingToReconnectP2PSession Then
                Me._bTryingToReconnectP2PSession = True
                Dim t As New System.Threading.Thread(AddressOf TryToReconnectP2PSessionThread)
                t.IsBackground = True
                t.Name = "Thread 'TryToReconnectP2PSessionThread' thread"
                t.Start()
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "StartPhoningMama", "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs LoadP2PSessionThread on its own background thread, so the caller returns at once.
    ''' </summary>
    Private Sub LoadPersistanceSessionThread()
        Try

            Dim t As New System.Threading.Thread(AddressOf LoadP2PSessionThread)
            t.IsBackground = True
            t.Name = "Thread 'LoadP2PSessionThread' thread"
            t.Start()

        Catch ex As Exception
            Log.Instance.LogError(ex, "StartPersistanceSessionThread", "")
        End Try
    End Sub

    Private Sub LoadP2PSessionThread()
        Try

            ' The friends lists are read on this thread and shown on the UI thread. Channel and
            ' socket errors are dropped without logging.
            FriendsInformationList()

        Catch ex As SuperChannelException
        Catch ex As SocketException
        Catch ex As Exception
            Log.Instance.LogError(ex, "LoadP2PSessionThread", "")
        End Try
    End Sub

    Private Sub LoadReportFiles()
        Try
            ' The folder is created first so that DirectoryInfo.GetFiles does not fail on a
            ' missing path.
            If Not System.IO.Directory.Exists(Globals.GetReportingPath()) Then
                System.IO.Directory.CreateDirectory(Globals.GetReportingPath())
            End If

            'load up our local database of broker position report files
            Dim d = New System.IO.DirectoryInfo(Globals.GetReportingPath())

            ' When any file is present, a new clsReportLogFiles is built over MyRemoteSender and
            ' its ReportLogFiles runs on a fresh background thread, once on each tick that finds
            ' files.
            If d.GetFiles().Count > 0 Then
                'report up all log files we have
                Dim t As New System.Threading.Thread(AddressOf New P2P.clsReportLogFiles(MyRemoteSender).ReportLogFiles)
                t.IsBackground = True
                t.Name = "Thread 'ReportLogFiles' thread"
                t.Start()
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "LoadReportFiles", "")
        End Try
    End Sub

#End Region


    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Minimizing hides the form instead of leaving it on the taskbar.
        If Me.WindowState = FormWindowState.Minimized Then Me.Hide()
    End Sub

    Private Sub OptionsConsolidateDuplicateEventsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsConsolidateDuplicateEventsToolStripMenuItem.Click
        Try
            ' Toggles before loading has finished are ignored; any state other than On or Off
            ' leaves the setting unchanged.
            If _bFormLoaded Then
                If OptionsConsolidateDuplicateEventsToolStripMenuItem.ToggleState = ToggleState.On Then
                    ConsolidateDuplicateEvents = True
                ElseIf OptionsConsolidateDuplicateEventsToolStripMenuItem.ToggleState = ToggleState.Off Then
                    ConsolidateDuplicateEvents = False
                End If
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "OptionsConsolidateDuplicateEventsToolStripMenuItem_Click", "")
        End Try
    End Sub
End Class
