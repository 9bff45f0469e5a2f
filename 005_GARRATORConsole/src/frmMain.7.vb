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

    Private settingsLoaded As Boolean

#Region "Ribbon handling"

    Private Sub ribTabStrip_TabItemClicked(ByVal sender As Object, ByVal e As CommandTabEventArgs)
        Dim tabText As String

        Try

            ' This tab only reselects the last panel tab. If lastSelectedTab has not been assigned
            ' yet, this throws and the exception is only logged.
            If e.CommandTab.Text = "<tab caption 0>" Then
                lastSelectedTab.IsSelected = True
                lastSelectedTab.Focus()
                Exit Sub
            End If

            tabText = CType(e.CommandTab, RibbonTab).Text.ToString

            ' Captions are matched exactly, padding spaces included, and there is no Case Else, so
            ' a caption whose text or spacing changes no longer switches any panel.
            Select Case tabText
                Case "  Trading  "
                    Me.Panel_Selected(enMainFormPanel.pnlTrades)
                    lastSelectedTab = ribTabTrading
                    Exit Sub
                Case "  Analysis  "
                    Panel_Selected(enMainFormPanel.pnlAnalysis)
                    lastSelectedTab = ribTabAnalysis
                    Exit Sub
                ' Reports changes no panel and leaves lastSelectedTab unchanged.
                Case "  Reports  "
                    Exit Sub
                Case "  General  "
                    Panel_Selected(enMainFormPanel.pnlGeneral)
                    lastSelectedTab = ribTabGeneral
                    Exit Sub
                Case "   Help   "
                    Panel_Selected(enMainFormPanel.pnlHelp)
                    lastSelectedTab = ribTabHelp
                    Exit Sub
                Case "  Chart  "
                    Panel_Selected(enMainFormPanel.pnlChart)
                    lastSelectedTab = ribTabChart
                    Exit Sub
                Case "<tab caption 7>"
                    Panel_Selected(enMainFormPanel.pnlAccounts)
                    lastSelectedTab = ribTabAccounts
                    Exit Sub
                Case "<tab caption 8>"
                    Panel_Selected(enMainFormPanel.pnlManagers)
                    lastSelectedTab = ribTabManagers
                    Exit Sub
                Case "<tab caption 9>"
                    Panel_Selected(enMainFormPanel.pnlMandates)
                    lastSelectedTab = ribTabMandates
                    Exit Sub
                ' The settings tab switches the panel but leaves lastSelectedTab as it was, so
                ' reselecting later returns to the tab used before settings.
                Case "<tab caption 10>"
                    Panel_Selected(enMainFormPanel.pnlSettings)
                    Exit Sub
            End Select

        Catch ex As Exception
            GARRATORCommon.appLog.LogException(ex, "Method: ribTabStrip_TabItemClicked. Ex: ", "")
        End Try
    End Sub

#End Region
#Region "One Click Trades Tab"

    Private Sub btnOneClickLot_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' The one button toggles modes: a hidden text box means open it for editing, and a
            ' visible one means save and hide it.
            If Me.txtOneClickTrade.Visibility = Telerik.WinControls.ElementVisibility.Hidden Then
                Me.txtOneClickTrade.Visibility = Telerik.WinControls.ElementVisibility.Visible
                Me.btnOneClickLot.Text = "<caption while editing>"
            Else
                Dim lotSize As Double
                ' Parsing uses the current culture, so "0.1" may fail where the comma is the
                ' decimal separator. Text that does not parse keeps the previous lot size. Zero
                ' and negative values are accepted.
                If Double.TryParse(Me.txtOneClickTrade.Text, lotSize) Then
                    Settings.DefaultOneClickLotSize = lotSize
                End If
                ' Settings are saved and the editor is closed even when parsing failed, so bad
                ' input is simply dropped.
                GARRATORCommon.SaveSettings()
                Me.ucOneClickTrade.LotSize = Settings.DefaultOneClickLotSize
                Me.lblOneClickLot.Text = "<lot size label>" & Settings.DefaultOneClickLotSize.ToString
                Me.btnOneClickLot.Text = "<caption while not editing>"
                Me.btnOneClickLot.Visibility = Telerik.WinControls.ElementVisibility.Visible
                Me.txtOneClickTrade.Visibility = Telerik.WinControls.ElementVisibility.Hidden
            End If
        Catch ex As Exception
            GARRATORCommon.appLog.LogException(ex, "Method: btnOneClickLot_Click. Ex: ", "")
        End Try
    End Sub

