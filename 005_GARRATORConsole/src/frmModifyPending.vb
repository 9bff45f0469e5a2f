Imports Telerik.WinControls.UI

''' <summary>
''' Edits a pending order's open price, stop loss and take profit. Yes means apply.
''' </summary>
Public Class frmModifyPending
    Inherits RadForm

    Private numPrice, numStopLoss, numTakeProfit As NumericUpDown

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property RowIndex As Integer

    Public Property Symbol As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Public Property Price As Double
        Get
            Return CDbl(numPrice.Value)
        End Get
        Set(ByVal value As Double)
            numPrice.Value = CDec(value)
        End Set
    End Property

    Public Property StopLoss As Double
        Get
            Return CDbl(numStopLoss.Value)
        End Get
        Set(ByVal value As Double)
            numStopLoss.Value = CDec(value)
        End Set
    End Property

    Public Property TakeProfit As Double
        Get
            Return CDbl(numTakeProfit.Value)
        End Get
        Set(ByVal value As Double)
            numTakeProfit.Value = CDec(value)
        End Set
    End Property

    Private Sub InitializeComponent()
        numPrice = New NumericUpDown() With {.Location = New Point(140, 12), .Maximum = 1000000, .DecimalPlaces = 5, .Increment = 0.0001D}
        numStopLoss = New NumericUpDown() With {.Location = New Point(140, 42), .Maximum = 1000000, .DecimalPlaces = 5, .Increment = 0.0001D}
        numTakeProfit = New NumericUpDown() With {.Location = New Point(140, 72), .Maximum = 1000000, .DecimalPlaces = 5, .Increment = 0.0001D}
        Dim btnOK As New RadButton() With {.Text = "OK", .DialogResult = DialogResult.Yes, .Location = New Point(60, 112)}
        Dim btnCancel As New RadButton() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(150, 112)}
        Controls.AddRange(New Control() {New RadLabel() With {.Text = "Price", .Location = New Point(12, 14), .AutoSize = True}, numPrice,
            New RadLabel() With {.Text = "Stop loss", .Location = New Point(12, 44), .AutoSize = True}, numStopLoss,
            New RadLabel() With {.Text = "Take profit", .Location = New Point(12, 74), .AutoSize = True}, numTakeProfit, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 152)
    End Sub

End Class
