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
                ' The image lists and the tooltip are created with this container as their owner,
                ' so disposing it releases them too.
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
    ''' <summary>
    ''' The buy and sell click handlers are attached with AddHandler in InitializeComponent, so they
    ''' stay on the instances created there even if these fields are later reassigned.
    ''' </summary>
    Friend WithEvents radbtnBuy As Telerik.WinControls.UI.RadButton
    Friend WithEvents radbtnSell As Telerik.WinControls.UI.RadButton
    ''' <summary>
    ''' The spread label sits at a fixed point (3, 12) in pnlSpread, whose header column is only 47
    ''' pixels wide.
    ''' </summary>
    Friend WithEvents radlblSpread As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblSizeLabel As Telerik.WinControls.UI.RadLabel
    ''' <summary>
    ''' The left "+" has no header column of its own: it sits in pnlLeft inside pnlInfo, so it moves
    ''' with the symbol's two-column span.
    ''' </summary>
    Friend WithEvents RadBtnLeft As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadBtnRight As Telerik.WinControls.UI.RadButton
    ''' <summary>
    ''' il80 supplies the images of both the sell and the buy buttons.
    ''' </summary>
    Friend WithEvents il80 As System.Windows.Forms.ImageList
    Friend WithEvents il24 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' There are four rows: the header spans the two AutoSize rows, the buttons take all the height
    ''' left over, and the lot size is fixed at 30 pixels.
    ''' </summary>
    Friend WithEvents TableLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlSpread As System.Windows.Forms.Panel
    Friend WithEvents pnlLotSize As System.Windows.Forms.Panel
    Friend WithEvents TableLotSize As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tipLotSize As System.Windows.Forms.ToolTip
    Friend WithEvents il45 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' The text box fills the middle column, which gets 34 percent so that the three lot-size
    ''' columns add up to 100.
    ''' </summary>
    Friend WithEvents txtLotSize As System.Windows.Forms.TextBox
    Friend WithEvents tlpHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' The caption is as wide as the 90-pixel button above it, so TopCenter alignment places its
    ''' text under the button's centre.
    ''' </summary>
    Friend WithEvents lblBase As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblQuote As Telerik.WinControls.UI.RadLabel

    ''' <summary>
    ''' One cube: the symbol with a "+" on each side (new sell / new buy order) and the spread on
    ''' top, the sell (bid) and buy (ask) buttons in the middle, the lot size below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.RadBtnLeft = New Telerik.WinControls.UI.RadButton()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.radlblSymbol = New Telerik.WinControls.UI.RadLabel()
        Me.pnlSpread = New System.Windows.Forms.Panel()
        Me.radlblSpread = New Telerik.WinControls.UI.RadLabel()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.RadBtnRight = New Telerik.WinControls.UI.RadButton()
        Me.pnlButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.radbtnSell = New Telerik.WinControls.UI.RadButton()
        Me.radbtnBuy = New Telerik.WinControls.UI.RadButton()
        Me.lblBase = New Telerik.WinControls.UI.RadLabel()
        Me.lblQuote = New Telerik.WinControls.UI.RadLabel()
        Me.pnlLotSize = New System.Windows.Forms.Panel()
        Me.TableLotSize = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSizeLabel = New Telerik.WinControls.UI.RadLabel()
        Me.txtLotSize = New System.Windows.Forms.TextBox()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.il80 = New System.Windows.Forms.ImageList(Me.components)
        Me.il45 = New System.Windows.Forms.ImageList(Me.components)
        Me.il24 = New System.Windows.Forms.ImageList(Me.components)
        Me.tipLotSize = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'il80, il45, il24: the currency flags, large, small and tiny
        '
        Me.il80.ImageSize = New System.Drawing.Size(80, 80)
        Me.il45.ImageSize = New System.Drawing.Size(45, 45)
        Me.il24.ImageSize = New System.Drawing.Size(24, 24)
        '
        'tlpHeader: "+" (sell) and symbol, spread, "+" (buy); the symbol's panel, which holds the sell
        '"+", spans the first two columns, so the small layout, which hides the "+" buttons, has room
        'for the whole symbol
        '
        Me.tlpHeader.ColumnCount = 4
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 89.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpHeader.RowCount = 1
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpHeader.Height = 36
        Me.tlpHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.Controls.Add(Me.pnlInfo, 0, 0)
        Me.tlpHeader.SetColumnSpan(Me.pnlInfo, 2)
        Me.tlpHeader.Controls.Add(Me.pnlSpread, 2, 0)
        Me.tlpHeader.Controls.Add(Me.pnlRight, 3, 0)
        Me.pnlLeft.Location = New System.Drawing.Point(0, 2)
        Me.pnlLeft.Size = New System.Drawing.Size(30, 30)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Controls.Add(Me.RadBtnLeft)
        Me.RadBtnLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadBtnLeft.Name = "RadBtnLeft"
        Me.RadBtnLeft.Text = "+"
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Controls.Add(Me.pnlLeft)
        Me.pnlInfo.Controls.Add(Me.radlblSymbol)
        Me.radlblSymbol.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.radlblSymbol.Location = New System.Drawing.Point(32, 8)
        Me.radlblSymbol.Name = "radlblSymbol"
        Me.pnlSpread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSpread.Name = "pnlSpread"
        Me.pnlSpread.Controls.Add(Me.radlblSpread)
        Me.radlblSpread.Location = New System.Drawing.Point(3, 12)
        Me.radlblSpread.Name = "radlblSpread"
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Controls.Add(Me.RadBtnRight)
        Me.RadBtnRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadBtnRight.Name = "RadBtnRight"
        Me.RadBtnRight.Text = "+"
        '
        'pnlButtons: sell (bid) on the left, buy (ask) on the right, each centred in its half over its
        'label, whatever size the cube's layout gives them
        '
        Me.pnlButtons.ColumnCount = 2
        Me.pnlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlButtons.RowCount = 2
        Me.pnlButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.pnlButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Controls.Add(Me.radbtnSell, 0, 0)
        Me.pnlButtons.Controls.Add(Me.radbtnBuy, 1, 0)
        Me.pnlButtons.Controls.Add(Me.lblBase, 0, 1)
        Me.pnlButtons.Controls.Add(Me.lblQuote, 1, 1)
        Me.radbtnSell.ImageList = Me.il80
        Me.radbtnSell.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.radbtnSell.Margin = New System.Windows.Forms.Padding(0)
        Me.radbtnSell.Name = "radbtnSell"
        Me.radbtnSell.Size = New System.Drawing.Size(90, 81)
        Me.radbtnBuy.ImageList = Me.il80
        Me.radbtnBuy.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.radbtnBuy.Margin = New System.Windows.Forms.Padding(0)
        Me.radbtnBuy.Name = "radbtnBuy"
        Me.radbtnBuy.Size = New System.Drawing.Size(90, 81)
        Me.lblBase.AutoSize = False
        Me.lblBase.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblBase.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBase.Name = "lblBase"
        Me.lblBase.Size = New System.Drawing.Size(90, 37)
        Me.lblBase.Text = "Sell"
        Me.lblBase.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblQuote.AutoSize = False
        Me.lblQuote.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblQuote.Margin = New System.Windows.Forms.Padding(0)
        Me.lblQuote.Name = "lblQuote"
        Me.lblQuote.Size = New System.Drawing.Size(90, 37)
        Me.lblQuote.Text = "Buy"
        Me.lblQuote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlLotSize, TableLotSize: the lots a 1-click order is sent with
        '
        Me.pnlLotSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLotSize.Name = "pnlLotSize"
        Me.pnlLotSize.Controls.Add(Me.TableLotSize)
        Me.TableLotSize.ColumnCount = 3
        Me.TableLotSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLotSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLotSize.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLotSize.RowCount = 1
        Me.TableLotSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLotSize.Name = "TableLotSize"
        Me.TableLotSize.Controls.Add(Me.lblSizeLabel, 0, 0)
        Me.TableLotSize.Controls.Add(Me.txtLotSize, 1, 0)
        Me.TableLotSize.Controls.Add(Me.RadLabel1, 2, 0)
        Me.lblSizeLabel.Name = "lblSizeLabel"
        Me.lblSizeLabel.Text = "Size"
        Me.txtLotSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLotSize.Name = "txtLotSize"
        Me.tipLotSize.SetToolTip(Me.txtLotSize, "Lots of a 1-click order")
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Text = "Lots"
        '
        'TableLayout: header, buttons, lot size. The header spans the first two rows: the large layout
        'fixes the first at 40 pixels, the small one sets it to 0, and the second takes what the header
        'needs beyond the first
        '
        Me.TableLayout.ColumnCount = 1
        Me.TableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayout.RowCount = 4
        Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.AutoSize))
        Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayout.Name = "TableLayout"
        Me.TableLayout.Controls.Add(Me.tlpHeader, 0, 0)
        Me.TableLayout.SetRowSpan(Me.tlpHeader, 2)
        Me.TableLayout.Controls.Add(Me.pnlButtons, 0, 2)
        Me.TableLayout.Controls.Add(Me.pnlLotSize, 0, 3)
        '
        'UC_ManuTrader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.TableLayout)
        Me.Name = "UC_ManuTrader"
        Me.Size = New System.Drawing.Size(200, 210)
        AddHandler Me.radbtnSell.Click, AddressOf Me._OnSellClicked
        AddHandler Me.radbtnBuy.Click, AddressOf Me._OnBuyClicked
        AddHandler Me.RadBtnLeft.Click, AddressOf Me._OnPlusLeftClick
        AddHandler Me.RadBtnRight.Click, AddressOf Me._OnPlusRightClick
        Me.ResumeLayout(False)
    End Sub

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
