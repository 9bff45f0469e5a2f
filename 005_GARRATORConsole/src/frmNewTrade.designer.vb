<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewTrade
    Inherits Telerik.WinControls.UI.RadForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPendingOrder As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlMarketOrder As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlOrderTypeContainer As System.Windows.Forms.Panel
    Friend WithEvents numRisk As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lstEvents As System.Windows.Forms.ListBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlOrderType As System.Windows.Forms.Panel
    Friend WithEvents tblOrderType As System.Windows.Forms.TableLayoutPanel

    Private mblnLoaded As Boolean
    Private mblnUpdating As Boolean
    Private mtmrPrice As System.Timers.Timer
    Private mblnSubmitting As Boolean
    Private mlstSymbols As System.Collections.Generic.List(Of String)
    Private mSizeMode As GARRATOR.Base.enNewTradeSetSizeMode
    Private mOrder As GARRATOR.Base.Order
    Private mblnPriceReceived As Boolean
    Private mblnClosing As Boolean

    Friend WithEvents pnlRiskSize As System.Windows.Forms.Panel
    Friend WithEvents pnlManualSize As System.Windows.Forms.Panel
    Friend WithEvents txtMarginCoin As Telerik.WinControls.UI.RadTextBox

    ''' <summary>
    ''' Symbol; order type (market buy/sell or one of the four pending types); market quote;
    ''' pending price; size in lots or from a risk percentage, with pip value and margin; stop loss
    ''' and take profit prices with their pips presets; comment and magic number; the events list;
    ''' Submit and Cancel. The six order types share one container, so only one can be on; so do
    ''' Lots and Risk %.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.pnlOrderTypeContainer = New System.Windows.Forms.Panel()
        Me.pnlOrderType = New System.Windows.Forms.Panel()
        Me.tblOrderType = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlMarketOrder = New System.Windows.Forms.Panel()
        Me.pnlPendingOrder = New System.Windows.Forms.Panel()
        Me.pnlManualSize = New System.Windows.Forms.Panel()
        Me.pnlRiskSize = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lstEvents = New System.Windows.Forms.ListBox()
        Me.numRisk = New System.Windows.Forms.NumericUpDown()
        Me.cboSymbol = New Telerik.WinControls.UI.RadDropDownList()
        Me.rdoMarket = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoPending = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoMarketBuy = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoMarketSell = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoBuyLimit = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoBuyStop = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoSellLimit = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoSellStop = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoLots = New Telerik.WinControls.UI.RadRadioButton()
        Me.rdoRisk = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel9 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel10 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel11 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel12 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel13 = New Telerik.WinControls.UI.RadLabel()
        Me.txtBid = New Telerik.WinControls.UI.RadTextBox()
        Me.txtAsk = New Telerik.WinControls.UI.RadTextBox()
        Me.txtSpread = New Telerik.WinControls.UI.RadTextBox()
        Me.txtPendingOrderPrice = New Telerik.WinControls.UI.RadTextBox()
        Me.cboPendingPips = New Telerik.WinControls.UI.RadDropDownList()
        Me.txtLotSize = New Telerik.WinControls.UI.RadTextBox()
        Me.txtPipValue = New Telerik.WinControls.UI.RadTextBox()
        Me.txtMarginCoin = New Telerik.WinControls.UI.RadTextBox()
        Me.txtStopLoss = New Telerik.WinControls.UI.RadTextBox()
        Me.cboStopLossPips = New Telerik.WinControls.UI.RadDropDownList()
        Me.txtTakeProfit = New Telerik.WinControls.UI.RadTextBox()
        Me.cboTakeProfitPips = New Telerik.WinControls.UI.RadDropDownList()
        Me.txtComment = New Telerik.WinControls.UI.RadTextBox()
        Me.txtMagicNumber = New Telerik.WinControls.UI.RadTextBox()
        Me.btnSubmit = New Telerik.WinControls.UI.RadButton()
        Me.btnCancel = New Telerik.WinControls.UI.RadButton()
        CType(Me.numRisk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox8: symbol
        '
        Me.GroupBox8.Text = "Symbol"
        Me.cboSymbol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboSymbol.SetBounds(10, 18, 180, 21)
        Me.GroupBox8.Controls.Add(Me.cboSymbol)
        '
        'GroupBox1: the kind of order (pnlOrderType) and its type (tblOrderType)
        '
        Me.GroupBox1.Text = "Order"
        Me.rdoMarket.Text = "Market order"
        Me.rdoMarket.SetBounds(0, 0, 130, 20)
        Me.rdoPending.Text = "Pending order"
        Me.rdoPending.SetBounds(140, 0, 130, 20)
        Me.pnlOrderType.Controls.AddRange(New System.Windows.Forms.Control() {Me.rdoMarket, Me.rdoPending})
        Me.pnlOrderType.SetBounds(0, 0, 380, 22)
        Me.rdoMarketBuy.Text = "Buy"
        Me.rdoMarketSell.Text = "Sell"
        Me.rdoBuyLimit.Text = "Buy Limit"
        Me.rdoSellLimit.Text = "Sell Limit"
        Me.rdoBuyStop.Text = "Buy Stop"
        Me.rdoSellStop.Text = "Sell Stop"
        Me.tblOrderType.ColumnCount = 2
        Me.tblOrderType.RowCount = 3
        Me.tblOrderType.Controls.Add(Me.rdoMarketBuy, 0, 0)
        Me.tblOrderType.Controls.Add(Me.rdoMarketSell, 1, 0)
        Me.tblOrderType.Controls.Add(Me.rdoBuyLimit, 0, 1)
        Me.tblOrderType.Controls.Add(Me.rdoSellLimit, 1, 1)
        Me.tblOrderType.Controls.Add(Me.rdoBuyStop, 0, 2)
        Me.tblOrderType.Controls.Add(Me.rdoSellStop, 1, 2)
        Me.tblOrderType.SetBounds(0, 24, 380, 84)
        Me.pnlOrderTypeContainer.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlOrderType, Me.tblOrderType})
        Me.pnlOrderTypeContainer.SetBounds(8, 16, 384, 110)
        Me.GroupBox1.Controls.Add(Me.pnlOrderTypeContainer)
        '
        'GroupBox2: market quote
        '
        Me.GroupBox2.Text = "Market"
        Me.RadLabel4.Text = "Bid"
        Me.RadLabel4.Location = New System.Drawing.Point(0, 4)
        Me.txtBid.ReadOnly = True
        Me.txtBid.SetBounds(30, 0, 80, 20)
        Me.RadLabel1.Text = "Ask"
        Me.RadLabel1.Location = New System.Drawing.Point(120, 4)
        Me.txtAsk.ReadOnly = True
        Me.txtAsk.SetBounds(150, 0, 80, 20)
        Me.RadLabel11.Text = "Spread"
        Me.RadLabel11.Location = New System.Drawing.Point(240, 4)
        Me.txtSpread.ReadOnly = True
        Me.txtSpread.SetBounds(290, 0, 60, 20)
        Me.pnlMarketOrder.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadLabel4, Me.txtBid, Me.RadLabel1, Me.txtAsk, Me.RadLabel11, Me.txtSpread})
        Me.pnlMarketOrder.SetBounds(8, 18, 384, 24)
        Me.GroupBox2.Controls.Add(Me.pnlMarketOrder)
        '
        'GroupBox3: pending price, or pips away from the market
        '
        Me.GroupBox3.Text = "Pending order"
        Me.RadLabel7.Text = "Price"
        Me.RadLabel7.Location = New System.Drawing.Point(0, 4)
        Me.txtPendingOrderPrice.SetBounds(40, 0, 90, 20)
        Me.RadLabel8.Text = "Pips from market"
        Me.RadLabel8.Location = New System.Drawing.Point(140, 4)
        Me.cboPendingPips.SetBounds(250, 0, 70, 21)
        Me.pnlPendingOrder.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadLabel7, Me.txtPendingOrderPrice, Me.RadLabel8, Me.cboPendingPips})
        Me.pnlPendingOrder.SetBounds(8, 18, 384, 24)
        Me.GroupBox3.Controls.Add(Me.pnlPendingOrder)
        '
        'GroupBox4: size in lots or from the risk in percent of the balance
        '
        Me.GroupBox4.Text = "Size"
        Me.rdoLots.Text = "Lots"
        Me.rdoLots.SetBounds(8, 18, 70, 20)
        Me.txtLotSize.SetBounds(0, 0, 80, 20)
        Me.pnlManualSize.Controls.Add(Me.txtLotSize)
        Me.pnlManualSize.SetBounds(83, 18, 95, 24)
        Me.rdoRisk.Text = "Risk %"
        Me.rdoRisk.SetBounds(190, 18, 70, 20)
        Me.numRisk.DecimalPlaces = 2
        Me.numRisk.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.numRisk.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numRisk.SetBounds(0, 0, 70, 20)
        Me.pnlRiskSize.Controls.Add(Me.numRisk)
        Me.pnlRiskSize.SetBounds(265, 18, 95, 24)
        Me.RadLabel13.Text = "Pip value"
        Me.RadLabel13.Location = New System.Drawing.Point(8, 52)
        Me.txtPipValue.ReadOnly = True
        Me.txtPipValue.SetBounds(83, 48, 95, 20)
        Me.RadLabel3.Text = "Margin"
        Me.RadLabel3.Location = New System.Drawing.Point(190, 52)
        Me.txtMarginCoin.ReadOnly = True
        Me.txtMarginCoin.SetBounds(265, 48, 120, 20)
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {Me.rdoLots, Me.pnlManualSize, Me.rdoRisk, Me.pnlRiskSize, Me.RadLabel13, Me.txtPipValue, Me.RadLabel3, Me.txtMarginCoin})
        '
        'GroupBox5 (TableLayoutPanel2): stop loss and take profit prices, with pips presets
        '
        Me.GroupBox5.Text = "Stop loss / take profit"
        Me.RadLabel10.Text = "Stop loss"
        Me.RadLabel9.Text = "Take profit"
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.Controls.Add(Me.RadLabel10, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtStopLoss, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboStopLossPips, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RadLabel9, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtTakeProfit, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cboTakeProfitPips, 2, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Controls.Add(Me.TableLayoutPanel2)
        '
        'GroupBox6 (TableLayoutPanel3): comment and magic number
        '
        Me.GroupBox6.Text = "Comment"
        Me.RadLabel2.Text = "Comment"
        Me.RadLabel12.Text = "Magic number"
        Me.txtComment.Width = 200
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.Controls.Add(Me.RadLabel2, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtComment, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RadLabel12, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtMagicNumber, 1, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Controls.Add(Me.TableLayoutPanel3)
        '
        'GroupBox7: events
        '
        Me.GroupBox7.Text = "Events"
        Me.lstEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Controls.Add(Me.lstEvents)
        '
        'Panel3 (TableLayoutPanel4): Submit, Cancel
        '
        Me.btnSubmit.Text = "Submit"
        Me.btnCancel.Text = "Cancel"
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btnSubmit, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Controls.Add(Me.TableLayoutPanel4)
        '
        'TableLayoutPanel1: the groups one below the other
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.RowCount = 9
        For Each row As Object() In New Object()() {New Object() {Me.GroupBox8, 48}, New Object() {Me.GroupBox1, 134}, _
                New Object() {Me.GroupBox2, 50}, New Object() {Me.GroupBox3, 50}, New Object() {Me.GroupBox4, 78}, _
                New Object() {Me.GroupBox5, 80}, New Object() {Me.GroupBox6, 80}, New Object() {Me.GroupBox7, 70}, New Object() {Me.Panel3, 36}}
            Dim ctl As System.Windows.Forms.Control = CType(row(0), System.Windows.Forms.Control)
            ctl.Dock = System.Windows.Forms.DockStyle.Fill
            Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, CSng(row(1))))
            Me.TableLayoutPanel1.Controls.Add(ctl)
        Next
        '
        'frmNewTrade
        '
        Me.AcceptButton = Me.btnSubmit
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 640)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmNewTrade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Trade"
        AddHandler Me.Load, AddressOf Me.frmNewTrade_Load
        AddHandler Me.FormClosing, AddressOf Me.frmNewTrade_FormClosing
        AddHandler Me.btnSubmit.Click, AddressOf Me.Submit
        AddHandler Me.btnCancel.Click, AddressOf Me.btnCancel_Click
        AddHandler Me.cboSymbol.TextChanged, AddressOf Me.cboSymbol_TextChanged
        AddHandler Me.rdoMarketBuy.ToggleStateChanged, AddressOf Me.rbBuy_ToggleStateChanged
        AddHandler Me.rdoMarketBuy.ToggleStateChanged, AddressOf Me.UpdateOrderControls
        AddHandler Me.rdoMarketSell.ToggleStateChanged, AddressOf Me.rbSell_ToggleStateChanged
        AddHandler Me.rdoBuyLimit.ToggleStateChanged, AddressOf Me.pbBuyLimit_StateChanged
        AddHandler Me.rdoBuyStop.ToggleStateChanged, AddressOf Me.pbBuyStop_StateChanged
        AddHandler Me.rdoSellLimit.ToggleStateChanged, AddressOf Me.pbSellLimit_StateChanged
        AddHandler Me.rdoSellStop.ToggleStateChanged, AddressOf Me.pbSellStop_StateChanged
        AddHandler Me.cboPendingPips.TextChanged, AddressOf Me.ddlPendingPips_TextChanged
        AddHandler Me.rdoRisk.ToggleStateChanged, AddressOf Me.rbSetSize_PercentOfAccount_StateChanged
        AddHandler Me.numRisk.ValueChanged, AddressOf Me.spnRiskPercent_ValueChanged
        AddHandler Me.txtLotSize.TextChanged, AddressOf Me.txtLots_TextChanged
        AddHandler Me.txtStopLoss.TextChanged, AddressOf Me.numSL_ValueChanged
        AddHandler Me.txtStopLoss.TextChanged, AddressOf Me.txtSLPrice_TextChanged
        AddHandler Me.txtStopLoss.KeyPress, AddressOf Me.txtSLPrice_KeyPress
        AddHandler Me.cboStopLossPips.DropDownClosed, AddressOf Me.cboPoint_ExpandedChanged
        AddHandler Me.cboTakeProfitPips.DropDownClosed, AddressOf Me.NewTrade_NormalProfit
        CType(Me.numRisk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
