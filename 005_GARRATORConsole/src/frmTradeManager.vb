<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each TP level's lots box has its own TextChanged handler: txtLots1 and txtLots2 go to
    ''' tbLevel1Lots and tbLevel2Lots, txtLots3 and txtLots4 to txtVolume3 and txtVolume4. A level's
    ''' pips-up and percent boxes both go to that level's SetLevelNCheckState.
    ''' </summary>
    Friend WithEvents txtLots4 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtPipsUp4 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadChkTP3 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents RadChkTP2 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtLots3 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtLots2 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtPipsUp3 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    ''' <summary>
    ''' TableLayoutPanel1 has four columns and fills its cells in AddRange order. Row 0 holds the
    ''' headers, rows 1-4 hold TP1-TP4 as check box, pips up, lots and percent, and row 5 holds the
    ''' read-only lots and percent remaining.
    ''' </summary>
    Friend WithEvents RadChkTP1 As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtPipsUp2 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtLots1 As Telerik.WinControls.UI.RadTextBox
    ''' <summary>
    ''' A change to a percent box raises two handlers in the order they were added: that level's
    ''' check-state handler first, then CalculateRemainPercent.
    ''' </summary>
    Friend WithEvents txtPipsUp1 As Telerik.WinControls.UI.RadTextBox

    ' Controls that only the checks of frmTradeManager.4/.7 read (stop loss and take profit
    ' prices, profit-and-loss shares, trade-execution limits); 004's TradeManager keeps none of
    ' these, so they are made but not shown.
    Friend WithEvents chkStopLoss As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtStopLoss As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtStopLossStep As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtSLPips As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtSLPrice As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents chkTakeProfit As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtTakeProfit As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtTakeProfitStep As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtTPPips As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtTPPrice As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents chkProfitAndLossLoss As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents chkProfitAndLossProfit As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents chkProfitAndLossReEntry As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents chkProfitAndLossReset As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtProfitAndLossLoss As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtProfitAndLossProfit As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtProfitAndLossReEntry As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtProfitAndLossReset As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtMaxTradeLoss As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtMaxTradeAmount As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtExposureControlPercentage As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtCapitalControlPercentage As Telerik.WinControls.UI.RadTextBox
    ''' <summary>
    ''' Unlike the other text boxes, chkSplitToTargets and txtComments get no Width in
    ''' InitializeComponent.
    ''' </summary>
    Friend WithEvents chkSplitToTargets As Telerik.WinControls.UI.RadCheckBox
    Friend WithEvents txtComments As Telerik.WinControls.UI.RadTextBox

    ''' <summary>The trade-execution limits are percentages.</summary>
    Private Const MaxTradeValue As Decimal = 100D

    ''' <summary>
    ''' Profile name and the profile list; the trade (ticket, symbol, lots); TP1-TP4 (on, pips,
    ''' lots, percent of the lots) with what remains; stop moves 1 and 2 (trigger pips, new stop
    ''' pips); break even; trailing stop; Submit, Cancel and Remove manager.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtLots1 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtLots2 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtLots3 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtLots4 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtPipsUp1 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtPipsUp2 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtPipsUp3 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtPipsUp4 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.radtxtTPLotPercent1 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.radtxtTPLotPercent2 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.radtxtTPLotPercent3 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.radtxtTPLotPercent4 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtLotsRemaining = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtOrderPercentRemaining = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtTrailTrigger = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtTrailingStop = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtStopMoveTrigger1 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtStopMoveSetSL1 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtStopMoveTrigger2 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtStopMoveSetSL2 = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtBEPips = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtStopLoss = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtStopLossStep = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtSLPips = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtSLPrice = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtTakeProfit = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtTakeProfitStep = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtTPPips = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtTPPrice = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtProfitAndLossLoss = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtProfitAndLossProfit = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtProfitAndLossReEntry = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtProfitAndLossReset = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtMaxTradeLoss = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtMaxTradeAmount = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtExposureControlPercentage = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.txtCapitalControlPercentage = New Telerik.WinControls.UI.RadTextBox() With {.Width = 60}
        Me.chkSplitToTargets = New Telerik.WinControls.UI.RadCheckBox()
        Me.txtComments = New Telerik.WinControls.UI.RadTextBox()
        Me.RadChkTP1 = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "TP1", .AutoSize = True}
        Me.RadChkTP2 = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "TP2", .AutoSize = True}
        Me.RadChkTP3 = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "TP3", .AutoSize = True}
        Me.RadChkTP4 = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "TP4", .AutoSize = True}
        Me.chkUseStopMove1 = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "Stop move 1", .AutoSize = True}
        Me.chkUseStopMove2 = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "Stop move 2", .AutoSize = True}
        Me.chkBE = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "Break even", .AutoSize = True}
        Me.chkUseTrailingStop = New Telerik.WinControls.UI.RadCheckBox() With {.Text = "Trailing stop", .AutoSize = True}
        Me.chkStopLoss = New Telerik.WinControls.UI.RadCheckBox()
        Me.chkTakeProfit = New Telerik.WinControls.UI.RadCheckBox()
        Me.chkProfitAndLossLoss = New Telerik.WinControls.UI.RadCheckBox()
        Me.chkProfitAndLossProfit = New Telerik.WinControls.UI.RadCheckBox()
        Me.chkProfitAndLossReEntry = New Telerik.WinControls.UI.RadCheckBox()
        Me.chkProfitAndLossReset = New Telerik.WinControls.UI.RadCheckBox()
        Me.lblProfileName = New Telerik.WinControls.UI.RadLabel() With {.Text = "Profile name"}
        Me.lblLoadProfile = New Telerik.WinControls.UI.RadLabel() With {.Text = "Load profile"}
        Me.RadLblTicketNumber = New Telerik.WinControls.UI.RadLabel() With {.Text = "Ticket"}
        Me.lblTicket = New Telerik.WinControls.UI.RadLabel()
        Me.lblSymbolText = New Telerik.WinControls.UI.RadLabel() With {.Text = "Symbol"}
        Me.lblSymbol = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel10 = New Telerik.WinControls.UI.RadLabel() With {.Text = "Lots"}
        Me.lblLotSize = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel() With {.Text = "Pips up"}
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel() With {.Text = "Lots"}
        Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel() With {.Text = "% of lots"}
        Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel() With {.Text = "Remaining"}
        Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel() With {.Text = "Level"}
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel() With {.Text = "at pips"}
        Me.RadLabel13 = New Telerik.WinControls.UI.RadLabel() With {.Text = "stop to pips"}
        Me.RadLabel17 = New Telerik.WinControls.UI.RadLabel() With {.Text = "at pips"}
        Me.RadLabel18 = New Telerik.WinControls.UI.RadLabel() With {.Text = "stop to pips"}
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel() With {.Text = "at pips"}
        Me.RadLabel9 = New Telerik.WinControls.UI.RadLabel() With {.Text = "trigger pips"}
        Me.RadLabel12 = New Telerik.WinControls.UI.RadLabel() With {.Text = "stop pips"}
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel11 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel14 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel15 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel16 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel19 = New Telerik.WinControls.UI.RadLabel()
        Me.RadBtnSubmit = New Telerik.WinControls.UI.RadButton() With {.Text = "Submit"}
        Me.RadBtnCancel = New Telerik.WinControls.UI.RadButton() With {.Text = "Cancel"}
        Me.btnRemoveManager = New Telerik.WinControls.UI.RadButton() With {.Text = "Remove manager", .Width = 110}
        Me.txtProfileName = New System.Windows.Forms.TextBox() With {.Width = 150}
        Me.cboProfile = New System.Windows.Forms.ComboBox() With {.Width = 150}
        Me.err1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox() With {.Text = "Take profit levels", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox() With {.Text = "Stop moves", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.pctStopLossMove1 = New System.Windows.Forms.PictureBox() With {.Size = New System.Drawing.Size(16, 16)}
        Me.pctboxStopLossMove2 = New System.Windows.Forms.PictureBox() With {.Size = New System.Drawing.Size(16, 16)}
        Me.pctboxBreakEven = New System.Windows.Forms.PictureBox() With {.Size = New System.Drawing.Size(16, 16)}
        Me.pctboxTrailingStop = New System.Windows.Forms.PictureBox() With {.Size = New System.Drawing.Size(16, 16)}
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.pnlTicketNumber = New System.Windows.Forms.Panel()
        Me.pnlStopLossMove = New System.Windows.Forms.Panel()
        Me.pnlTrailingStopLoss = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.SuspendLayout()
        '
        'One row of label/box pairs per panel, left to right
        '
        Dim rows As Object()() = { _
            New Object() {Me.TableLayoutPanel4, Me.Panel1, New System.Windows.Forms.Control() {Me.lblProfileName, Me.txtProfileName, Me.lblLoadProfile, Me.cboProfile}}, _
            New Object() {Me.TableLayoutPanel5, Me.pnlTicketNumber, New System.Windows.Forms.Control() {Me.RadLblTicketNumber, Me.lblTicket, Me.lblSymbolText, Me.lblSymbol, Me.RadLabel10, Me.lblLotSize}}, _
            New Object() {Me.TableLayoutPanel6, Me.Panel2, New System.Windows.Forms.Control() {Me.pctboxBreakEven, Me.chkBE, Me.RadLabel7, Me.txtBEPips}}, _
            New Object() {Me.TableLayoutPanel7, Me.pnlTrailingStopLoss, New System.Windows.Forms.Control() {Me.pctboxTrailingStop, Me.chkUseTrailingStop, Me.RadLabel9, Me.txtTrailTrigger, Me.RadLabel12, Me.txtTrailingStop}}, _
            New Object() {Me.TableLayoutPanel8, Me.pnlButtons, New System.Windows.Forms.Control() {Me.RadBtnSubmit, Me.RadBtnCancel, Me.btnRemoveManager}}}
        For Each row As Object() In rows
            Dim tlp As System.Windows.Forms.TableLayoutPanel = CType(row(0), System.Windows.Forms.TableLayoutPanel)
            Dim controls As System.Windows.Forms.Control() = CType(row(2), System.Windows.Forms.Control())
            tlp.Dock = System.Windows.Forms.DockStyle.Fill
            tlp.RowCount = 1
            tlp.ColumnCount = controls.Length
            For i As Integer = 0 To controls.Length - 1
                tlp.Controls.Add(controls(i), i, 0)
            Next
            CType(row(1), System.Windows.Forms.Panel).Controls.Add(tlp)
        Next
        '
        'TableLayoutPanel1: TP1-TP4 and the remaining lots and percent
        '
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadLabel6, Me.RadLabel2, Me.RadLabel3, Me.RadLabel5, _
            Me.RadChkTP1, Me.txtPipsUp1, Me.txtLots1, Me.radtxtTPLotPercent1, Me.RadChkTP2, Me.txtPipsUp2, Me.txtLots2, Me.radtxtTPLotPercent2, _
            Me.RadChkTP3, Me.txtPipsUp3, Me.txtLots3, Me.radtxtTPLotPercent3, Me.RadChkTP4, Me.txtPipsUp4, Me.txtLots4, Me.radtxtTPLotPercent4, _
            Me.RadLabel8, Me.RadLabel1, Me.txtLotsRemaining, Me.txtOrderPercentRemaining})
        Me.txtLotsRemaining.ReadOnly = True
        Me.txtOrderPercentRemaining.ReadOnly = True
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        '
        'TableLayoutPanel2 (pnlStopLossMove): stop moves 1 and 2
        '
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.ColumnCount = 6
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.Controls.AddRange(New System.Windows.Forms.Control() { _
            Me.pctStopLossMove1, Me.chkUseStopMove1, Me.RadLabel4, Me.txtStopMoveTrigger1, Me.RadLabel13, Me.txtStopMoveSetSL1, _
            Me.pctboxStopLossMove2, Me.chkUseStopMove2, Me.RadLabel17, Me.txtStopMoveTrigger2, Me.RadLabel18, Me.txtStopMoveSetSL2})
        Me.pnlStopLossMove.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStopLossMove.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox2.Controls.Add(Me.pnlStopLossMove)
        '
        'TableLayoutPanel3: the parts one below the other
        '
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        For Each part As Object() In New Object()() {New Object() {Me.Panel1, 34}, New Object() {Me.pnlTicketNumber, 30}, New Object() {Me.GroupBox1, 190}, _
                New Object() {Me.GroupBox2, 84}, New Object() {Me.Panel2, 34}, New Object() {Me.pnlTrailingStopLoss, 34}, New Object() {Me.pnlButtons, 40}}
            CType(part(0), System.Windows.Forms.Control).Dock = System.Windows.Forms.DockStyle.Fill
            Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, CSng(part(1))))
            Me.TableLayoutPanel3.Controls.Add(CType(part(0), System.Windows.Forms.Control))
        Next
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Controls.Add(Me.TableLayoutPanel3)
        '
        'frmTradeManager
        '
        Me.AcceptButton = Me.RadBtnSubmit
        Me.CancelButton = Me.RadBtnCancel
        Me.ClientSize = New System.Drawing.Size(480, 470)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmTradeManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Trade manager"
        AddHandler Me.Load, AddressOf Me.frmTradeManagerV2_Load
        AddHandler Me.Load, AddressOf Me.frmTradeManager_Load
        AddHandler Me.RadBtnSubmit.Click, AddressOf Me.Apply_Click
        AddHandler Me.RadBtnCancel.Click, AddressOf Me.Cancel_Click
        AddHandler Me.btnRemoveManager.Click, AddressOf Me.cmdExit_Click
        AddHandler Me.cboProfile.SelectionChangeCommitted, AddressOf Me.cboProfile_SelectionChangeCommitted
        AddHandler Me.txtLots1.TextChanged, AddressOf Me.tbLevel1Lots_TextChanged
        AddHandler Me.txtLots2.TextChanged, AddressOf Me.tbLevel2Lots_TextChanged
        AddHandler Me.txtLots3.TextChanged, AddressOf Me.txtVolume3_TextChanged
        AddHandler Me.txtLots4.TextChanged, AddressOf Me.txtVolume4_TextChanged
        AddHandler Me.txtPipsUp1.TextChanged, AddressOf Me.SetLevel1CheckState
        AddHandler Me.txtPipsUp2.TextChanged, AddressOf Me.SetLevel2CheckState
        AddHandler Me.txtPipsUp3.TextChanged, AddressOf Me.SetLevel3CheckState
        AddHandler Me.txtPipsUp4.TextChanged, AddressOf Me.SetLevel4CheckState
        AddHandler Me.radtxtTPLotPercent1.TextChanged, AddressOf Me.SetLevel1CheckState
        AddHandler Me.radtxtTPLotPercent2.TextChanged, AddressOf Me.SetLevel2CheckState
        AddHandler Me.radtxtTPLotPercent3.TextChanged, AddressOf Me.SetLevel3CheckState
        AddHandler Me.radtxtTPLotPercent4.TextChanged, AddressOf Me.SetLevel4CheckState
        For Each percent As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.radtxtTPLotPercent1, Me.radtxtTPLotPercent2, Me.radtxtTPLotPercent3, Me.radtxtTPLotPercent4}
            AddHandler percent.TextChanged, AddressOf Me.CalculateRemainPercent
        Next
        AddHandler Me.txtBEPips.TextChanged, AddressOf Me.txtBEPips_TextChanged
        AddHandler Me.txtTrailTrigger.TextChanged, AddressOf Me.CheckTrailingStopEnabled
        AddHandler Me.txtTrailingStop.TextChanged, AddressOf Me.CheckTrailingStopEnabled
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' A class-level Dim is Private, the same access as the fields that follow.
    ''' </summary>
    Dim _TradeID As Integer
    Private _TradeManagerFormLoadMode As GARRATOR.Base.enTradeManagerFormLoadMode
    ''' <summary>
    ''' This is the only public field among the trade state below, so code outside the form can read
    ''' and set it directly.
    ''' </summary>
    Public IsPreconfiguredLots As Boolean
    Private _allowLotPercentChange As Boolean
    Private _LotSize As Double
    ''' <summary>
    ''' The remaining percent is held as text, while _LotsRemaining is a Double.
    ''' </summary>
    Private _LotPercentRemaining As String
    Private _LotsRemaining As Double

    ''' <summary>
    ''' None of the control fields has an initializer, so each stays Nothing until
    ''' InitializeComponent assigns it. Any code that touches a control must go after that call.
    ''' </summary>
    Public Sub New()
        ' InitializeComponent stacks seven fixed-height rows in TableLayoutPanel3,
        ' 34+30+190+84+34+34+40 = 446 pixels inside the 480x470 client area. It also subscribes
        ' both Load handlers, and frmTradeManagerV2_Load runs before frmTradeManager_Load because
        ' it was added first.
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base RadForm dispose its handle and controls even if releasing the
        ' component container throws.
        Try
            ' disposing is False when called from the finalizer, where other managed objects may
            ' already be finalized, so the container is released only on an explicit Dispose. It
            ' is Nothing if nothing was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                ' Of the objects made in InitializeComponent, only err1 is constructed with this
                ' container, so this call releases the ErrorProvider. Controls placed on the form
                ' are disposed by the base call through the Controls tree.
                components.Dispose()
            End If
        Finally
            ' Kept last so the form's own handle and child controls stay alive while the container
            ' is disposed.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
