Imports GARRATOR.Base

''' <summary>The account figures of the side bar: balance, profit (with its percent), risk.</summary>
Public Class UC_AccountSummary
    Inherits UserControl

    Private ReadOnly lblBalance As New Label() With {.AutoSize = True}
    Private ReadOnly lblProfit As New Label() With {.AutoSize = True}
    Private ReadOnly lblProfitInfo As New Label() With {.AutoSize = True}
    Private ReadOnly lblDrawdown As New Label() With {.AutoSize = True}
    Private _metaTrader As MetaTraderApi.MetaTrader

    Public Sub New()
        Dim table As New TableLayoutPanel() With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoScroll = True}
        For Each row In New Object()() {New Object() {"Balance", lblBalance}, New Object() {"Profit", lblProfit}, New Object() {"", lblProfitInfo}, New Object() {"Risk", lblDrawdown}}
            table.Controls.Add(New Label() With {.Text = CStr(row(0)), .AutoSize = True})
            table.Controls.Add(DirectCast(row(1), Label))
        Next
        Controls.Add(table)
    End Sub

    ''' <summary>The terminal the figures come from, once the REST login has accepted the session.</summary>
    Public Sub SetMetaTrader(metaTrader As MetaTraderApi.MetaTrader)
        _metaTrader = metaTrader
    End Sub

    Public Sub SetBalance(balance As Double)
        lblBalance.Text = FormatNumber(balance, 2)
    End Sub

    Public Sub SetProfit(profit As Double)
        lblProfit.Text = FormatNumber(profit, 2)
        lblProfit.ForeColor = If(profit < 0, Color.Red, If(profit > 0, Color.Green, Color.Black))
    End Sub

    Public Sub SetProfitInfo(info As String)
        lblProfitInfo.Text = info
    End Sub

    ''' <summary>percent is a fraction: 0.055 shows as 5.50%.</summary>
    Public Sub SetDrawdown(percent As Double)
        lblDrawdown.Text = FormatPercent(percent, 2)
    End Sub

End Class
