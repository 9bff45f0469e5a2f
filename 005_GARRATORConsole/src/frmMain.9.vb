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
    Private timerHeartbeat As System.Timers.Timer
    Private mandateNew As frmMandateNew
    Private forcedShutdown As Boolean

    Private Sub mnuExit_Click(sender As Object, e As EventArgs)
        Try
            ' Close is used so the confirmation and cleanup in frmMain_FormClosing always apply.
            Me.Close()
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in mnuExit_Click", "")
        End Try
    End Sub

    Protected Sub frmProfileClosing(sender As Object, e As FormClosingEventArgs)
        Try
            If TypeOf sender Is frmProfile Then
                ' Detaches itself so each profile form runs this handler only once and keeps no
                ' delegate back to this form.
                RemoveHandler CType(sender, frmProfile).FormClosing, AddressOf frmProfileClosing
            End If
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in frmProfileClosing", "")
        End Try
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs)
        Try
            Me.Close()
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in btnExit_Click", "")
        End Try
    End Sub

    Private Sub mnuClose_Click(sender As Object, e As EventArgs)
        Try
            Me.Close()
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in mnuClose_Click", "")
        End Try
    End Sub

    Private Sub mnuMandate_Click(sender As Object, e As EventArgs)
        pnlMandate.Visible = True
        SelectPanel(enMainFormPanel.Mandate)
    End Sub

    Private Sub chkLargeCubes_Click(sender As Object, e As EventArgs)
        ' On gives CubeSize 2, anything else gives 1. The setting is saved before the cubes are
        ' resized.
        If chkLargeCubes.ToggleState = ToggleState.On Then
            Settings.Instance.CubeSize = 2
        Else
            Settings.Instance.CubeSize = 1
        End If
        SaveSettings()
        Me.ResizeCubes()
    End Sub

    Private Sub InitializeManualTrading()
        Try
            ucManualTrading.Initialize()
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in InitializeManualTrading", "")
        End Try
    End Sub

    Private Sub mnuWebsite_Click(sender As Object, e As EventArgs)
        Try
            ' Errors opening the browser are ignored.
            Process.Start("https://www.example.com/")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuHelp_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub mnuOptions_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub btnClearCredentials_Click(sender As Object, e As EventArgs)
        Settings.Instance.Username = String.Empty
        Settings.Instance.Password = String.Empty
        SaveSettings()
    End Sub

    Private Sub btnLogout_Click(sender As Object, e As EventArgs)
        Dim logout As clsLogout
        Dim logoutThread As Thread
        ' IsConnected is cleared before the logout thread starts, so a second click goes to
        ' ShowLogin instead of starting another logout.
        If IsConnected Then
            IsConnected = False
            SetConnectionState(True, False)
            ' Logout runs on a background thread so the UI does not wait on the server, and the
            ' thread does not keep the process alive at exit.
            logout = New clsLogout(New P2P.Server.LoginService_AsyncProxy(clientMessage, clientChannel))
            logoutThread = New Thread(AddressOf logout.Logout)
            logoutThread.Name = "Logout"
            logoutThread.IsBackground = True
            logoutThread.Start()
            ' Errors while stopping the heartbeat are only logged; the logout already started is
            ' not undone.
            Try
                timerHeartbeat.Stop()
                timerHeartbeat.Dispose()
            Catch ex As Exception
                ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in btnLogout_Click", "Stopping heartbeat timer")
            End Try
        Else
            ShowLogin()
        End If
    End Sub

    Private Sub mnuTrading_Click(sender As Object, e As EventArgs)
        SelectPanel(enMainFormPanel.Trading)
        pnlTrading.Visible = True
    End Sub

    Private Sub chkDebugClosedTrades_Click(sender As Object, e As EventArgs)
        ' An indeterminate state leaves the setting unchanged, but settings are still saved.
        If chkDebugClosedTrades.ToggleState = ToggleState.On Then
            Settings.Instance.Debug_ProcessClosedTrades = True
        ElseIf chkDebugClosedTrades.ToggleState = ToggleState.Off Then
            Settings.Instance.Debug_ProcessClosedTrades = False
        End If
        SaveSettings()
    End Sub

    Private Sub btnNewMandate_Click(sender As Object, e As EventArgs)
        ' One frmMandateNew instance is created once and shown again on later clicks.
        If mandateNew Is Nothing Then
            mandateNew = New frmMandateNew()
        End If
        mandateNew.Icon = Me.Icon
        mandateNew.Show()
    End Sub

    Private Sub chkOption_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs)
        Try
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in chkOption_ToggleStateChanged", "")
        End Try
    End Sub

    Private Sub rbMandateOn_Click(sender As Object, e As EventArgs)
        ' Only a button that ends up On writes the setting, so a click that leaves it Off changes
        ' nothing.
        If rbMandateOn.ToggleState = ToggleState.On Then
            Settings.Instance.MandateEnabled = True
            SaveSettings()
        End If
    End Sub

    Private Sub rbMandateOff_Click(sender As Object, e As EventArgs)
        If rbMandateOff.ToggleState = ToggleState.On Then
            Settings.Instance.MandateEnabled = False
            SaveSettings()
        End If
    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs)
        Try
            Dim value As Double = CDbl("0")
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in btnTest_Click", "Conversion test")
        End Try
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in btnRefresh_Click", "")
        End Try
    End Sub

    ''' <summary>
    ''' Every exit path ends here. Unless forcedShutdown is set, the user must confirm; answering No
    ''' sets e.Cancel so the form stays open.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs)
        Dim result As MsgBoxResult
        Dim logout As clsLogout
        Dim logoutThread As Thread
        Try
            If Not forcedShutdown Then
                result = MsgBox("Do you want to exit?", MsgBoxStyle.YesNo, "Exit")
                If result = MsgBoxResult.Yes Then
                    ' Monitors are stopped before the data layer is marked not running and saved,
                    ' so no monitor writes to trades after the save.
                    ucMonitor.StopAll()
                    If RootManager.Instance.DataManager IsNot Nothing Then
                        For Each trade As Trade In RootManager.Instance.DataManager.OpenTrades
                            If trade.TradeMonitor IsNot Nothing Then
                                ' Trades without a monitor are skipped. StopMonitoring is keyed by
                                ' the ticket as a string.
                                trade.TradeMonitor.StopMonitoring(trade.Ticket.ToString())
                                trade.TradeMonitor.Close()
                            End If
                        Next
                        RootManager.Instance.DataManager.IsRunning = False
                        RootManager.Instance.DataManager.Save()
                        RootManager.Instance.Shutdown()
                    End If
                    ' A logout failure is swallowed so the shutdown steps below still run.
                    Try
                        logout = New clsLogout(New P2P.Server.LoginService_AsyncProxy(clientMessage, clientChannel))
                        logoutThread = New Thread(AddressOf logout.Logout)
                        logoutThread.Name = "Logout"
                        logoutThread.IsBackground = True
                        logoutThread.Start()
                    Catch ex As Exception
                    End Try
                    tmrRefresh.Enabled = False
                    tmrRefresh.Dispose()
                    ' The handler is detached before Shutdown, so errors raised while manual
                    ' trading shuts down do not reach this form.
                    RemoveHandler ucManualTrading.ErrorOccurred, AddressOf ManualTradingError
                    ucManualTrading.Shutdown()
                    e.Cancel = False
                    Return
                End If
                e.Cancel = True
                Return
            End If
            ' With forcedShutdown set, no confirmation is asked and the monitor and save steps
            ' above are not run.
            Try
                logout = New clsLogout(New P2P.Server.LoginService_AsyncProxy(clientMessage, clientChannel))
                logoutThread = New Thread(AddressOf logout.Logout)
                logoutThread.Name = "Logout"
                logoutThread.IsBackground = True
                logoutThread.Start()
            Catch ex As Exception
            End Try
            tmrRefresh.Enabled = False
            tmrRefresh.Dispose()
            RootManager.Instance.DataManager.IsRunning = False
            RemoveHandler ucManualTrading.ErrorOccurred, AddressOf ManualTradingError
            ucManualTrading.Shutdown()
            RootManager.Instance.Shutdown()
            e.Cancel = False
        Catch ex As Exception
            ExceptionLogger.LogException(ExceptionLogger.Logger, ex, "Error in frmMain_FormClosing", "")
        End Try
    End Sub

#End Region

End Class
