' Handles the main form's menu, ribbon and toggle events for exiting, logging out, opening panels
' and changing trading and mandate settings. Each toggle handler writes its value into
' Settings.Instance and calls Settings.Save right away. Logging out and closing both start a
' clsLogout on a background thread built from MyMessageSender and MyClient, so the UI thread does
' not wait for the server. Closing asks for confirmation unless forcedShutdown is set. Either way
' it stops RootManager and shuts down UC_ManualTrading1 before the form goes away.
Imports GARRATOR.Base
Imports RemObjects.SDK.Server
Imports RemObjects.SDK
Imports System.Threading
Imports GARRATOR.P2P
Imports Telerik.WinControls.Enumerations

Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements P2P.Server.IServerEvents

#Region "Mandate"
    Private clientChannel As RemObjects.SDK.IpSuperTcpClientChannel, clientMessage As RemObjects.SDK.BinMessage
    ''' <summary>
    ''' btnLogout_Click stops and disposes this timer. It only gets there while mIsConnected is
    ''' True, and it sets that flag to False first.
    ''' </summary>
    Private timerHeartbeat As System.Timers.Timer
    ''' <summary>
    ''' Kept between clicks, so btnNewMandate_Click creates the form once and then shows the same
    ''' instance again.
    ''' </summary>
    Private mandateNew As frmMandateNew
    ''' <summary>
    ''' When True, frmMain_FormClosing skips the exit prompt and takes the unconditional shutdown
    ''' path.
    ''' </summary>
    Private forcedShutdown As Boolean

    ''' <summary>
    ''' This handler, btnExit_Click and mnuClose_Click all go through Me.Close, so
    ''' frmMain_FormClosing and its confirmation apply to each of them.
    ''' </summary>
    Private Sub mnuExit_Click(sender As Object, e As EventArgs)
        Try
            Me.Close()
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in mnuExit_Click", "")
        End Try
    End Sub

    ''' <summary>
    ''' Detaches itself from the closing profile form so that form's event no longer refers back to
    ''' this one. The type check keeps the cast from failing for other senders.
    ''' </summary>
    Protected Sub frmProfileClosing(sender As Object, e As FormClosingEventArgs)
        Try
            If TypeOf sender Is frmProfile Then
                RemoveHandler CType(sender, frmProfile).FormClosing, AddressOf frmProfileClosing
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in frmProfileClosing", "")
        End Try
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs)
        Try
            Me.Close()
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in btnExit_Click", "")
        End Try
    End Sub

    Private Sub mnuClose_Click(sender As Object, e As EventArgs)
        Try
            Me.Close()
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in mnuClose_Click", "")
        End Try
    End Sub

    Private Sub mnuMandate_Click(sender As Object, e As EventArgs)
        SelectPanel(enMainFormPanel.Settings)
    End Sub

    Private Sub chkLargeCubes_Click(sender As Object, e As EventArgs) Handles rdoLargeCubes.ToggleStateChanged
        ' On gives CubeSize 1 (standard), anything else gives 2 (mini). The setting is saved
        ' before the cubes are resized.
        If rdoLargeCubes.ToggleState = ToggleState.On Then
            Settings.Instance.CubeSize = 1
        Else
            Settings.Instance.CubeSize = 2
        End If
        Settings.Save()
        Me.UC_ManualTrading1.SetupViewMode()
    End Sub

    Private Sub InitializeManualTrading()
        Try
            UC_ManualTrading1.UseOneClickTrading = Settings.Instance.Enable1ClickTrading
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in InitializeManualTrading", "")
        End Try
    End Sub

    Private Sub mnuWebsite_Click(sender As Object, e As EventArgs)
        Try
            Process.Start("https://www.example.com/")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuHelp_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub mnuOptions_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Stores empty strings rather than Nothing and saves at once, so the cleared credentials
    ''' persist.
    ''' </summary>
    Private Sub btnClearCredentials_Click(sender As Object, e As EventArgs) Handles RadImageButtonElement1.Click
        Settings.Instance.Username = String.Empty
        Settings.Instance.Password = String.Empty
        Settings.Save()
    End Sub

    ''' <summary>
    ''' Does two things. While connected it logs out; otherwise the same button brings up the login.
    ''' </summary>
    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnRibbonLogout.Click
        Dim logout As clsLogout
        Dim logoutThread As Thread
        If mIsConnected Then
            ' The flag is cleared and the menus refreshed before the thread starts. The UI shows
            ' the disconnected state at once, and a second click goes to ShowLogin.
            mIsConnected = False
            UpdateP2PMenus()
            logout = New clsLogout(New P2P.Server.LoginService_AsyncProxy(MyMessageSender, MyClient))
            logoutThread = New Thread(AddressOf logout.Logout)
            logoutThread.Name = "Logout"
            ' As a background thread, the logout cannot keep the process alive if the application
            ' exits first.
            logoutThread.IsBackground = True
            logoutThread.Start()
            ' A failure here is only logged, and the logout thread has already been started.
            Try
                timerHeartbeat.Stop()
                timerHeartbeat.Dispose()
            Catch ex As Exception
                Log.Instance.LogError(ex, "Error in btnLogout_Click", "Stopping heartbeat timer")
            End Try
        Else
            ShowLogin()
        End If
    End Sub

    Private Sub mnuTrading_Click(sender As Object, e As EventArgs)
        SelectPanel(enMainFormPanel.ManualTrading)
        pnlManualTrading.Visible = True
    End Sub

    Private Sub chkDebugClosedTrades_Click(sender As Object, e As EventArgs) Handles togglebtnClosedTrades.Click
        ' Only the On and Off states change the setting. Any other toggle state leaves it as it
        ' was, but the settings are still saved.
        If togglebtnClosedTrades.ToggleState = ToggleState.On Then
            Settings.Instance.Debug_ProcessClosedTrades = True
        ElseIf togglebtnClosedTrades.ToggleState = ToggleState.Off Then
            Settings.Instance.Debug_ProcessClosedTrades = False
        End If
        Settings.Save()
    End Sub

    Private Sub btnNewMandate_Click(sender As Object, e As EventArgs) Handles btnEditMandate1.Click
        If mandateNew Is Nothing Then
            mandateNew = New frmMandateNew()
        End If
        mandateNew.Icon = Me.Icon
        mandateNew.Show()
    End Sub

    Private Sub chkOption_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs)
        Try
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in chkOption_ToggleStateChanged", "")
        End Try
    End Sub

    ''' <summary>
    ''' rdoMandateOn and rdoMandateOff each act only when their own button turns On. A switch
    ''' between them therefore writes and saves MandateEnabled once, not once per button.
    ''' </summary>
    Private Sub rbMandateOn_Click(sender As Object, e As EventArgs) Handles rdoMandateOn.ToggleStateChanged
        If rdoMandateOn.ToggleState = ToggleState.On Then
            Settings.Instance.MandateEnabled = True
            Settings.Save()
        End If
    End Sub

    Private Sub rbMandateOff_Click(sender As Object, e As EventArgs) Handles rdoMandateOff.ToggleStateChanged
        If rdoMandateOff.ToggleState = ToggleState.On Then
            Settings.Instance.MandateEnabled = False
            Settings.Save()
        End If
    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs)
        Try
            Dim value As Double = CDbl("0")
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in btnTest_Click", "Conversion test")
        End Try
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in btnRefresh_Click", "")
        End Try
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim result As MsgBoxResult
        Dim logout As clsLogout
        Dim logoutThread As Thread
        Try
            ' The prompt path. Yes shuts down and lets the form close; any other answer sets
            ' e.Cancel and keeps the form open.
            If Not forcedShutdown Then
                result = MsgBox("Do you want to exit?", MsgBoxStyle.YesNo, "Exit")
                If result = MsgBoxResult.Yes Then
                    ' The data manager is stopped and disconnected only when one exists.
                    If RootManager.Instance.DataManager IsNot Nothing Then
                        RootManager.Instance.DataManager.IsRunning = False
                        RootManager.Instance.Stop()
                        RootManager.Instance.DataManager.Disconnect()
                    End If
                    ' Errors while creating or starting the logout are ignored, so closing
                    ' continues without it.
                    Try
                        logout = New clsLogout(New P2P.Server.LoginService_AsyncProxy(MyMessageSender, MyClient))
                        logoutThread = New Thread(AddressOf logout.Logout)
                        logoutThread.Name = "Logout"
                        logoutThread.IsBackground = True
                        logoutThread.Start()
                    Catch ex As Exception
                    End Try
                    ' The error handler is detached before ShutDown, so errors raised by the
                    ' control while it shuts down no longer reach ManualTradingError.
                    RemoveHandler UC_ManualTrading1.ErrorOccurred, AddressOf ManualTradingError
                    UC_ManualTrading1.ShutDown()
                    e.Cancel = False
                    Return
                End If
                e.Cancel = True
                Return
            End If
            ' The forced path. It logs out without asking, clears the data manager's running flag,
            ' and shuts down the trading control before RootManager.Stop. It does not call
            ' Disconnect.
            Try
                logout = New clsLogout(New P2P.Server.LoginService_AsyncProxy(MyMessageSender, MyClient))
                logoutThread = New Thread(AddressOf logout.Logout)
                logoutThread.Name = "Logout"
                logoutThread.IsBackground = True
                logoutThread.Start()
            Catch ex As Exception
            End Try
            RootManager.Instance.DataManager.IsRunning = False
            RemoveHandler UC_ManualTrading1.ErrorOccurred, AddressOf ManualTradingError
            UC_ManualTrading1.ShutDown()
            RootManager.Instance.Stop()
            e.Cancel = False
        Catch ex As Exception
            Log.Instance.LogError(ex, "Error in frmMain_FormClosing", "")
        End Try
    End Sub

#End Region

End Class
