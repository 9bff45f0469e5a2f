Imports Telerik.WinControls.UI

''' <summary>
''' Asks for the stop-loss and take-profit prices, starting from the values given. Yes means apply.
''' </summary>
Public Class frmSetTPSL
    Inherits RadForm

    Private numStopLoss, numTakeProfit As NumericUpDown

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property SLPrice As Double
        Get
            Return CDbl(numStopLoss.Value)
        End Get
        Set(ByVal value As Double)
            numStopLoss.Value = CDec(value)
        End Set
    End Property

    Public Property TPPrice As Double
        Get
            Return CDbl(numTakeProfit.Value)
        End Get
        Set(ByVal value As Double)
            numTakeProfit.Value = CDec(value)
        End Set
    End Property

    Private Sub InitializeComponent()
        numStopLoss = New NumericUpDown() With {.Location = New Point(140, 12), .Maximum = 1000000, .DecimalPlaces = 5, .Increment = 0.0001D}
        numTakeProfit = New NumericUpDown() With {.Location = New Point(140, 42), .Maximum = 1000000, .DecimalPlaces = 5, .Increment = 0.0001D}
        Dim btnOK As New RadButton() With {.Text = "OK", .DialogResult = DialogResult.Yes, .Location = New Point(60, 82)}
        Dim btnCancel As New RadButton() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(150, 82)}
        Controls.AddRange(New Control() {New RadLabel() With {.Text = "Stop loss price", .Location = New Point(12, 14), .AutoSize = True}, numStopLoss,
            New RadLabel() With {.Text = "Take profit price", .Location = New Point(12, 44), .AutoSize = True}, numTakeProfit, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 122)
        Text = "Set S/L and T/P price"
    End Sub

End Class
