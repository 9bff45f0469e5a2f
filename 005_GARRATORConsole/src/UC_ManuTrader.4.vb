' Shows a symbol's live quote as buy and sell button captions and turns clicks into orders raised
' through the OpenNewPosition event. Feed runs on each quote and sets _hasPrices, which gates the
' quick buy and sell handlers that parse the lot size box and raise an order at once. The plus
' handlers instead open an frmNewTrade window and raise the event only when it closes with Yes.
Imports MetaTraderApi
Imports GARRATOR.Base

Partial Public Class UC_ManuTrader
	Inherits System.Windows.Forms.UserControl

	Private ejgHNAYJQ As String
	''' <summary>
	''' Set by the symbol constructor and copied into the lot size box on Load.
	''' </summary>
	Private _defaultLotSize As Double
	Private _hasPrices As Boolean

	Sub Feed(ByVal Bid As Double, ByVal Ask As Double, ByVal High As Double, ByVal Low As Double, ByVal Spread As Double)
		' A zero Bid, Ask or Spread counts as no quote: captions blank, inputs disable and
		' _hasPrices clears, so clicks place nothing.
		If Bid = 0 Or Ask = 0 Or Spread = 0 Then
			radlblSymbol.Text = Symbol & ""
			radbtnBuy.Text = ""
			radbtnSell.Text = ""
			radlblSpread.Enabled = False
			txtLotSize.Enabled = False
			lblSizeLabel.Enabled = False
			RadLabel1.Enabled = False
			_hasPrices = False
			Exit Sub
		End If
		radlblSymbol.Text = Symbol
		radlblSpread.Enabled = True
		txtLotSize.Enabled = True

		' The size labels enable only when CubeSize is 1, while the text box enables for any
		' value.
		lblSizeLabel.Enabled = Settings.Instance.CubeSize = 1
		RadLabel1.Enabled = Settings.Instance.CubeSize = 1

		radbtnBuy.Text = Ask.ToString
		radbtnSell.Text = Bid.ToString
		' One decimal place, e.g. a spread of 2.37 shows as 2.4.
		radlblSpread.Text = FormatNumber(Spread.ToString, 1)
		_hasPrices = True
	End Sub

	Sub New(ByVal Symbol As String, ByVal DefaultLotSize As Double)
		_defaultLotSize = DefaultLotSize

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Me._symbol = Replace(Symbol, "", "")

		radlblSymbol.Text = _symbol
	End Sub

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub _OnSellClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		If _hasPrices Then
			_OpenNewPosition(Op.SELL)
		End If
	End Sub
	Private Sub _OnBuyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		If _hasPrices Then
			_OpenNewPosition(Op.BUY)
		End If
	End Sub

	Private Sub _InvokeUpdate(ByVal code As Integer, ByVal message As String, ByVal value1 As Double, ByVal value2 As Double)
		If Me.InvokeRequired Then
			Me.Invoke(New e1ftNtjSWULT7egfGo(AddressOf _InvokeUpdate), code, message, value1, value2)
		End If
	End Sub

	Private Sub _InvokeUpdateCode(ByVal code As Integer)
		If Me.InvokeRequired Then
			Me.Invoke(New e1ftNtjSWULT7egfGo(AddressOf _InvokeUpdate), code, "", 0.0, 0.0)
		End If
	End Sub

	Private Sub _OpenNewPosition( _
	 ByVal tradeType As Op)

		Dim order As GARRATOR.Base.Order

		Dim lots As Double
		Try
			' Non-numeric text throws here, so the user gets a message and no order is raised.
			lots = CDbl(txtLotSize.Text)

		Catch ex As Exception
			MessageBox.Show("Lot size is invalid", "Invalid Lot Size", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Exit Sub
		End Try
		order = New GARRATOR.Base.Order

		order.Lots = lots
		order.OrderComment = ""
		' Only BUY and SELL raise the event; any other value builds an order that is dropped.
		If tradeType = Op.BUY Then
			order.Symbol = _symbol
			order.TradeType = Op.BUY
			RaiseEvent OpenNewPosition(order)
		ElseIf tradeType = Op.SELL Then
			order.Symbol = _symbol
			order.TradeType = Op.SELL
			RaiseEvent OpenNewPosition(order)
		End If

	End Sub

	Private Sub UC_ManuTrader_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		txtLotSize.Text = _defaultLotSize.ToString
	End Sub

	''' <summary>
	''' Unlike _OpenNewPosition, unparsable text quietly yields 0, which then seeds the trade
	''' window.
	''' </summary>
	Private Function _GetLotSize() As Double
		Dim lots As Double = 0
		Try
			lots = CDbl(txtLotSize.Text)

		Catch ex As Exception
		End Try
		Return lots
	End Function

	Private Sub _OnPlusLeftClick(sender As Object, e As EventArgs)
		Dim form As New frmNewTrade
		AddHandler form.FormClosing, AddressOf _OnNewTradeClosing
		' Left click seeds the window with SELL, right click with BUY.
		form.Init(Symbol, _GetLotSize(), Op.SELL, Settings.Instance.DefaultTPPips, Settings.Instance.DefaultSLPips)
		form.Show(Me)
	End Sub

	Private Sub _OnPlusRightClick(sender As Object, e As EventArgs)
		Dim form As New frmNewTrade
		form.Init(Symbol, _GetLotSize(), Op.BUY, Settings.Instance.DefaultTPPips, Settings.Instance.DefaultSLPips)
		AddHandler form.FormClosing, AddressOf _OnNewTradeClosing

		form.Show(Me)
	End Sub

	Private Sub _OnNewTradeClosing(sender As Object, e As FormClosingEventArgs)
		Dim form As frmNewTrade = CType(sender, frmNewTrade)
		Dim result As DialogResult = form.DialogResult
		' Any other close result, such as a cancel, raises nothing.
		If result = DialogResult.Yes Then
			Dim order As Order = form.Order
			RaiseEvent OpenNewPosition(order)
		End If
	End Sub
End Class
