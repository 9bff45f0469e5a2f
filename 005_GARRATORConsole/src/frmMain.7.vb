' Handles ribbon tab clicks, the one-click lot size edit button, and copying saved settings into
' the settings controls on the main form. Each tab click goes to SelectPanel and most also record
' lastSelectedTab, which one special tab uses to send the user back. The lot-size button switches
' between showing an edit box and saving the parsed value to Settings, then passing it to the
' manual trading control. LoadSettingsToControls keeps settingsLoaded False while it sets the
' controls and sets it True only if every step finishes. Every handler catches its exceptions and
' logs them through Log.Instance.LogError.
Imports GARRATOR.Base
Imports GARRATOR.P2P.Server
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking
Imports Telerik.WinControls.UI.Export.ExportColumn
Imports Telerik.WinControls.UI.Export.ExportRowView
Imports GARRATOR.Console._Extensions

Partial Public Class frmMain
    Inherits RadForm

    ''' <summary>
    ''' False while LoadSettingsToControls is running, and also after that method fails. True only
    ''' once it has finished without an exception.
    ''' </summary>
    Private settingsLoaded As Boolean

#Region "Ribbon handling"

    Private Sub ribTabStrip_TabItemClicked(ByVal sender As Object, ByVal e As CommandTabEventArgs) Handles ribbonMain.TabItemClicked
        Dim tabText As String

        Try

            ' This tab never stays selected. Clicking it reselects and focuses the tab recorded in
            ' lastSelectedTab, then leaves before any panel switch.
            If e.CommandTab.Text = "<tab caption 0>" Then
                lastSelectedTab.IsSelected = True
                lastSelectedTab.Focus()
                Exit Sub
            End If

            ' If the clicked tab is not a RibbonTab, the cast throws. The Catch then logs it, and
            ' no panel is switched.
            tabText = CType(e.CommandTab, RibbonTab).Text.ToString

            ' Each tab shows its panel, and there is no Case Else, so a tab not listed here
            ' switches no panel.
            Select Case True
                Case e.CommandTab Is ribtabManualTrading
                    Me.SelectPanel(enMainFormPanel.ManualTrading)
                    lastSelectedTab = ribtabManualTrading
                    Exit Sub
                Case e.CommandTab Is ribtabNews
                    SelectPanel(enMainFormPanel.News)
                    lastSelectedTab = ribtabNews
                    Exit Sub
                Case e.CommandTab Is ribtabHome
                    SelectPanel(enMainFormPanel.Home)
                    lastSelectedTab = ribtabHome
                    Exit Sub
                Case e.CommandTab Is ribtabHelp
                    SelectPanel(enMainFormPanel.Help)
                    lastSelectedTab = ribtabHelp
                    Exit Sub
                Case e.CommandTab Is ribtabLog
                    SelectPanel(enMainFormPanel.Logging)
                    lastSelectedTab = ribtabLog
                    Exit Sub
                Case e.CommandTab Is ribtabMYMYFX
                    SelectPanel(enMainFormPanel.MYMYFX)
                    lastSelectedTab = ribtabMYMYFX
                    Exit Sub
                Case e.CommandTab Is ribtabTradeManager
                    SelectPanel(enMainFormPanel.TradeManager)
                    lastSelectedTab = ribtabTradeManager
                    Exit Sub
                ' Unlike the other tabs, Settings does not update lastSelectedTab. The special tab
                ' therefore returns to the last non-settings tab.
                Case e.CommandTab Is ribtabSettings
                    SelectPanel(enMainFormPanel.Settings)
                    Exit Sub
            End Select

        Catch ex As Exception
            Log.Instance.LogError(ex, "Method: ribTabStrip_TabItemClicked. Ex: ", "")
        End Try
    End Sub

#End Region
#Region "One Click Trades Tab"

    ''' <summary>
    ''' Acts as a two-state toggle keyed on whether the edit box is hidden. The first click opens
    ''' the box, and the next click saves the value and closes it.
    ''' </summary>
    Private Sub btnOneClickLot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit1ClickLotSize.Click
        Try

            If Me.txt1ClickLots.Visibility = Telerik.WinControls.ElementVisibility.Hidden Then
                Me.txt1ClickLots.Visibility = Telerik.WinControls.ElementVisibility.Visible
                Me.btnEdit1ClickLotSize.Text = "<caption while editing>"
            Else
                Dim lotSize As Double
                ' If the text does not parse, for example "abc", the stored lot size stays as it
                ' was. The save and the refresh below still run. Parsing uses the current culture.
                If Double.TryParse(Me.txt1ClickLots.Text, lotSize) Then
                    Settings.Instance.DefaultOneClickLotSize = lotSize
                End If
                Settings.Save()
                ' Passes the saved value to the manual trading control so that new one-click
                ' trades use it.
                Me.UC_ManualTrading1.ResetDefaultLotSize(Settings.Instance.DefaultOneClickLotSize)
                Me.lbl1ClickLots.Text = "<lot size label>" & Settings.Instance.DefaultOneClickLotSize.ToString
                Me.btnEdit1ClickLotSize.Text = "<caption while not editing>"
                Me.btnEdit1ClickLotSize.Visibility = Telerik.WinControls.ElementVisibility.Visible
                Me.txt1ClickLots.Visibility = Telerik.WinControls.ElementVisibility.Hidden
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "Method: btnOneClickLot_Click. Ex: ", "")
        End Try
    End Sub

