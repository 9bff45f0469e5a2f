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

    Private _selectedGateway As MT4Gateway
    Private _wbsClientChannel As IpSuperTcpClientChannel

    Protected Sub frmInstanceSelector_FormClosing(sender As Object, e As FormClosingEventArgs)

        If DirectCast(sender, FrmSelectInstance).DialogResult = DialogResult.OK Then
            ' The comparison is by reference, so picking the current gateway again leaves the
            ' running session untouched, and only a different gateway starts a new one.
            If Not _selectedGateway Is DirectCast(sender, FrmSelectInstance).SelectedGateway Then
                Try
                    _selectedGateway = DirectCast(sender, FrmSelectInstance).SelectedGateway
                    InitNewSession()
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub


    Private Sub BindRootEvents()
        Try
            ' The previous DataManager is disposed before a new one is made for the selected
            ' gateway, so one session never keeps two managers.
            If RootManager.Instance.DataManager IsNot Nothing Then
                RootManager.Instance.DataManager.Dispose()
            End If
            RootManager.Instance.BindEvents()

            Dim dm = New DataManager(_selectedGateway)
            With dm
                RootManager.Instance.DataManager = dm

                AddHandler .TradeAdded, AddressOf TradeAdded

                AddHandler .AccountConnected, AddressOf Accounts_accountconnected

                AddHandler .AccountMarginChanged, AddressOf MarginChanged

                AddHandler .BalanceChanged, AddressOf BalanceChanged

                AddHandler .DataRefreshed, AddressOf DataManagerRefreshed

                AddHandler .EquityChanged, AddressOf RootManager_EquityChanged

                AddHandler .FloatingLossTriggerReched, AddressOf AccountFloatingLossTriggerReached

                AddHandler .FloatingProfitTriggerReached, AddressOf AccountFloatingProfitTriggerReached

                AddHandler .FreeMarginChanged, AddressOf FreeEquityChanged

                AddHandler .MT4ConnectionStatusChanged, AddressOf HistSymbol_connectionstatuschanged

                AddHandler .OpenPositionsCount, AddressOf PositionsCount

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

                ' SyncContext is assigned before Start, so it is already set when the manager
                ' starts.
                .SyncContext = SyncContext
                .Start()

                ucOrders.gvOpenTrades.DataSource = .OpenTrades
                ucOrders.gvClosedTrades.DataSource = .ClosedTrades
                ucOrders.gvOCO.DataSource = .OCO
            End With
            ' Updates start only after the new manager is stored in RootManager and its grids are
            ' bound.
            RootManager.Instance.StartUpdates()
        Catch ex As Exception

        End Try
    End Sub


    Private Sub SaveUserSettingsClick(e As Object, p As EventArgs)
        Try
            SaveSettings(Me)
            gvMarketWatch.SaveSettings(UserSettings)
            gvSymbols.SaveSettings(UserSettings)
            gvHistory.SaveSettings(UserSettings)
            gvAlerts.SaveSettings(UserSettings)
            gvJournal.SaveSettings(UserSettings)
            gvSignals.SaveSettings(UserSettings)
            ucOrders.SaveSettings(UserSettings)
            SaveDockingLayout()
            ' With the mandate on, Yes keeps it and returns without saving application settings,
            ' while No turns it off and saves that choice.
            If Settings.MandateEnabled Then
                Dim result As MsgBoxResult = MsgBox(UIText.MessageCaptions.MandateKeepQuestion, MsgBoxStyle.YesNo, UIText.MessageCaptions.MandateCaption)
                If result = MsgBoxResult.Yes Then
                    mnuMandateOn.ToggleState = ToggleState.On
                    Return
                End If
                Settings.MandateEnabled = False
                mnuMandateOff.ToggleState = ToggleState.On
                SaveApplicationSettings()
                Return
            End If
            mnuMandateOff.ToggleState = ToggleState.On
        Catch ex As MT4DisconnectedException

        Catch ex As Exception
            UIErrorHandler.Instance.ShowErrorMessage(ex, UIText.ErrorMessages.LayoutSaveError, "")
        End Try

    End Sub


    Private Sub Reconnect(e As Object, p As EventArgs)

        Try
            ' Each call gets 5000 as its timeout, and the old connection is closed before a new
            ' one is opened.
            _wbsClientChannel.CloseConnection(5000)
            _wbsClientChannel.OpenConnection(5000)
            SetMenuConnectionStatus(enConnectionStatus.Connected)
            RefreshAccountData(False, False)
            lblConnectionLost.Visibility = ElementVisibility.Hidden
            mnuReconnect.Visibility = ElementVisibility.Hidden
            lblReconnecting.Visibility = ElementVisibility.Hidden
            Me.Text = String.Concat(ApplicationTitle, UIText.MainFormTitleSeparator, ServerDisplayName)
            tmrPing.Enabled = True
            InitWorkspace()
            SetMainFormTitle()
            ShowPanel(enMainFormPanel.Trades)
            ucQuotes.Reload()
            ' The layout is reset only on first install, and the flag is saved so later reconnects
            ' keep the user's layout.
            If Settings.IsFirstInstall Then
                ucOrders.ResetLayout()
                Settings.IsFirstInstall = False
                SaveApplicationSettings()
            End If
            dckMain.ActiveWindow = dwQuotes
            ' This runs last, after the workspace is rebuilt, because it replaces the DataManager
            ' and rebinds the order grids to the new manager's collections.
            BindRootEvents()
            btnReconnect.Visibility = ElementVisibility.Hidden

        Catch ex As Exception
            UIErrorHandler.Instance.ShowErrorMessage(ex, UIText.ErrorMessages.WebServiceConnection, "")
        End Try

    End Sub
    Private Sub CloseHistChart(e As Object, p As EventArgs)

        Dim dr As DialogResult

        If Settings.ConfirmCloseAllTrades Then
            dr = MessageBox.Show(UIText.MessageCaptions.CloseChartWarning, UIText.MessageCaptions.CloseChartCaption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button2)
            ' Only an explicit Yes goes on, so No, Cancel and closing the box all leave trades
            ' open, and the default button is No.
            If dr <> DialogResult.Yes Then
                Exit Sub
            End If

        End If
        ucHistChart.Clear()
        Dim dm As DataManager = RootManager.Instance.DataManager
        ' One action closes every trade in the manager's OpenTrades list for its account.
        PublishAction(GetTradeActionId, New TradeActions.CloseAllTradeAction(dm.MT4Account, dm.OpenTrades))
        dm = Nothing

    End Sub
    Private Sub InitWorkspace()

        Try
            ucStrategies.Dock = DockStyle.Fill
            ucPositions.Dock = DockStyle.Fill
            ucAccountInfo.Dock = DockStyle.Fill
            ucMarketWatch.Dock = DockStyle.Fill
            ucTrades.Dock = DockStyle.Fill
            ucNews.Dock = DockStyle.Fill
            ucSignals.Dock = DockStyle.Fill
        Catch ex As Exception
            UIErrorHandler.Instance.ShowErrorMessage(ex, UIText.ErrorMessages.WorkspaceInitError, "")
        End Try

    End Sub

End Class
