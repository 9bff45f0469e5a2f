Partial Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents txtTrailTrigger As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtTrailingStop As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtStopMoveTrigger1 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents chkUseStopMove1 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents RadLabel13 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtStopMoveSetSL1 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel14 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents btnRemoveManager As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadBtnSubmit As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadBtnCancel As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadLabel9 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel12 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel15 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents chkUseTrailingStop As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents RadLabel16 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel11 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel17 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtStopMoveSetSL2 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel18 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtStopMoveTrigger2 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel19 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents chkUseStopMove2 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents RadLblTicketNumber As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblTicket As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblSymbol As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblSymbolText As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtBEPips As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadChkTP4 As Telerik.WinControls.UI.RadCheckBox
End Class