#End Region

#Region "Settings"

    Private Sub LoadSettingsToControls()
        Try
            ' Stays False if any step below throws, because the final assignment is then skipped.
            settingsLoaded = False

            ' cube size
            If Settings.CubeSize = 1 Then
                ' Any CubeSize other than 1 selects mini.
                Me.rbCubeSizeStandard.ToggleState = ToggleState.On
                Me.rbCubeSizeMini.ToggleState = ToggleState.Off
            Else
                Me.rbCubeSizeStandard.ToggleState = ToggleState.Off
                Me.rbCubeSizeMini.ToggleState = ToggleState.On
            End If

            ' cube mode
            If Settings.CubeMode = 1 Then
                ' A CubeMode other than 1 or 2 leaves both mode buttons as they were.
                Me.rbCubeModeCube.ToggleState = ToggleState.On
            ElseIf Settings.CubeMode = 2 Then
                Me.rbCubeModeLot.ToggleState = ToggleState.On
            End If

            If Settings.OCOIsOn Then
                Me.rbOCOOn.ToggleState = ToggleState.On
            Else
                Me.rbOCOOff.ToggleState = ToggleState.On
            End If

            If Settings.MandateEnabled Then
                Me.rbMandateEnabled.ToggleState = ToggleState.On
            Else
                Me.rbMandateDisabled.ToggleState = ToggleState.Off
            End If

            ' one click lot size
            Me.txtOneClickTrade.Visibility = Telerik.WinControls.ElementVisibility.Hidden
            ' The Double is turned into text with the current culture, the same way as the text
            ' box below.
            Me.lblOneClickLot.Text = "<lot size label>" & Settings.DefaultOneClickLotSize
            Me.txtOneClickTrade.Text = Settings.DefaultOneClickLotSize.ToString

            ' stop loss / take profit defaults
            Me.rblDefaultSL.Text = "<default SL caption>"
            Me.tbSLPips.Text = Settings.DefaultSLPips.ToString
            Me.rblDefaultTP.Text = "<default TP caption>"
            Me.tbTPPips.Text = Settings.DefaultTPPips.ToString
            Me.lblTPPips.Text = Settings.DefaultTPPips.ToString
            Me.lblSLPips.Text = Settings.DefaultSLPips.ToString
            ' Both labels are filled but start collapsed.
            Me.lblTPPips.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
            Me.lblSLPips.Visibility = Telerik.WinControls.ElementVisibility.Collapsed

            If Settings.UseDefaultManagerAutoTrades Then
                Me.chkDefaultManagerAutoTrades.ToggleState = ToggleState.On
            Else
                Me.chkDefaultManagerAutoTrades.ToggleState = ToggleState.Off
            End If

            If Settings.UseDefaultManagerManualTrades Then
                Me.chkDefaultManagerManualTrades.ToggleState = ToggleState.On
            Else
                Me.chkDefaultManagerManualTrades.ToggleState = ToggleState.Off
            End If

            InitTradeManual()

            ' With no default manager, the label keeps its existing text.
            If Settings.DefaultManager <> String.Empty Then
                Me.lblManagerName.Text = Settings.DefaultManager
            End If

            If Settings.UseDefaultTP Then
                Me.rblDefaultTP.ToggleState = ToggleState.On
            Else
                Me.rblDefaultTP.ToggleState = ToggleState.Off
            End If

            If Settings.UseDefaultSL Then
                Me.rblDefaultSL.ToggleState = ToggleState.On
            Else
                Me.rblDefaultSL.ToggleState = ToggleState.Off
            End If

            ' This branch only switches 1-click trading on. When the setting is off, the control
            ' and checkbox keep their current state.
            If Settings.Enable1ClickTrading Then
                Me.ucOneClickTrade.Enabled = True
                Me.chkEnable1ClickTrading.ToggleState = ToggleState.On
            End If

            If Settings.Debug_ProcessClosedTrades Then
                Me.chkProcessClosedTrades.ToggleState = ToggleState.On
            Else
                Me.chkProcessClosedTrades.ToggleState = ToggleState.Off
            End If

            If Settings.UsePublisher Then
                Me.chkUsePublisher.ToggleState = ToggleState.On
            Else
                Me.chkUsePublisher.ToggleState = ToggleState.Off
            End If

            settingsLoaded = True

        Catch ex As Exception
            GARRATORCommon.appLog.LogException(ex, "Method: LoadSettingsToControls. Ex: ", "")
        End Try
    End Sub

#End Region

End Class
