' Declares this Telerik form's private state: a load mode, an integer and a TradeManager.
Imports GARRATOR.Base

Partial Public Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

#Region " Members "
    Private eYda36C8L7 As enTradeManagerFormLoadMode
    Private exRaGEtW93 As Integer
    Private e02apwkRbC As TradeManager
#End Region

End Class
