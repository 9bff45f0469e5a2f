Partial Class frmMain
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents RadRibbonFormBehavior1 As Telerik.WinControls.UI.RadRibbonFormBehavior
    Friend WithEvents UC_AccountSummary1 As UC_AccountSummary
    Friend WithEvents UC_LogGrid1 As UC_LogGrid
    Friend WithEvents UCLogGridDB1 As UCLogGridDB
    Friend WithEvents UC_AccountsTree1 As UC_AccountsTree
    Friend WithEvents UC_LicenseDetails1 As UC_LicenseDetails
    Friend WithEvents pnlNews As System.Windows.Forms.Panel
    Friend WithEvents UC_Websites1 As UC_Websites
    Friend WithEvents webHelp As System.Windows.Forms.WebBrowser
    Friend WithEvents pnlTradeManager As System.Windows.Forms.Panel
    Friend WithEvents UC_TradeManagers1 As GARRATOR.Console.UC_TradeManagers
    Friend WithEvents RadRibbonBarGroup2 As Telerik.WinControls.UI.RadRibbonBarGroup
    Friend WithEvents RadRibbonBarButtonGroup2 As Telerik.WinControls.UI.RadRibbonBarButtonGroup
    Friend WithEvents UC_ManualTrading1 As GARRATOR.Console.UC_ManualTrading
    Friend WithEvents pnlMYMYFX As System.Windows.Forms.Panel
    Friend WithEvents webGARRATOR As System.Windows.Forms.WebBrowser
    Friend WithEvents nfiGARRATOR As System.Windows.Forms.NotifyIcon
    Friend WithEvents P2PServerEvents As RemObjects.SDK.EventReceiver
    Friend WithEvents tableFriends As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ilFriends As System.Windows.Forms.ImageList
    Friend WithEvents tableBroadcast As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSendBroadcast As System.Windows.Forms.Panel
    Friend WithEvents tableSendBroadcast As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lstBroadcastMessages As System.Windows.Forms.ListBox
    Friend WithEvents UC_AccountGrid1 As GARRATOR.Console.UC_AccountGrid
    Friend WithEvents theme_Aqua As Telerik.WinControls.Themes.AquaTheme
    Friend WithEvents theme_Breeze As Telerik.WinControls.Themes.BreezeTheme
    Friend WithEvents theme_Desert As Telerik.WinControls.Themes.DesertTheme
    Friend WithEvents theme_Office2007Black As Telerik.WinControls.Themes.Office2007BlackTheme
    Friend WithEvents theme_Office2007Silver As Telerik.WinControls.Themes.Office2007SilverTheme
    Friend WithEvents theme_Telerik As Telerik.WinControls.Themes.TelerikTheme
    Friend WithEvents theme_Win7 As Telerik.WinControls.Themes.Windows7Theme
    Friend WithEvents pnlHome As System.Windows.Forms.Panel
    Friend WithEvents webHome As System.Windows.Forms.WebBrowser
    Private WithEvents ribbonMain As Telerik.WinControls.UI.RadRibbonBar
    Private WithEvents ribtabManualTrading As Telerik.WinControls.UI.RibbonTab
    Private WithEvents splitLeftRight As Telerik.WinControls.UI.RadSplitContainer
    Private WithEvents statusstripFooter As Telerik.WinControls.UI.RadStatusStrip
    Private WithEvents splitTopBottom As Telerik.WinControls.UI.RadSplitContainer
    Private WithEvents ribtabLog As Telerik.WinControls.UI.RibbonTab
    Private WithEvents ribtabNews As Telerik.WinControls.UI.RibbonTab
    Private WithEvents groupNewsConfigureNews As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents ribtabHelp As Telerik.WinControls.UI.RibbonTab
    Private WithEvents ribtabTradeManager As Telerik.WinControls.UI.RibbonTab
    Private WithEvents ribtabSettings As Telerik.WinControls.UI.RibbonTab
    Private WithEvents groupOneClickTrading As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents imgConnectedStatus As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents lblConnectionStatus As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents UC_Login1 As UC_Login
    Private WithEvents mnuLogin As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents lblUserName As Telerik.WinControls.UI.RadLabelElement
    Private WithEvents lblStatus As Telerik.WinControls.UI.RadLabelElement

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the window: the ribbon with its tabs, groups and elements, the side bar (account
    ''' summary, friends, broadcast), one panel per ribbon tab above the account grid, and the
    ''' status bar with the account figures.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RadRibbonFormBehavior1 = New Telerik.WinControls.UI.RadRibbonFormBehavior()
        Me.RadThemeManager1 = New Telerik.WinControls.RadThemeManager()
        Me.theme_Aqua = New Telerik.WinControls.Themes.AquaTheme()
        Me.theme_Breeze = New Telerik.WinControls.Themes.BreezeTheme()
        Me.theme_Desert = New Telerik.WinControls.Themes.DesertTheme()
        Me.theme_Office2007Black = New Telerik.WinControls.Themes.Office2007BlackTheme()
        Me.theme_Office2007Silver = New Telerik.WinControls.Themes.Office2007SilverTheme()
        Me.theme_Telerik = New Telerik.WinControls.Themes.TelerikTheme()
        Me.theme_Win7 = New Telerik.WinControls.Themes.Windows7Theme()
        Me.P2PServerEvents = New RemObjects.SDK.EventReceiver()
        Me.nfiGARRATOR = New System.Windows.Forms.NotifyIcon(Me.components)
        ' Mono's NotifyIcon(container) does not join the container: added here, the icon leaves the
        ' tray with the form instead of in a finalizer after the display is gone.
        Me.components.Add(Me.nfiGARRATOR)
        Me.ilFriends = New System.Windows.Forms.ImageList(Me.components)

        ' Ribbon: Home
        Me.ribbonMain = New Telerik.WinControls.UI.RadRibbonBar()
        Me.ribtabHome = New Telerik.WinControls.UI.RibbonTab() With {.Text = "Home"}
        Me.groupHomePlatformFeatures = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Platform"}
        Me.btnHomeGARRATOR = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "GARRATOR"}
        Me.btnChangeAccount = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Change account"}
        Me.btnGoToTrading = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Trading"}
        Me.btnHomeNews = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "News"}
        Me.groupHomePlatformFeatures.Items.AddRange(New Telerik.WinControls.RadItem() {Me.btnHomeGARRATOR, Me.btnChangeAccount, Me.btnGoToTrading, Me.btnHomeNews})
        Me.RadRibbonBarGroup10 = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Account"}
        Me.RadRibbonBarButtonGroup1 = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.lblRibConnectedAccount = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Account:"}
        Me.RadLabelElement1 = New Telerik.WinControls.UI.RadLabelElement()
        Me.lblRibAccountNumber = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Number:"}
        Me.RadLabelElement5 = New Telerik.WinControls.UI.RadLabelElement()
        Me.lblRibBroker = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Broker:"}
        Me.RadLabelElement6 = New Telerik.WinControls.UI.RadLabelElement()
        Me.lblRibAccountType = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Type:"}
        Me.RadLabelElement7 = New Telerik.WinControls.UI.RadLabelElement()
        Me.RadRibbonBarButtonGroup3 = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.RadRibbonBarButtonGroup1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.lblRibConnectedAccount, Me.RadLabelElement1, Me.lblRibAccountNumber, Me.RadLabelElement5})
        Me.RadRibbonBarButtonGroup3.Items.AddRange(New Telerik.WinControls.RadItem() {Me.lblRibBroker, Me.RadLabelElement6, Me.lblRibAccountType, Me.RadLabelElement7})
        Me.RadRibbonBarGroup10.Items.AddRange(New Telerik.WinControls.RadItem() {Me.RadRibbonBarButtonGroup1, Me.RadRibbonBarButtonGroup3})
        Me.groupHomeLogIn = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Log in"}
        Me.mnuLogin = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Log in"}
        Me.btnRibbonLogout = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Log out", .Visibility = Telerik.WinControls.ElementVisibility.Collapsed}
        Me.btnRibbonRegister = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Register"}
        Me.RadImageButtonElement1 = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "Clear credentials"}
        Me.groupHomeLogIn.Items.AddRange(New Telerik.WinControls.RadItem() {Me.mnuLogin, Me.btnRibbonLogout, Me.btnRibbonRegister, Me.RadImageButtonElement1})
        Me.groupHomeLanguage = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Language"}
        Me.btnSetLanguage = New Telerik.WinControls.UI.RadDropDownButtonElement() With {.Text = "Language"}
        Me.mnuEnglish = New Telerik.WinControls.UI.RadMenuItem("English")
        Me.mnuChinese = New Telerik.WinControls.UI.RadMenuItem("Chinese")
        Me.mnuJapanese = New Telerik.WinControls.UI.RadMenuItem("Japanese")
        Me.btnSetLanguage.Items.AddRange(New Telerik.WinControls.RadItem() {Me.mnuEnglish, Me.mnuChinese, Me.mnuJapanese})
        Me.groupHomeLanguage.Items.Add(Me.btnSetLanguage)
        Me.groupHomeFillerSpace = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.RadRibbonBarGroup9 = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.ribtabHome.Items.AddRange(New Telerik.WinControls.RadItem() {Me.groupHomePlatformFeatures, Me.RadRibbonBarGroup10, Me.groupHomeLogIn, Me.groupHomeLanguage, Me.groupHomeFillerSpace, Me.RadRibbonBarGroup9})

        ' Ribbon: Manual Trading
        Me.ribtabManualTrading = New Telerik.WinControls.UI.RibbonTab() With {.Text = "Manual Trading"}
        Me.groupManualTradingGARRATOR = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.btnManualTradingGARRATOR = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "GARRATOR"}
        Me.groupManualTradingGARRATOR.Items.Add(Me.btnManualTradingGARRATOR)
        Me.groupOneClickTrading = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "1-Click Trading"}
        Me.btngrpEnable1ClickTrading = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.chkEnable1ClickTrading = New Telerik.WinControls.UI.RadCheckBoxElement() With {.Text = "Enable 1-click trading"}
        Me.btngrpEnable1ClickTrading.Items.Add(Me.chkEnable1ClickTrading)
        Me.btngrp1ClickLots = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.lbl1ClickLots = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Lots"}
        Me.txt1ClickLots = New Telerik.WinControls.UI.RadTextBoxElement()
        Me.btnEdit1ClickLotSize = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Edit"}
        Me.btngrp1ClickLots.Items.AddRange(New Telerik.WinControls.RadItem() {Me.lbl1ClickLots, Me.txt1ClickLots, Me.btnEdit1ClickLotSize})
        Me.groupOneClickTrading.Items.AddRange(New Telerik.WinControls.RadItem() {Me.btngrpEnable1ClickTrading, Me.btngrp1ClickLots})
        Me.groupTradeProtector = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Default SL / TP"}
        Me.btngrpDefaultStopLoss = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.chkUseDefaultStopLoss = New Telerik.WinControls.UI.RadCheckBoxElement() With {.Text = "Stop loss"}
        Me.defaultSLPipsLabel = New Telerik.WinControls.UI.RadLabelElement()
        Me.txtDefaultStopLoss = New Telerik.WinControls.UI.RadTextBoxElement()
        Me.btnEditDefaultStopLoss = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Set"}
        Me.btngrpDefaultStopLoss.Items.AddRange(New Telerik.WinControls.RadItem() {Me.chkUseDefaultStopLoss, Me.defaultSLPipsLabel, Me.txtDefaultStopLoss, Me.btnEditDefaultStopLoss})
        Me.btngrpDefaultTakeProfit = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.chkUseDefaultTP = New Telerik.WinControls.UI.RadCheckBoxElement() With {.Text = "Take profit"}
        Me.defaultTPPipsLabel = New Telerik.WinControls.UI.RadLabelElement()
        Me.txtDefaultTPPipsValue = New Telerik.WinControls.UI.RadTextBoxElement()
        Me.btnEditDefaultTP = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Set"}
        Me.btngrpDefaultTakeProfit.Items.AddRange(New Telerik.WinControls.RadItem() {Me.chkUseDefaultTP, Me.defaultTPPipsLabel, Me.txtDefaultTPPipsValue, Me.btnEditDefaultTP})
        Me.groupTradeProtector.Items.AddRange(New Telerik.WinControls.RadItem() {Me.btngrpDefaultStopLoss, Me.btngrpDefaultTakeProfit})
        Me.groupViewMode = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "View"}
        Me.rdoFlags = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "Flags"}
        Me.rdoText = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "Text"}
        Me.RadRibbonBarButtonGroup6 = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.rdoSmallCubes = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "Small cubes"}
        Me.rdoLargeCubes = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "Large cubes"}
        Me.RadRibbonBarButtonGroup6.Items.AddRange(New Telerik.WinControls.RadItem() {Me.rdoSmallCubes, Me.rdoLargeCubes})
        Me.groupViewMode.Items.AddRange(New Telerik.WinControls.RadItem() {Me.rdoFlags, Me.rdoText, Me.RadRibbonBarButtonGroup6})
        Me.groupManualTradingOCO = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "OCO"}
        Me.rdoOCOOn = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "On"}
        Me.rdoOCOOff = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "Off"}
        Me.groupManualTradingOCO.Items.AddRange(New Telerik.WinControls.RadItem() {Me.rdoOCOOn, Me.rdoOCOOff})
        Me.groupAdvert = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.RadImageButtonElement2 = New Telerik.WinControls.UI.RadImageButtonElement()
        Me.groupAdvert.Items.Add(Me.RadImageButtonElement2)
        Me.ribtabManualTrading.Items.AddRange(New Telerik.WinControls.RadItem() {Me.groupManualTradingGARRATOR, Me.groupOneClickTrading, Me.groupTradeProtector, Me.groupViewMode, Me.groupManualTradingOCO, Me.groupAdvert})

        ' Ribbon: Trade Manager, Log, News, MYMYFX
        Me.ribtabTradeManager = New Telerik.WinControls.UI.RibbonTab() With {.Text = "Trade Manager"}
        Me.groupTradeManagerGARRATOR = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.btnTradeManagerGARRATOR = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "GARRATOR"}
        Me.groupTradeManagerGARRATOR.Items.Add(Me.btnTradeManagerGARRATOR)
        Me.groupTradeManagerDefaultManager = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Default manager"}
        Me.ddbManagerName = New Telerik.WinControls.UI.RadDropDownButtonElement() With {.Text = "(none)"}
        Me.chkUseDefaultManagerManualTrades = New Telerik.WinControls.UI.RadCheckBoxElement() With {.Text = "Manual trades"}
        Me.chkUseDefaultManagerAutoTrades = New Telerik.WinControls.UI.RadCheckBoxElement() With {.Text = "Auto trades"}
        Me.groupTradeManagerDefaultManager.Items.AddRange(New Telerik.WinControls.RadItem() {Me.ddbManagerName, Me.chkUseDefaultManagerManualTrades, Me.chkUseDefaultManagerAutoTrades})
        Me.ribtabTradeManager.Items.AddRange(New Telerik.WinControls.RadItem() {Me.groupTradeManagerGARRATOR, Me.groupTradeManagerDefaultManager})
        Me.ribtabLog = New Telerik.WinControls.UI.RibbonTab() With {.Text = "Log"}
        Me.groupLoggingGARRATOR = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.btnLoggingGARRATOR = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "GARRATOR"}
        Me.groupLoggingGARRATOR.Items.Add(Me.btnLoggingGARRATOR)
        Me.groupLogging = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Log"}
        Me.btnClearLog = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "Clear log"}
        Me.OptionsConsolidateDuplicateEventsToolStripMenuItem = New Telerik.WinControls.UI.RadToggleButtonElement() With {.Text = "Consolidate duplicate events"}
        Me.groupLogging.Items.AddRange(New Telerik.WinControls.RadItem() {Me.btnClearLog, Me.OptionsConsolidateDuplicateEventsToolStripMenuItem})
        Me.ribtabLog.Items.AddRange(New Telerik.WinControls.RadItem() {Me.groupLoggingGARRATOR, Me.groupLogging})
        Me.ribtabNews = New Telerik.WinControls.UI.RibbonTab() With {.Text = "News"}
        Me.groupNewsGARRATOR = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.btnNewsGARRATOR = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "GARRATOR"}
        Me.groupNewsGARRATOR.Items.Add(Me.btnNewsGARRATOR)
        Me.groupNewsConfigureNews = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Configure"}
        Me.btnEditWebsites = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Edit websites"}
        Me.groupNewsConfigureNews.Items.Add(Me.btnEditWebsites)
        Me.ribtabNews.Items.AddRange(New Telerik.WinControls.RadItem() {Me.groupNewsGARRATOR, Me.groupNewsConfigureNews})
        Me.ribtabMYMYFX = New Telerik.WinControls.UI.RibbonTab() With {.Text = "MYMYFX"}
        Me.RadRibbonBarGroup2 = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Publishing"}
        Me.RadRibbonBarButtonGroup2 = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.btnPublishToMYMYFX = New Telerik.WinControls.UI.RadToggleButtonElement() With {.Text = "Publish to MYMYFX"}
        Me.RadRibbonBarButtonGroup2.Items.Add(Me.btnPublishToMYMYFX)
        Me.RadRibbonBarGroup2.Items.Add(Me.RadRibbonBarButtonGroup2)
        Me.ribtabMYMYFX.Items.Add(Me.RadRibbonBarGroup2)

        ' Ribbon: Settings
        Me.ribtabSettings = New Telerik.WinControls.UI.RibbonTab() With {.Text = "Settings"}
        Me.groupSettingsGARRATOR = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.btnSettingsGARRATOR = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "GARRATOR"}
        Me.groupSettingsGARRATOR.Items.Add(Me.btnSettingsGARRATOR)
        Me.groupSettingsMetaTrader = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "MetaTrader"}
        Me.btnMT4ConnectionWizard = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "MT4 setup"}
        Me.groupSettingsMetaTrader.Items.Add(Me.btnMT4ConnectionWizard)
        Me.groupSettingsAccountGrid = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Grid"}
        Me.mnuResetGridColumns = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Reset columns"}
        Me.groupSettingsAccountGrid.Items.Add(Me.mnuResetGridColumns)
        Me.groupSettingsSymbols = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Symbols"}
        Me.btnEditSymbols = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Edit symbols"}
        Me.groupSettingsSymbols.Items.Add(Me.btnEditSymbols)
        Me.groupSettingsTheme = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Theme"}
        Me.ddbSetTheme = New Telerik.WinControls.UI.RadDropDownButtonElement() With {.Text = "Theme"}
        Me.mnuThemeDefault = New Telerik.WinControls.UI.RadMenuItem("Default")
        Me.mnuThemeBlack = New Telerik.WinControls.UI.RadMenuItem("Black")
        Me.mnuThemeSilver = New Telerik.WinControls.UI.RadMenuItem("Silver")
        Me.mnuThemeSmooth = New Telerik.WinControls.UI.RadMenuItem("Smooth")
        Me.mnuThemeDesert = New Telerik.WinControls.UI.RadMenuItem("Desert")
        Me.mnuThemeBreeze = New Telerik.WinControls.UI.RadMenuItem("Breeze")
        Me.mnuThemeAqua = New Telerik.WinControls.UI.RadMenuItem("Aqua")
        Me.mnuThemeOffice2010 = New Telerik.WinControls.UI.RadMenuItem("Office 2010")
        Me.ddbSetTheme.Items.AddRange(New Telerik.WinControls.RadItem() {Me.mnuThemeDefault, Me.mnuThemeBlack, Me.mnuThemeSilver, Me.mnuThemeSmooth, Me.mnuThemeDesert, Me.mnuThemeBreeze, Me.mnuThemeAqua, Me.mnuThemeOffice2010})
        Me.groupSettingsTheme.Items.Add(Me.ddbSetTheme)
        Me.groupSettingsMandate = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Mandate"}
        Me.rdoMandateOn = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "On"}
        Me.rdoMandateOff = New Telerik.WinControls.UI.RadRadioButtonElement() With {.Text = "Off"}
        Me.btnEditMandate1 = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "Edit mandate"}
        Me.groupSettingsMandate.Items.AddRange(New Telerik.WinControls.RadItem() {Me.rdoMandateOn, Me.rdoMandateOff, Me.btnEditMandate1})
        Me.groupSettingsErrors = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Notifications"}
        Me.RadButtonElement1 = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Notifications"}
        Me.groupSettingsErrors.Items.Add(Me.RadButtonElement1)
        Me.groupSettingsAdvanced = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Advanced"}
        Me.btnAdvancedSettings = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Advanced settings"}
        Me.groupSettingsAdvanced.Items.Add(Me.btnAdvancedSettings)
        Me.groupSettingsGARRATORFriends = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.ribtabSettings.Items.AddRange(New Telerik.WinControls.RadItem() {Me.groupSettingsGARRATOR, Me.groupSettingsMetaTrader, Me.groupSettingsAccountGrid, Me.groupSettingsSymbols, Me.groupSettingsTheme, Me.groupSettingsMandate, Me.groupSettingsErrors, Me.groupSettingsAdvanced, Me.groupSettingsGARRATORFriends})

        ' Ribbon: Help
        Me.ribtabHelp = New Telerik.WinControls.UI.RibbonTab() With {.Text = "Help"}
        Me.groupHelpGARRATOR = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.btnHelpGARRATOR = New Telerik.WinControls.UI.RadImageButtonElement() With {.Text = "GARRATOR"}
        Me.groupHelpGARRATOR.Items.Add(Me.btnHelpGARRATOR)
        Me.groupHelpLicense = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Licence"}
        Me.btnLicense = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Licence"}
        Me.groupHelpLicense.Items.Add(Me.btnLicense)
        Me.groupHelpClosedTrades = New Telerik.WinControls.UI.RadRibbonBarGroup() With {.Text = "Closed trades"}
        Me.togglebtnClosedTrades = New Telerik.WinControls.UI.RadToggleButtonElement() With {.Text = "Process closed trades"}
        Me.groupHelpClosedTrades.Items.Add(Me.togglebtnClosedTrades)
        Me.ribtabHelp.Items.AddRange(New Telerik.WinControls.RadItem() {Me.groupHelpGARRATOR, Me.groupHelpLicense, Me.groupHelpClosedTrades})
        Me.ribbonMain.CommandTabs.AddRange(New Telerik.WinControls.RadItem() {Me.ribtabHome, Me.ribtabManualTrading, Me.ribtabTradeManager, Me.ribtabLog, Me.ribtabNews, Me.ribtabMYMYFX, Me.ribtabSettings, Me.ribtabHelp})

        ' Status bar
        Me.statusstripFooter = New Telerik.WinControls.UI.RadStatusStrip()
        Me.imgConnectedStatus = New Telerik.WinControls.UI.RadImageButtonElement()
        Me.lblConnectionStatus = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "MT4"}
        Me.lblUserName = New Telerik.WinControls.UI.RadLabelElement()
        Me.lblStatus = New Telerik.WinControls.UI.RadLabelElement()
        Me.btnCloseAllTrades = New Telerik.WinControls.UI.RadButtonElement() With {.Text = "Close all"}
        Me.sepCloseAllBalance = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblBalance = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Balance"}
        Me.sepBalanceProfit = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblProfit = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Profit"}
        Me.sepProfitMargin = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblMargin = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Margin"}
        Me.sepMarginFreeMargin = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblFreeMargin = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Free margin"}
        Me.sepFreeMarginEquity = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblEquity = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Equity"}
        Me.sepEquityTotalRisk = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblTotalRisk = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Risk"}
        Me.sepTotalRiskServerTime = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblServerTime = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "Server time"}
        Me.sepServerTimeOpenPositions = New Telerik.WinControls.UI.RadToolStripSeparatorItem()
        Me.lblOpenPositionsCount = New Telerik.WinControls.UI.RadLabelElement() With {.Text = "0"}
        Me.statusstripFooter.Items.AddRange(New Telerik.WinControls.RadItem() {Me.imgConnectedStatus, Me.lblConnectionStatus, Me.lblUserName, Me.lblStatus, Me.btnCloseAllTrades, Me.sepCloseAllBalance, Me.lblBalance, Me.sepBalanceProfit, Me.lblProfit, Me.sepProfitMargin, Me.lblMargin, Me.sepMarginFreeMargin, Me.lblFreeMargin, Me.sepFreeMarginEquity, Me.lblEquity, Me.sepEquityTotalRisk, Me.lblTotalRisk, Me.sepTotalRiskServerTime, Me.lblServerTime, Me.sepServerTimeOpenPositions, Me.lblOpenPositionsCount})
        Me.statusstripFooter.SetSpring(Me.lblStatus, True)

        ' Side bar: account summary, friends, broadcast
        Me.pnlBarMain = New Telerik.WinControls.UI.RadPageView() With {.Dock = DockStyle.Fill}
        Me.pageAccountSummary = New Telerik.WinControls.UI.RadPageViewPage() With {.Text = "Account"}
        Me.UC_AccountSummary1 = New UC_AccountSummary() With {.Dock = DockStyle.Fill}
        Me.UC_AccountsTree1 = New UC_AccountsTree() With {.Dock = DockStyle.Top, .Height = 110}
        Me.pageAccountSummary.Controls.AddRange(New Control() {Me.UC_AccountSummary1, Me.UC_AccountsTree1})
        Me.pageFirends = New Telerik.WinControls.UI.RadPageViewPage() With {.Text = "Friends"}
        Me.tableFriends = New System.Windows.Forms.TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 3}
        Me.tableFriends.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Me.tableFriends.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Me.tableFriends.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Me.UC_Login1 = New UC_Login() With {.Dock = DockStyle.Fill}
        Me.treeP2P = New Telerik.WinControls.UI.RadTreeView() With {.Dock = DockStyle.Fill, .ImageList = Me.ilFriends}
        Me.btnAddBuddy = New Telerik.WinControls.UI.RadButton() With {.Text = "Add friend", .Dock = DockStyle.Fill, .Enabled = False}
        Me.tableFriends.Controls.Add(Me.UC_Login1, 0, 0)
        Me.tableFriends.Controls.Add(Me.treeP2P, 0, 1)
        Me.tableFriends.Controls.Add(Me.btnAddBuddy, 0, 2)
        Me.pageFirends.Controls.Add(Me.tableFriends)
        Me.ilFriends.Images.AddRange(New Image() {My.Resources.delete, My.Resources.check, My.Resources.about})
        Me.mnuBuddy = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.mnuBuddySendMessage = New Telerik.WinControls.UI.RadMenuItem("Send message")
        Me.mnuP2PRemoveBuddy = New Telerik.WinControls.UI.RadMenuItem("Remove from friends")
        Me.mnuBuddy.Items.AddRange(New Telerik.WinControls.RadItem() {Me.mnuBuddySendMessage, Me.mnuP2PRemoveBuddy})
        Me.treeP2P.ContextMenuStrip = Me.mnuBuddy.DropDown
        Me.pageBroadcast = New Telerik.WinControls.UI.RadPageViewPage() With {.Text = "Broadcast"}
        Me.tableBroadcast = New System.Windows.Forms.TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 2}
        Me.tableBroadcast.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Me.tableBroadcast.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))
        Me.lstBroadcastMessages = New System.Windows.Forms.ListBox() With {.Dock = DockStyle.Fill}
        Me.pnlSendBroadcast = New System.Windows.Forms.Panel() With {.Dock = DockStyle.Fill}
        Me.tableSendBroadcast = New System.Windows.Forms.TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1}
        Me.tableSendBroadcast.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        Me.tableSendBroadcast.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        Me.txtBroadcastMessage = New Telerik.WinControls.UI.RadTextBox() With {.Dock = DockStyle.Fill}
        Me.btnSendBroadcast = New Telerik.WinControls.UI.RadButton() With {.Text = "Send", .AutoSize = True, .Enabled = False}
        Me.tableSendBroadcast.Controls.Add(Me.txtBroadcastMessage, 0, 0)
        Me.tableSendBroadcast.Controls.Add(Me.btnSendBroadcast, 1, 0)
        Me.pnlSendBroadcast.Controls.Add(Me.tableSendBroadcast)
        Me.tableBroadcast.Controls.Add(Me.lstBroadcastMessages, 0, 0)
        Me.tableBroadcast.Controls.Add(Me.pnlSendBroadcast, 0, 1)
        Me.pageBroadcast.Controls.Add(Me.tableBroadcast)
        Me.pnlBarMain.Pages.Add(Me.pageAccountSummary)
        Me.pnlBarMain.Pages.Add(Me.pageFirends)
        Me.pnlBarMain.Pages.Add(Me.pageBroadcast)

        ' One panel per ribbon tab (004's enMainFormPanel), above the account grid
        Me.pnlHome = New System.Windows.Forms.Panel() With {.Dock = DockStyle.Fill}
        Me.webHome = New System.Windows.Forms.WebBrowser() With {.Dock = DockStyle.Fill}
        Me.pnlHome.Controls.Add(Me.webHome)
        Me.pnlManualTrading = New Telerik.WinControls.UI.RadPanel() With {.Dock = DockStyle.Fill}
        Me.UC_ManualTrading1 = New GARRATOR.Console.UC_ManualTrading() With {.Dock = DockStyle.Fill}
        Me.pnlManualTrading.Controls.Add(Me.UC_ManualTrading1)
        Me.pnlTradeManager = New System.Windows.Forms.Panel() With {.Dock = DockStyle.Fill}
        Me.UC_TradeManagers1 = New GARRATOR.Console.UC_TradeManagers() With {.Dock = DockStyle.Fill}
        Me.pnlTradeManager.Controls.Add(Me.UC_TradeManagers1)
        Me.pnlLog = New Telerik.WinControls.UI.RadPanel() With {.Dock = DockStyle.Fill}
        Me.UC_LogGrid1 = New UC_LogGrid() With {.Dock = DockStyle.Fill}
        Me.UCLogGridDB1 = New UCLogGridDB() With {.Dock = DockStyle.Bottom}
        Me.pnlLog.Controls.AddRange(New Control() {Me.UC_LogGrid1, Me.UCLogGridDB1})
        Me.pnlNews = New System.Windows.Forms.Panel() With {.Dock = DockStyle.Fill}
        Me.UC_Websites1 = New UC_Websites() With {.Dock = DockStyle.Fill}
        Me.pnlNews.Controls.Add(Me.UC_Websites1)
        Me.pnlMYMYFX = New System.Windows.Forms.Panel() With {.Dock = DockStyle.Fill}
        Me.webGARRATOR = New System.Windows.Forms.WebBrowser() With {.Dock = DockStyle.Fill}
        Me.pnlMYMYFX.Controls.Add(Me.webGARRATOR)
        Me.pnlHelp = New Telerik.WinControls.UI.RadPanel() With {.Dock = DockStyle.Fill}
        Me.webHelp = New System.Windows.Forms.WebBrowser() With {.Dock = DockStyle.Fill}
        Me.UC_LicenseDetails1 = New UC_LicenseDetails() With {.Dock = DockStyle.Top}
        Me.pnlHelp.Controls.AddRange(New Control() {Me.webHelp, Me.UC_LicenseDetails1})
        Me.UC_AccountGrid1 = New GARRATOR.Console.UC_AccountGrid() With {.Dock = DockStyle.Fill}

        ' Split: side bar | (panels over account grid)
        Me.SplitPanel1 = New Telerik.WinControls.UI.SplitPanel() With {.Dock = DockStyle.Fill}
        Me.SplitPanel2 = New Telerik.WinControls.UI.SplitPanel() With {.Dock = DockStyle.Fill}
        Me.SplitPanel3 = New Telerik.WinControls.UI.SplitPanel() With {.Dock = DockStyle.Fill}
        Me.SplitPanel4 = New Telerik.WinControls.UI.SplitPanel() With {.Dock = DockStyle.Fill}
        Me.SplitPanel1.Controls.Add(Me.pnlBarMain)
        Me.SplitPanel3.Controls.AddRange(New Control() {Me.pnlHome, Me.pnlManualTrading, Me.pnlTradeManager, Me.pnlLog, Me.pnlNews, Me.pnlMYMYFX, Me.pnlHelp})
        Me.SplitPanel4.Controls.Add(Me.UC_AccountGrid1)
        Me.splitTopBottom = New Telerik.WinControls.UI.RadSplitContainer() With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal, .Size = New Size(920, 680), .SplitterDistance = 400}
        Me.splitTopBottom.Panel1.Controls.Add(Me.SplitPanel3)
        Me.splitTopBottom.Panel2.Controls.Add(Me.SplitPanel4)
        Me.SplitPanel2.Controls.Add(Me.splitTopBottom)
        Me.splitLeftRight = New Telerik.WinControls.UI.RadSplitContainer() With {.Dock = DockStyle.Fill, .Size = New Size(1200, 680), .SplitterDistance = 270}
        Me.splitLeftRight.Panel1.Controls.Add(Me.SplitPanel1)
        Me.splitLeftRight.Panel2.Controls.Add(Me.SplitPanel2)

        Me.nfiGARRATOR.Text = "GARRATOR Console"
        Me.nfiGARRATOR.Icon = Me.Icon
        Me.nfiGARRATOR.Visible = True

        Me.ClientSize = New Size(1200, 820)
        Me.Controls.Add(Me.splitLeftRight)
        Me.Controls.Add(Me.statusstripFooter)
        Me.Controls.Add(Me.ribbonMain)
        Me.Name = "frmMain"
        Me.Text = "GARRATOR Console"
    End Sub
End Class
