' Lets the user pick an MT4 gateway and rebuilds the form's trading session around it. Choosing a
' different gateway in the instance selector, or reconnecting, calls BindRootEvents.
' BindRootEvents swaps in a new DataManager for _selectedGateway, routes its events to this form's
' handlers and points the grids and manual-trading panel at its lists and terminal. It then starts
' RootManager and connects to the server. Close-all and settings-save are button actions that act
' on whatever DataManager RootManager currently holds.
#Region "Imports"

Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions

Imports GARRATOR.P2P.Server

Imports RemObjects.SDK

#End Region

Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements IServerEvents

    ''' <summary>
    ''' The gateway chosen in the instance selector; BindRootEvents builds each new DataManager from
    ''' it, and Reconnect reuses it.
    ''' </summary>
    Private _selectedGateway As MT4Gateway
    Private _wbsClientChannel As IpSuperTcpClientChannel

    ''' <summary>
    ''' Rebinds only when the dialog closed with OK and returned a different gateway object (an Is
    ''' reference check), so choosing the current gateway again leaves the running manager
    ''' untouched.
    ''' </summary>
    Protected Sub frmInstanceSelector_FormClosing(sender As Object, e As FormClosingEventArgs)

        If DirectCast(sender, FrmSelectInstance).DialogResult = DialogResult.OK Then
            If Not _selectedGateway Is DirectCast(sender, FrmSelectInstance).SelectedGateway Then
                Try
                    _selectedGateway = DirectCast(sender, FrmSelectInstance).SelectedGateway
                    BindRootEvents()
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Each call creates a fresh DataManager rather than reusing the old one, so everything below
    ''' must be redone for the new instance.
    ''' </summary>
    Private Sub BindRootEvents()
        Try
            ' The previous DataManager is stopped before a new one is made for the selected
            ' gateway, so one session never keeps two managers.
            If RootManager.Instance.DataManager IsNot Nothing Then
                RootManager.Instance.DataManager.IsRunning = False
                RootManager.Instance.DataManager.Disconnect()
            End If

            Dim dm = New DataManager(_selectedGateway)
            With dm
                ' The manager is registered with RootManager before any handler is attached, so
                ' RootManager.Instance.Start and the close-all button reach this instance.
                RootManager.Instance.DataManager = dm

                AddHandler .TradeAdded, AddressOf TradeAdded

                AddHandler .AccountConnected, AddressOf Accounts_accountconnected

                AddHandler .AccountMarginChanged, AddressOf MarginChanged

                AddHandler .BalanceChanged, AddressOf BalanceChanged

                AddHandler .DataRefreshed, AddressOf DataManagerRefreshed

                AddHandler .EquityChanged, AddressOf RootManager_EquityChanged

                AddHandler .FloatingLossTriggerReached, AddressOf AccountFloatingLossTriggerReached

                AddHandler .FloatingProfitTriggerReached, AddressOf AccountFloatingProfitTriggerReached

                AddHandler .FreeMarginChanged, AddressOf FreeEquityChanged

                AddHandler .MT4ConnectionStatusChanged, AddressOf HistSymbol_connectionstatuschanged

                AddHandler .OpenPositionsCountChanged, AddressOf PositionsCount

                AddHandler .ProfitChanged, AddressOf Trades_Profit

                AddHandler .ServerTimeChanged, AddressOf ServerTimeChanged

                AddHandler .TotalRiskPercentChanged, AddressOf TotalRiskPercentChanged

                AddHandler .TradeClosed, AddressOf TradeClosed

                AddHandler .TradeOpened, AddressOf TradeOpened

                AddHandler .TradeStopLossSet, AddressOf TradeStopLossSet

                AddHandler .TradeTakeProfitSet, AddressOf TradeTakeProfitSet

                AddHandler .SignalTradeFollowed, AddressOf SignalTradeFollowed

                AddHandler .OrderSelected, AddressOf OrderSelected

                AddHandler .PossibleOCO, AddressOf _ActiveTickets_PossibleOCO

                ' The REST login state carries over to the new manager.
                .IsAuthenticated = IsLoggedON

                ' Rebinding the binding sources makes the open-positions, symbol-summary and OCO
                ' grids show the new manager's lists instead of the previous gateway's.
                UC_AccountGrid1.bndngOpenPositions.DataSource = .OpenTrades
                UC_AccountGrid1.bndgSymbolSummary.DataSource = .NewSymbolList
                UC_AccountGrid1.bndgOCO.DataSource = .OCO
                ' The cubes' price feed moves to the new terminal.
                UC_ManualTrading1.Stop()
                UC_ManualTrading1.MetaTrader = .MetaTrader
                UC_ManualTrading1.Start()
            End With
            ' Start and ConnectToServer run only after all handlers and bindings are in place.
            RootManager.Instance.Start()
            ConnectToServer()
        Catch ex As Exception
            ' Failures are logged and not rethrown, so callers such as Reconnect carry on.
            Log.Instance.LogError(ex, "BindRootEvents", "")
        End Try
    End Sub


    ''' <summary>
    ''' Settings are saved first in every path. With the mandate on, Yes keeps it on after that
    ''' single save. No turns it off and saves again so the disabled flag is persisted. With the
    ''' mandate already off, only the radio button is updated.
    ''' </summary>
    Private Sub SaveUserSettingsClick(e As Object, p As EventArgs)
        Try
            Settings.Save()
            UC_AccountGrid1.SaveLayout()
            If Settings.Instance.MandateEnabled Then
                Dim result As MsgBoxResult = MsgBox("Keep the mandate on?", MsgBoxStyle.YesNo, "Mandate")
                If result = MsgBoxResult.Yes Then
                    rdoMandateOn.ToggleState = ToggleState.On
                    Return
                End If
                Settings.Instance.MandateEnabled = False
                rdoMandateOff.ToggleState = ToggleState.On
                Settings.Save()
                Return
            End If
            rdoMandateOff.ToggleState = ToggleState.On
        Catch ex As MT4DisconnectedException

        Catch ex As Exception
            ' An MT4DisconnectedException is dropped without a log entry; only other exceptions
            ' reach the log.
            Log.Instance.LogError(ex, "SaveUserSettingsClick", "")
        End Try

    End Sub


    ''' <summary>
    ''' Reopens the client connection, reports Connected, and lays out the workspace on the
    ''' manual-trading panel before the session is rebuilt.
    ''' </summary>
    Private Sub Reconnect(e As Object, p As EventArgs)

        Try
            MyClient.CloseConnection(5000)
            MyClient.OpenConnection(5000)
            reportConnectionStatus(enConnectionStatus.Connected)
            InitWorkspace()
            SelectPanel(enMainFormPanel.ManualTrading)
            UC_ManualTrading1.SetupViewMode()
            ' On the first install the grid columns are reset once. The flag is then cleared and
            ' saved so later reconnects keep the user's layout.
            If Settings.Instance.IsFirstInstall Then
                UC_AccountGrid1.ResetColumns()
                Settings.Instance.IsFirstInstall = False
                Settings.Save()
            End If
            ' The session is rebuilt from the current _selectedGateway, so every reconnect creates
            ' a new DataManager.
            BindRootEvents()

        Catch ex As Exception
            Log.Instance.LogError(ex, "Reconnect", "")
        End Try

    End Sub
    ''' <summary>
    ''' Handles the close-all-trades button. With confirmation enabled, only Yes proceeds; No,
    ''' Cancel or closing the box exits. Button2 (No) is the default, so pressing Enter does not
    ''' close trades.
    ''' </summary>
    Private Sub CloseHistChart(e As Object, p As EventArgs) Handles btnCloseAllTrades.Click

        Dim dr As DialogResult

        If Settings.Instance.ConfirmCloseAllTrades Then
            dr = MessageBox.Show("Close all open trades?", "Close all trades", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
            If dr <> DialogResult.Yes Then
                Exit Sub
            End If

        End If
        ' The manager is read at click time, so the action targets whichever gateway is bound at
        ' that moment.
        Dim dm As DataManager = RootManager.Instance.DataManager
        ' One action closes every trade in the manager's OpenTrades list on its terminal.
        TradeActionsManager.Instance.Enqueue(New TradeActions.CloseAllTradeAction(dm.MetaTrader, dm.OpenTrades))
        ' Only the local reference is cleared; the manager stays held by RootManager.
        dm = Nothing

    End Sub
    ''' <summary>
    ''' Every panel fills its container, so whichever one SelectPanel shows takes up the whole area.
    ''' </summary>
    Private Sub InitWorkspace()

        Try
            UC_TradeManagers1.Dock = DockStyle.Fill
            UC_AccountGrid1.Dock = DockStyle.Fill
            UC_AccountSummary1.Dock = DockStyle.Fill
            UC_ManualTrading1.Dock = DockStyle.Fill
            UC_LogGrid1.Dock = DockStyle.Fill
            UC_Websites1.Dock = DockStyle.Fill
            treeP2P.Dock = DockStyle.Fill
        Catch ex As Exception
            Log.Instance.LogError(ex, "InitWorkspace", "")
        End Try

    End Sub

End Class
