Partial Class frmNewTrade
    Inherits Telerik.WinControls.UI.RadForm

    Private WithEvents btnSubmit As Telerik.WinControls.UI.RadButton
    Private WithEvents btnCancel As Telerik.WinControls.UI.RadButton
    Private WithEvents txtAsk As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Private WithEvents txtBid As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Private WithEvents txtComment As Telerik.WinControls.UI.RadTextBox
    Private WithEvents txtLotSize As Telerik.WinControls.UI.RadTextBox
    Private WithEvents txtTakeProfit As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel9 As Telerik.WinControls.UI.RadLabel
    Private WithEvents txtStopLoss As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel10 As Telerik.WinControls.UI.RadLabel
    Private WithEvents txtSpread As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel11 As Telerik.WinControls.UI.RadLabel
    Private WithEvents txtPipValue As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel13 As Telerik.WinControls.UI.RadLabel
    Private WithEvents txtPendingOrderPrice As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    Private WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Private WithEvents rdoMarketSell As Telerik.WinControls.UI.RadRadioButton
End Class
