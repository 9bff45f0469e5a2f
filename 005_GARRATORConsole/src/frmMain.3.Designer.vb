Partial Class frmMain
    Inherits Telerik.WinControls.UI.RadForm

    Private WithEvents btnPublishToMYMYFX As Telerik.WinControls.UI.RadToggleButtonElement
    Private WithEvents RadThemeManager1 As Telerik.WinControls.RadThemeManager
    Private WithEvents RadRibbonBarButtonGroup6 As Telerik.WinControls.UI.RadRibbonBarButtonGroup
    Private WithEvents rdoSmallCubes As Telerik.WinControls.UI.RadRadioButtonElement
    Private WithEvents rdoLargeCubes As Telerik.WinControls.UI.RadRadioButtonElement
    Private WithEvents groupManualTradingOCO As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents rdoOCOOn As Telerik.WinControls.UI.RadRadioButtonElement
    Private WithEvents rdoOCOOff As Telerik.WinControls.UI.RadRadioButtonElement
    Private WithEvents mnuThemeOffice2010 As Telerik.WinControls.UI.RadMenuItem
    Private WithEvents ribtabHome As Telerik.WinControls.UI.RibbonTab
    Private WithEvents RadRibbonBarGroup10 As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents RadRibbonBarGroup9 As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents RadImageButtonElement1 As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents btnHomeGARRATOR As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents groupHomePlatformFeatures As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents btnGoToTrading As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents groupHomeFillerSpace As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents groupHelpClosedTrades As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents togglebtnClosedTrades As Telerik.WinControls.UI.RadToggleButtonElement
    Private WithEvents rdoMandateOn As Telerik.WinControls.UI.RadRadioButtonElement
    Private WithEvents rdoMandateOff As Telerik.WinControls.UI.RadRadioButtonElement
    Private WithEvents btnEditMandate1 As Telerik.WinControls.UI.RadImageButtonElement
    Private WithEvents groupSettingsMandate As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents groupSettingsErrors As Telerik.WinControls.UI.RadRibbonBarGroup
    Private WithEvents RadButtonElement1 As Telerik.WinControls.UI.RadButtonElement
    Private WithEvents pnlBarMain As Telerik.WinControls.UI.RadPageView
    Private WithEvents pageAccountSummary As Telerik.WinControls.UI.RadPageViewPage
    Private WithEvents pageFirends As Telerik.WinControls.UI.RadPageViewPage

End Class
