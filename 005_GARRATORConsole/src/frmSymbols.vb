Imports GARRATOR.Base.Symbols
Imports GARRATOR.Base.Symbols.Enums
Imports GARRATOR.Base.Orders.Enums
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports GARRATOR.Base.Settings
Imports GARRATOR.Base.Market.Feed
Imports GARRATOR.Base.Quotes.Enums
Imports GARRATOR.Base.Quotes
Partial Class frmSymbols
    Inherits RadForm

End Class
