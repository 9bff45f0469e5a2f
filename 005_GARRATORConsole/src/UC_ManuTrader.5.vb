Imports GARRATOR.Base
Imports Telerik.WinControls.UI
Imports MetaTraderApi

Partial Public Class UC_ManuTrader
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub OpenNewPositionEventHandler(ByVal Trade As Order)

    ''' <summary>
    ''' Callback shapes for reporting an order's outcome: success carries ticket, symbol, lot size
    ''' and open price, while failure carries only a reason string.
    ''' </summary>
    Private Delegate Sub NewPositionSuccessfulCallback(TicketNumber As Integer, Symbol As String, LotSize As Double, OpenPrice As Double)

    Private Delegate Sub NewPositionFailedCallback(FailReason As String)

    Public Delegate Sub Disable1_Delegate()
    Public Delegate Sub Enable1_Delegate()
    Private Delegate Sub e1ftNtjSWULT7egfGo(ByVal code As Integer, ByVal message As String, ByVal value1 As Double, ByVal value2 As Double)

    ''' <summary>
    ''' The cube layouts (SetupViewMode: cube size, flags or prices) are this screen's own view.
    ''' </summary>
    Private Const VIEW_APP_TRADE_SA As Boolean = True
End Class