#End Region

#Region "Settings"

    ''' <summary>
    ''' Copies each stored setting into its control. It calls InitializeManualTrading partway
    ''' through, before the default manager name and the TP/SL toggles are applied.
    ''' </summary>
    Private Sub LoadSettingsToControls()
        Try
            settingsLoaded = False

            ' cube size
            If Settings.Instance.CubeSize = 1 Then
                Me.rdoLargeCubes.ToggleState = ToggleState.On
                Me.rdoSmallCubes.ToggleState = ToggleState.Off
            Else
                Me.rdoLargeCubes.ToggleState = ToggleState.Off
                Me.rdoSmallCubes.ToggleState = ToggleState.On
            End If

            ' cube mode
            If Settings.Instance.CubeMode = 1 Then
                Me.rdoText.ToggleState = ToggleState.On
            ElseIf Settings.Instance.CubeMode = 2 Then
                Me.rdoFlags.ToggleState = ToggleState.On
            End If

            If Settings.Instance.OCOIsOn Then
                Me.rdoOCOOn.ToggleState = ToggleState.On
            Else
                Me.rdoOCOOff.ToggleState = ToggleState.On
            End If

            If Settings.Instance.MandateEnabled Then
                Me.rdoMandateOn.ToggleState = ToggleState.On
            Else
                Me.rdoMandateOff.ToggleState = ToggleState.On
            End If

            ' one click lot size
            Me.txt1ClickLots.Visibility = Telerik.WinControls.ElementVisibility.Hidden
            ' The edit box is hidden here, so the next click on the lot-size button takes the
            ' "show box" branch.
            Me.lbl1ClickLots.Text = "<lot size label>" & Settings.Instance.DefaultOneClickLotSize
            Me.txt1ClickLots.Text = Settings.Instance.DefaultOneClickLotSize.ToString

            ' stop loss / take profit defaults
            Me.chkUseDefaultStopLoss.Text = "<default SL caption>"
            Me.txtDefaultStopLoss.Text = Settings.Instance.DefaultSLPips.ToString
            Me.chkUseDefaultTP.Text = "<default TP caption>"
            Me.txtDefaultTPPipsValue.Text = Settings.Instance.DefaultTPPips.ToString
            Me.defaultTPPipsLabel.Text = Settings.Instance.DefaultTPPips.ToString
            Me.defaultSLPipsLabel.Text = Settings.Instance.DefaultSLPips.ToString
            ' Both pip labels are filled in but collapsed, so they do not show until other code
            ' makes them visible.
            Me.defaultTPPipsLabel.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
            Me.defaultSLPipsLabel.Visibility = Telerik.WinControls.ElementVisibility.Collapsed

            If Settings.Instance.UseDefaultManagerAutoTrades Then
                Me.chkUseDefaultManagerAutoTrades.ToggleState = ToggleState.On
            Else
                Me.chkUseDefaultManagerAutoTrades.ToggleState = ToggleState.Off
            End If

            If Settings.Instance.UseDefaultManagerManualTrades Then
                Me.chkUseDefaultManagerManualTrades.ToggleState = ToggleState.On
            Else
                Me.chkUseDefaultManagerManualTrades.ToggleState = ToggleState.Off
            End If

            InitializeManualTrading()

            ' An empty DefaultManager leaves the dropdown text unchanged instead of clearing it.
            If Settings.Instance.DefaultManager <> String.Empty Then
                Me.ddbManagerName.Text = Settings.Instance.DefaultManager
            End If

            If Settings.Instance.UseDefaultTP Then
                Me.chkUseDefaultTP.ToggleState = ToggleState.On
            Else
                Me.chkUseDefaultTP.ToggleState = ToggleState.Off
            End If

            If Settings.Instance.UseDefaultSL Then
                Me.chkUseDefaultStopLoss.ToggleState = ToggleState.On
            Else
                Me.chkUseDefaultStopLoss.ToggleState = ToggleState.Off
            End If

            ' This branch only turns trading on. When the setting is False, the control's Enabled
            ' state and the checkbox are left as they already were.
            If Settings.Instance.Enable1ClickTrading Then
                Me.UC_ManualTrading1.Enabled = True
                Me.chkEnable1ClickTrading.ToggleState = ToggleState.On
            End If

            If Settings.Instance.Debug_ProcessClosedTrades Then
                Me.togglebtnClosedTrades.ToggleState = ToggleState.On
            Else
                Me.togglebtnClosedTrades.ToggleState = ToggleState.Off
            End If

            If Settings.Instance.UsePublisher Then
                Me.btnPublishToMYMYFX.ToggleState = ToggleState.On
            Else
                Me.btnPublishToMYMYFX.ToggleState = ToggleState.Off
            End If

            ' Reached only if every step above ran without an exception.
            settingsLoaded = True

        Catch ex As Exception
            ' After a failure, settingsLoaded stays False and any controls not yet reached keep
            ' their earlier state.
            Log.Instance.LogError(ex, "Method: LoadSettingsToControls. Ex: ", "")
        End Try
    End Sub

#End Region

End Class
