Imports Telerik.WinControls.UI

Partial Class frmMain
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents btnRibbonLogout As Telerik.WinControls.UI.RadButtonElement
    Friend WithEvents btnRibbonRegister As Telerik.WinControls.UI.RadButtonElement
    Friend WithEvents groupHomeLanguage As Telerik.WinControls.UI.RadRibbonBarGroup
    Friend WithEvents btnSetLanguage As Telerik.WinControls.UI.RadDropDownButtonElement
    Friend WithEvents mnuEnglish As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents mnuChinese As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents mnuJapanese As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents defaultSLPipsLabel As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents defaultTPPipsLabel As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents groupAdvert As Telerik.WinControls.UI.RadRibbonBarGroup
    Friend WithEvents RadImageButtonElement2 As Telerik.WinControls.UI.RadImageButtonElement
End Class
