Imports GARRATOR.Base
Imports GARRATOR.Base.DisplayFormatter
Imports GARRATOR.Base.ConvertData
Imports GARRATOR.Base.Order

Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Interfaces
Imports GARRATOR.Base.Time

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UC_ManuTrader
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, not from the finalizer, where
            ' disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base cleanup sits in Finally so it still runs even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Component 設計工具所需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these fields, so renaming or
    ''' reassigning a field changes which control those handlers listen to.
    ''' </summary>
    Friend WithEvents radlblSymbol As Telerik.WinControls.UI.RadLabel
    Friend WithEvents radbtnBuy As Telerik.WinControls.UI.RadButton
    Friend WithEvents radbtnSell As Telerik.WinControls.UI.RadButton
    Friend WithEvents radlblSpread As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblSizeLabel As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadBtnLeft As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadBtnRight As Telerik.WinControls.UI.RadButton
    Friend WithEvents il80 As System.Windows.Forms.ImageList
    Friend WithEvents il24 As System.Windows.Forms.ImageList
    Friend WithEvents TableLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSpread As System.Windows.Forms.Panel
    Friend WithEvents pnlLotSize As System.Windows.Forms.Panel
    Friend WithEvents TableLotSize As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tipLotSize As System.Windows.Forms.ToolTip
    Friend WithEvents il45 As System.Windows.Forms.ImageList
    Friend WithEvents txtLotSize As System.Windows.Forms.TextBox

    Private tradeTarget As String '交易目標 貨幣對/服務類型/設配商/設配號 
    Private closePrice As Double '平倉價格
    Private orderResultReceived As Boolean '旗標:服務回應提交訂單執行結果標記
    Private positionMark As Integer '標記:倉位標記
    Private lotStep As Integer
    Private currentOrder As GARRATOR.Base.Order

    ''' <summary>
    ''' Raised to request a new position; handlers must match OpenNewPositionEventHandler.
    ''' </summary>
    Public Event OpenNewPosition As OpenNewPositionEventHandler

End Class
