Imports Telerik.WinControls.UI

''' <summary>
''' Asks for a stop loss and a take profit in pips (0 leaves a level as it is). Yes means apply.
''' </summary>
Public Class frmSetTPSLPips
    Inherits RadForm

    Private lblInfo As RadLabel
    Private numStopLoss, numTakeProfit As NumericUpDown
    Private _stopLoss, _takeProfit As Double

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Ticket As Integer
    Public Property Symbol As String
    Public Property OpenPrice As Double

    Public ReadOnly Property StopLossPips As Integer
        Get
            Return CInt(numStopLoss.Value)
        End Get
    End Property

    Public ReadOnly Property TakeProfitPips As Integer
        Get
            Return CInt(numTakeProfit.Value)
        End Get
    End Property

    ''' <summary>The trade's current stop-loss level, shown for reference.</summary>
    Public Sub Init(ByVal stopLoss As Double)
        _stopLoss = stopLoss
    End Sub

    ''' <summary>The trade's current take-profit level, shown for reference.</summary>
    Public Sub Init2(ByVal takeProfit As Double)
        _takeProfit = takeProfit
    End Sub

    Private Sub frmSetTPSLPips_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If Ticket <> 0 Then Text = "Set S/L and T/P: #" & Ticket
        lblInfo.Text = String.Format("{0} open {1}   S/L {2}   T/P {3}", Symbol, OpenPrice, _stopLoss, _takeProfit)
    End Sub

    Private Sub InitializeComponent()
        lblInfo = New RadLabel() With {.Location = New Point(12, 12), .AutoSize = True}
        numStopLoss = New NumericUpDown() With {.Location = New Point(140, 40), .Maximum = 100000}
        numTakeProfit = New NumericUpDown() With {.Location = New Point(140, 70), .Maximum = 100000}
        Dim btnOK As New RadButton() With {.Text = "OK", .DialogResult = DialogResult.Yes, .Location = New Point(60, 110)}
        Dim btnCancel As New RadButton() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(150, 110)}
        Controls.AddRange(New Control() {lblInfo, New RadLabel() With {.Text = "Stop loss (pips)", .Location = New Point(12, 42), .AutoSize = True},
            numStopLoss, New RadLabel() With {.Text = "Take profit (pips)", .Location = New Point(12, 72), .AutoSize = True}, numTakeProfit, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 150)
        Text = "Set S/L and T/P"
    End Sub

End Class
