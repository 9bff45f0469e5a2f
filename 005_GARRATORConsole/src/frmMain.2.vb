' Declares the main console form's references to Telerik ribbon and status-strip elements, on a
' RadForm that implements the server event interface from the P2P server namespace. Each field is
' WithEvents, so class methods can bind to the elements' events through Handles clauses. The
' fields cover account figure labels with separators, symbol and website editing buttons, a theme
' drop-down, a lot-size entry, and a default stop-loss check box.
Imports Telerik.WinControls.UI

Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents


    ''' <summary>
    ''' A WithEvents field holds Nothing until it is assigned, and assigning a new element moves any
    ''' Handles-bound handler onto that element.
    ''' </summary>
    Private WithEvents btnCloseAllTrades As RadButtonElement
    Private WithEvents sepCloseAllBalance As RadToolStripSeparatorItem
    Private WithEvents lblBalance As RadLabelElement
    Private WithEvents sepBalanceProfit As RadToolStripSeparatorItem
    Private WithEvents lblMargin As RadLabelElement
    Private WithEvents sepMarginFreeMargin As RadToolStripSeparatorItem
    Private WithEvents lblFreeMargin As RadLabelElement
    Private WithEvents sepFreeMarginEquity As RadToolStripSeparatorItem
    Private WithEvents lblEquity As RadLabelElement
    Private WithEvents sepEquityTotalRisk As RadToolStripSeparatorItem
    Private WithEvents lblTotalRisk As RadLabelElement
    Private WithEvents sepTotalRiskServerTime As RadToolStripSeparatorItem
    Private WithEvents lblServerTime As RadLabelElement
    Private WithEvents lblProfit As RadLabelElement
    Private WithEvents sepProfitMargin As RadToolStripSeparatorItem
    Private WithEvents groupSettingsSymbols As RadRibbonBarGroup
    Private WithEvents btnEditSymbols As RadButtonElement
    Private WithEvents btnEditWebsites As RadButtonElement
    Private WithEvents groupSettingsTheme As RadRibbonBarGroup
    Private WithEvents ddbSetTheme As RadDropDownButtonElement
    ''' <summary>
    ''' Each theme menu item has its own field so that it can carry its own click handler.
    ''' </summary>
    Private WithEvents mnuThemeBlack As RadMenuItem
    Private WithEvents mnuThemeSilver As RadMenuItem
    Private WithEvents mnuThemeSmooth As RadMenuItem
    Private WithEvents mnuThemeDesert As RadMenuItem
    Private WithEvents mnuThemeBreeze As RadMenuItem
    Private WithEvents mnuThemeAqua As RadMenuItem
    Private WithEvents btngrp1ClickLots As RadRibbonBarButtonGroup
    Private WithEvents txt1ClickLots As RadTextBoxElement
    Private WithEvents lbl1ClickLots As RadLabelElement
    Private WithEvents groupTradeProtector As RadRibbonBarGroup
    Private WithEvents btngrpDefaultStopLoss As RadRibbonBarButtonGroup
    Private WithEvents chkUseDefaultStopLoss As RadCheckBoxElement
End Class
