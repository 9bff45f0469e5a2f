' Declares the Telerik controls of a partial trade-entry form as private WithEvents fields:
' order-type radio buttons, sizing radio buttons, pip and symbol dropdowns, a text box and labels.
' WithEvents lets any method in the class handle their events through Handles clauses.
Imports GARRATOR.APIClient.DataRequests
Imports GARRATOR.P2P
Imports System.ComponentModel

Partial Public Class frmNewTrade
    Inherits Telerik.WinControls.UI.RadForm

#Region " Component Designer generated code "

    Private WithEvents rdoMarketBuy As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents rdoBuyLimit As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents rdoBuyStop As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents rdoSellLimit As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents rdoSellStop As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents rdoPending As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents rdoMarket As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    ''' <summary>
    ''' A RadTextBox exposes its content as a string, so any numeric use of this value needs parsing
    ''' first.
    ''' </summary>
    Private WithEvents txtMagicNumber As Telerik.WinControls.UI.RadTextBox
    Private WithEvents RadLabel12 As Telerik.WinControls.UI.RadLabel
    Private WithEvents rdoRisk As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents rdoLots As Telerik.WinControls.UI.RadRadioButton
    Private WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    ''' <summary>
    ''' The three pip fields and the symbol field are dropdown lists, so input comes from their item
    ''' lists rather than free text.
    ''' </summary>
    Private WithEvents cboStopLossPips As Telerik.WinControls.UI.RadDropDownList
    Private WithEvents cboTakeProfitPips As Telerik.WinControls.UI.RadDropDownList
    Private WithEvents cboPendingPips As Telerik.WinControls.UI.RadDropDownList
    Private WithEvents cboSymbol As Telerik.WinControls.UI.RadDropDownList
#End Region


End Class
