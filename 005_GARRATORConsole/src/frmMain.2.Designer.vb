Partial Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents

    Private WithEvents txtDefaultStopLoss As Telerik.WinControls.UI.RadTextBoxElement
    Private WithEvents btngrpDefaultTakeProfit As Telerik.WinControls.UI.RadRibbonBarButtonGroup
    Private WithEvents pnlLog As Telerik.WinControls.UI.RadPanel
    Private WithEvents pnlHelp As Telerik.WinControls.UI.RadPanel
    Private WithEvents pnlManualTrading As Telerik.WinControls.UI.RadPanel
    Private WithEvents chkUseDefaultTP As Telerik.WinControls.UI.RadCheckBoxElement
    Private WithEvents txtDefaultTPPipsValue As Telerik.WinControls.UI.RadTextBoxElement
    Private WithEvents btnEditDefaultTP As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents btnEdit1ClickLotSize As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents btnEditDefaultStopLoss As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents groupSettingsMetaTrader As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnMT4ConnectionWizard As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents mnuThemeDefault As Telerik.WinControls.UI.RadMenuItem
    Private WithEvents btngrpEnable1ClickTrading As Telerik.WinControls.UI.RadRibbonBarButtonGroup
    Private WithEvents chkEnable1ClickTrading As Telerik.WinControls.UI.RadCheckBoxElement
    Private WithEvents groupManualTradingGARRATOR As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnManualTradingGARRATOR As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents groupNewsGARRATOR As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnNewsGARRATOR As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents groupLoggingGARRATOR As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnLoggingGARRATOR As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents groupTradeManagerGARRATOR As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnTradeManagerGARRATOR As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents groupSettingsGARRATOR As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnSettingsGARRATOR As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents groupHelpGARRATOR As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnHelpGARRATOR As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents groupSettingsAccountGrid As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents mnuResetGridColumns As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents sepServerTimeOpenPositions As Telerik.WinControls.UI.RadToolStripSeparatorItem
    Private WithEvents lblOpenPositionsCount As Telerik.WinControls.UI.RadLabelElement
    Private WithEvents groupLogging As Telerik.WinControls.UI.RadRibbonBarGroup
End Class
