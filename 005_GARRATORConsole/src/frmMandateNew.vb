Imports GARRATOR.Base

''' <summary>
''' Edits the mandate: the floating loss and profit (percent of the balance) at which the open
''' trades are closed, wholly or by a percentage. Save stores the settings; the window is reused.
''' </summary>
Public Class frmMandateNew
    Inherits Telerik.WinControls.UI.RadForm

    Private ReadOnly numLossTrigger As New NumericUpDown() With {.DecimalPlaces = 2, .Maximum = 100}
    Private ReadOnly chkLossPartial As New CheckBox() With {.Text = "Close part", .AutoSize = True}
    Private ReadOnly numLossPercent As New NumericUpDown() With {.Maximum = 100}
    Private ReadOnly numProfitTrigger As New NumericUpDown() With {.DecimalPlaces = 2, .Maximum = 1000}
    Private ReadOnly chkProfitPartial As New CheckBox() With {.Text = "Close part", .AutoSize = True}
    Private ReadOnly numProfitPercent As New NumericUpDown() With {.Maximum = 100}
    Private WithEvents btnSave As New Button() With {.Text = "Save", .AutoSize = True}

    Public Sub New()
        Text = "Mandate"
        ClientSize = New Size(420, 140)
        Dim table As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 4}
        table.Controls.AddRange(New Control() {New Label() With {.Text = "Loss trigger %", .AutoSize = True}, numLossTrigger, chkLossPartial, numLossPercent,
                                               New Label() With {.Text = "Profit trigger %", .AutoSize = True}, numProfitTrigger, chkProfitPartial, numProfitPercent, btnSave})
        Controls.Add(table)
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        If Visible Then
            Dim s = Settings.Instance
            numLossTrigger.Value = CDec(s.FloatingLossPercentTrigger)
            chkLossPartial.Checked = s.FloatingLossUseClosePartial
            numLossPercent.Value = s.FloatingLossClosePartialPercent
            numProfitTrigger.Value = CDec(s.FloatingProfitPercentTrigger)
            chkProfitPartial.Checked = s.FloatingProfitUseClosePartial
            numProfitPercent.Value = s.FloatingProfitClosePartialPercent
        End If
        MyBase.OnVisibleChanged(e)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim s = Settings.Instance
        s.FloatingLossPercentTrigger = numLossTrigger.Value
        s.FloatingLossUseClosePartial = chkLossPartial.Checked
        s.FloatingLossClosePartialPercent = CInt(numLossPercent.Value)
        s.FloatingProfitPercentTrigger = numProfitTrigger.Value
        s.FloatingProfitUseClosePartial = chkProfitPartial.Checked
        s.FloatingProfitClosePartialPercent = CInt(numProfitPercent.Value)
        Settings.Save()
        Hide()
    End Sub

    ''' <summary>frmMain shows the same instance again, so closing only hides it.</summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
