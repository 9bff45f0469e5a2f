Imports Telerik.WinControls.UI

''' <summary>
''' Asks how many of the trade's lots to close. Yes means close them.
''' </summary>
Public Class frmPartialClose
    Inherits RadForm

    Private numCloseUnits As NumericUpDown

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>The trade's lots: the most that can be closed.</summary>
    Public Property Units As Double
        Get
            Return CDbl(numCloseUnits.Maximum)
        End Get
        Set(ByVal value As Double)
            numCloseUnits.Maximum = CDec(value)
        End Set
    End Property

    Public ReadOnly Property CloseUnits As Decimal
        Get
            Return numCloseUnits.Value
        End Get
    End Property

    Private Sub InitializeComponent()
        numCloseUnits = New NumericUpDown() With {.Location = New Point(140, 12), .DecimalPlaces = 2, .Increment = 0.01D}
        Dim btnOK As New RadButton() With {.Text = "OK", .DialogResult = DialogResult.Yes, .Location = New Point(60, 52)}
        Dim btnCancel As New RadButton() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(150, 52)}
        Controls.AddRange(New Control() {New RadLabel() With {.Text = "Lots to close", .Location = New Point(12, 14), .AutoSize = True}, numCloseUnits, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 92)
        Text = "Partial close"
    End Sub

End Class
