Imports Telerik.WinControls.UI
Imports GARRATOR.P2P.Server

''' <summary>
''' Asks whether to open a trade from a peer's trade signal, with its symbol, type, lots, SL and TP
''' prices and comment open to change: closes with DialogResult Yes (open it) or No. The signal id
''' is kept in Tag, where the closing handler reads it.
''' </summary>
Public Class frmP2PNewTrade
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents lblSignal As RadLabel
    Friend WithEvents lblSymbol As RadLabel
    Friend WithEvents txtSymbol As RadTextBox
    Friend WithEvents lblTradeType As RadLabel
    Friend WithEvents cmbTradeType As RadDropDownList
    Friend WithEvents lblQuantity As RadLabel
    Friend WithEvents txtQuantity As RadTextBox
    Friend WithEvents lblSL As RadLabel
    Friend WithEvents txtSL As RadTextBox
    Friend WithEvents lblTP As RadLabel
    Friend WithEvents txtTP As RadTextBox
    Friend WithEvents lblComments As RadLabel
    Friend WithEvents txtComments As RadTextBox
    Friend WithEvents btnYes As RadButton
    Friend WithEvents btnNo As RadButton

    Public Property P2PSignalID As Integer
        Get
            Return CInt(Tag)
        End Get
        Set(value As Integer)
            Tag = value
        End Set
    End Property
    Public Property Symbol As String
    ''' <summary>The sender's ticket.</summary>
    Public Property Ticket As Integer
    ''' <summary>Stop loss and take profit in pips.</summary>
    Public Property SL As Integer
    Public Property TP As Integer
    Public Property SLPrice As Double
    Public Property TPPrice As Double
    ''' <summary>Percent of the account the sender risks.</summary>
    Public Property AccountRisk As Decimal
    Public Property Lots As Double
    ''' <summary>An enTradeType name (Buy, Sell, BuyLimit, SellLimit, BuyStop, SellStop).</summary>
    Public Property TradeType As String
    Public Property Comment As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblSignal = New RadLabel()
        Me.lblSymbol = New RadLabel()
        Me.txtSymbol = New RadTextBox()
        Me.lblTradeType = New RadLabel()
        Me.cmbTradeType = New RadDropDownList()
        Me.lblQuantity = New RadLabel()
        Me.txtQuantity = New RadTextBox()
        Me.lblSL = New RadLabel()
        Me.txtSL = New RadTextBox()
        Me.lblTP = New RadLabel()
        Me.txtTP = New RadTextBox()
        Me.lblComments = New RadLabel()
        Me.txtComments = New RadTextBox()
        Me.btnYes = New RadButton()
        Me.btnNo = New RadButton()
        Me.SuspendLayout()
        Me.lblSignal.Location = New System.Drawing.Point(12, 12)
        Me.lblSignal.Name = "lblSignal"
        Me.lblSymbol.Location = New System.Drawing.Point(12, 42)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Text = "Symbol"
        Me.txtSymbol.Location = New System.Drawing.Point(110, 39)
        Me.txtSymbol.Name = "txtSymbol"
        Me.txtSymbol.Size = New System.Drawing.Size(172, 20)
        Me.lblTradeType.Location = New System.Drawing.Point(12, 68)
        Me.lblTradeType.Name = "lblTradeType"
        Me.lblTradeType.Text = "Type"
        Me.cmbTradeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTradeType.Location = New System.Drawing.Point(110, 65)
        Me.cmbTradeType.Name = "cmbTradeType"
        Me.cmbTradeType.Size = New System.Drawing.Size(172, 20)
        Me.cmbTradeType.Items.AddRange(New Object() {GARRATOR.LanguageFile.Messages.[Long], GARRATOR.LanguageFile.Messages.[Short], GARRATOR.LanguageFile.Messages.PENDING_BUYLIMIT, GARRATOR.LanguageFile.Messages.PENDING_SELLLIMIT, GARRATOR.LanguageFile.Messages.PENDING_BUYSTOP, GARRATOR.LanguageFile.Messages.PENDING_SELLSTOP})
        Me.lblQuantity.Location = New System.Drawing.Point(12, 94)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Text = "Lots"
        Me.txtQuantity.Location = New System.Drawing.Point(110, 91)
        Me.txtQuantity.Name = "txtQuantity"
        Me.txtQuantity.Size = New System.Drawing.Size(172, 20)
        Me.lblSL.Location = New System.Drawing.Point(12, 120)
        Me.lblSL.Name = "lblSL"
        Me.lblSL.Text = "Stop loss"
        Me.txtSL.Location = New System.Drawing.Point(110, 117)
        Me.txtSL.Name = "txtSL"
        Me.txtSL.Size = New System.Drawing.Size(172, 20)
        Me.lblTP.Location = New System.Drawing.Point(12, 146)
        Me.lblTP.Name = "lblTP"
        Me.lblTP.Text = "Take profit"
        Me.txtTP.Location = New System.Drawing.Point(110, 143)
        Me.txtTP.Name = "txtTP"
        Me.txtTP.Size = New System.Drawing.Size(172, 20)
        Me.lblComments.Location = New System.Drawing.Point(12, 172)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Text = "Comment"
        Me.txtComments.Location = New System.Drawing.Point(110, 169)
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(172, 20)
        Me.btnYes.Location = New System.Drawing.Point(96, 204)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(90, 24)
        Me.btnYes.Text = "Open trade"
        Me.btnNo.Location = New System.Drawing.Point(192, 204)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(90, 24)
        Me.btnNo.Text = "Ignore"
        Me.ClientSize = New System.Drawing.Size(294, 240)
        Me.Controls.AddRange(New Control() {Me.lblSignal, Me.lblSymbol, Me.txtSymbol, Me.lblTradeType, Me.cmbTradeType, Me.lblQuantity, Me.txtQuantity, Me.lblSL, Me.txtSL, Me.lblTP, Me.txtTP, Me.lblComments, Me.txtComments, Me.btnYes, Me.btnNo})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmP2PNewTrade"
        Me.Text = "P2P trade signal"
        Me.ResumeLayout(False)
    End Sub

    Private Sub frmP2PNewTrade_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblSignal.Text = String.Format("Signal {0}: ticket {1}, SL {2} pips, TP {3} pips, risk {4}%", P2PSignalID, Ticket, SL, TP, AccountRisk)
        txtSymbol.Text = Symbol
        ' The list holds the trade types in enTradeType order (Buy = 0 ... SellStop = 5).
        Dim type As enTradeType
        If [Enum].TryParse(TradeType, type) AndAlso type <= enTradeType.SellStop Then cmbTradeType.SelectedIndex = type
        txtQuantity.Text = CStr(Lots)
        txtSL.Text = CStr(SLPrice)
        txtTP.Text = CStr(TPPrice)
        txtComments.Text = Comment
    End Sub

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        DialogResult = DialogResult.Yes
        Close()
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        DialogResult = DialogResult.No
        Close()
    End Sub
End Class
