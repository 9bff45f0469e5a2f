' Turns account and connection updates into label text, summary-control values and log-grid
' alerts, and starts background threads that send close, open and modify trade signals through
' MyRemoteSender. Most money text is prefixed with the account currency read from
' RootManager.Instance.DataManager, so these callbacks expect that account to be loaded before
' they run. reportConnectionStatus enables or disables the account grid and can mail the
' configured address when the connection comes or goes. Each signal sender runs on its own
' background thread, so sending never holds up the form and a pending send does not keep the
' process alive.
Imports System.Threading

Imports GARRATOR.Base
Imports GARRATOR.P2P
Imports GARRATOR.P2P.Server

Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm


#Region "Variables"

    Private _garraTorServer As GARRATOR_P2PService_AsyncProxy

#End Region

#Region "Constructor & LifeCycle"
#End Region

#Region "SubFormCallbacks"

    ''' <summary>
    ''' The first three values get the account-currency prefix and two decimals; the fourth is
    ''' treated as a fraction and shown as a percentage, so 0.05 appears as 5 percent.
    ''' </summary>
    Private Sub reportBalance(ByVal d1 As Double, ByVal d2 As Double, ByVal d3 As Double, ByVal d4 As Double)
        Me.UC_LogGrid1.AddAlert(LogItemType.Info, String.Format("P2P Balance Received: {0} {1} {2} {3}", _
                                                             RootManager.Instance.DataManager.Account.AccountCurrency + FormatNumber(d1, 2), _
                                                                 RootManager.Instance.DataManager.Account.AccountCurrency + FormatNumber(d2, 2), _
                                                                                  RootManager.Instance.DataManager.Account.AccountCurrency + FormatNumber(d3, 2), _
                                                                                                    FormatPercent(d4)))
    End Sub
    ''' <summary>
    ''' The first and third values go through FormatCurrency, which uses the system locale's
    ''' currency symbol. The second and fourth are joined to the account currency as raw doubles
    ''' with no rounding, so 12.345 appears with all its decimals.
    ''' </summary>
    Private Sub reportPositions(ByVal d1 As Double, ByVal d2 As Double, ByVal d3 As Double, ByVal d4 As Double)
        Me.UC_LogGrid1.AddAlert(LogItemType.Info, String.Format("P2P Position Balance Received: {0} {1} {2} {3}", _
                                                             FormatCurrency(d1), _
                                                                 RootManager.Instance.DataManager.Account.AccountCurrency & d2, _
                                                                        FormatCurrency(d3), _
                                                                                RootManager.Instance.DataManager.Account.AccountCurrency & d4))
    End Sub
    ''' <summary>
    ''' Keeps the header label and the summary control in step by sending the same balance to both.
    ''' </summary>
    Private Sub setBalance(ByVal balance As Double)
        Me.lblBalance.Text = "" + RootManager.Instance.DataManager.Account.AccountCurrency + FormatNumber(balance, 2)
        Me.UC_AccountSummary1.SetBalance(balance)
    End Sub
    Private Sub LogMessage(ByVal type As LogItemType, ByVal message As String)
        Me.UC_LogGrid1.AddAlert(type, message)
    End Sub

    ''' <summary>
    ''' Only Connected and NotConnected are handled; any other status value matches no case and
    ''' changes nothing.
    ''' </summary>
    Private Sub reportConnectionStatus(ByVal status As enConnectionStatus)
        Dim connectedBody As String
        Dim connectedSubject As String
        Dim brokerId As Integer
        Dim disconnectedBody As String
        Dim brokerName As String
        Dim disconnectedSubject As String

        Select Case status
            Case enConnectionStatus.Connected
                ' Invoke runs myDelegate1 on the form's UI thread and waits for it to finish
                ' before the account grid is enabled.
                Me.Invoke(myDelegate1)
                Me.UC_AccountGrid1.Enable()
                Me.lblConnectionStatus.ForeColor = Color.LimeGreen
                Me.lblConnectionStatus.Text = ""
                Me.UC_LogGrid1.AddAlert(LogItemType.Connected, "System: Connected resume connection processes.")
                Me.UC_AccountGrid1.Refresh()
                ' A mail is sent only when the setting is on and an address is present; an empty
                ' address skips both the mail and its log line.
                If Settings.Instance.SendMailOnConnectedEvent Then
                    If Not Settings.Instance.ConnectionEventEmailAddress = String.Empty Then
                        connectedSubject = "Connection with your MetaTrader account restored"
                        connectedBody = "Dear GARRATOR User, we have just successfully reconnected to your account " & RootManager.Instance.DataManager.Account.AccountName & " #" & RootManager.Instance.DataManager.Account.AccountNumber
                        SendEmailNotification(connectedSubject, connectedBody)
                        Me.UC_LogGrid1.AddAlert(LogItemType.Info, "Send connection mail to " + Settings.Instance.ConnectionEventEmailAddress)
                    End If
                End If

            Case enConnectionStatus.NotConnected
                Me.lblConnectionStatus.ForeColor = Color.OrangeRed
                Me.lblConnectionStatus.Text = ""
                Me.UC_LogGrid1.AddAlert(LogItemType.Disconnected, "System: Disconnected reset connection processes.")
                Me.UC_AccountGrid1.Disable()
                ' The disconnect mail is governed by the same SendMailOnConnectedEvent setting as
                ' the reconnect mail, so one switch turns both on or off.
                If Settings.Instance.SendMailOnConnectedEvent Then
                    If Not Settings.Instance.ConnectionEventEmailAddress = String.Empty Then
                        disconnectedSubject = "You will be missing trades from your MetaTrader account"
                        brokerName = String.Empty

                        ' Any exception while reading the account is swallowed, so the mail still
                        ' goes out with whatever broker name was set before the failure.
                        Try
                            If RootManager.Instance.DataManager Is Nothing Then
                                brokerName = ""
                            Else
                                brokerName = RootManager.Instance.DataManager.Account.BrokerName
                                brokerId = RootManager.Instance.DataManager.Account.AccountNumber
                            End If
                        Catch ex As Exception
                        End Try

                        ' brokerId stays 0 when there is no DataManager or the lookup failed, so the
                        ' body then ends in " #0".
                        disconnectedBody = "Dear GARRATOR User, we have lost the connection to your account. We will retry to reconnect for you every 15 minutes. As soon as the connection is restored or the problem is solved then you will receive immediately another mail to inform you. " & brokerName & " #" & brokerId
                        SendEmailNotification(disconnectedSubject, disconnectedBody)
                        Me.UC_LogGrid1.AddAlert(LogItemType.Info, "Send disconnection mail to " + Settings.Instance.ConnectionEventEmailAddress)
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Shows the open-position count as plain text with no padding or grouping.
    ''' </summary>
    Private Sub setTradeCount(ByVal count As Integer)
        Me.lblOpenPositionsCount.Text = String.Format("{0}", count)
    End Sub

    ''' <summary>
    ''' A nonzero profit shows currency, the amount to two decimals and the info text; zero shows
    ''' only the currency and clears the summary's info. The summary always receives the raw profit.
    ''' Colour follows the sign: -12.5 is shown in red, 40 in green and 0 in black.
    ''' </summary>
    Private Sub setProfit(ByVal profit As Double, ByVal info As String)
        If profit <> 0 Then
            Me.lblProfit.Text = "" & RootManager.Instance.DataManager.Account.AccountCurrency & FormatNumber(profit, 2) & "" & info & ""
            Me.UC_AccountSummary1.SetProfitInfo(info)
        Else
            Me.lblProfit.Text = "" & RootManager.Instance.DataManager.Account.AccountCurrency & ""
            Me.UC_AccountSummary1.SetProfitInfo("")
        End If

        If profit > 0 Then
            Me.lblProfit.ForeColor = Color.Green
        ElseIf profit < 0 Then
            Me.lblProfit.ForeColor = Color.Red
        ElseIf profit = 0 Then
            Me.lblProfit.ForeColor = Color.Black
        End If

        Me.UC_AccountSummary1.SetProfit(profit)
    End Sub
#End Region

#Region "Functions"


    Private Sub SetThings(ByVal e As Integer)


 
    End Sub

    ''' <summary>
    ''' The percent is taken as a fraction shown to two decimals, so 0.034 appears as 3.40%. The
    ''' colours are the reverse of setProfit: a positive drawdown is red and a negative one green.
    ''' </summary>
    Private Sub setDrawdown(ByVal percent As Double)
        Me.lblTotalRisk.Text = "" & FormatPercent(percent, 2)
        Me.UC_AccountSummary1.SetDrawdown(percent)

        If percent > 0 Then
            Me.lblTotalRisk.ForeColor = Color.Red
        ElseIf percent < 0 Then
            Me.lblTotalRisk.ForeColor = Color.Green
        ElseIf percent = 0 Then
            Me.lblTotalRisk.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Nothing is sent unless auto trading is enabled. The sender receives the account number,
    ''' ticket, close price and an empty string, and runs on a background thread.
    ''' </summary>
    Private Sub sendCloseSignal(ByVal signalTrade As Trade)
        Dim closeSender As clsCloseSignalSender
        Dim senderThread As Thread

        If Settings.Instance.AutoTradingEnabled Then
            closeSender = New clsCloseSignalSender(MyRemoteSender, RootManager.Instance.DataManager.Account.AccountNumber, signalTrade.Ticket, signalTrade.OrderClosePrice, "")
            senderThread = New Thread(AddressOf closeSender.CloseSignal)
            senderThread.IsBackground = True
            senderThread.Name = ""
            senderThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the close and modify senders, this one does not check AutoTradingEnabled. It logs an
    ''' empty P2P alert, then passes the whole trade to the sender thread.
    ''' </summary>
    Private Sub sendOpenSignal(ByVal signalTrade As Trade)
        Dim signalSender As clsSignalSender
        Dim senderThread As Thread

        Me.UC_LogGrid1.AddAlert(LogItemType.P2P, "")
        signalSender = New clsSignalSender(signalTrade, MyRemoteSender)
        senderThread = New Thread(AddressOf signalSender.SendSignal)
        senderThread.IsBackground = True
        senderThread.Name = ""
        senderThread.Start()
    End Sub

    ''' <summary>
    ''' Runs only when auto trading is enabled. The new value goes out with the account number,
    ''' ticket and symbol, and an empty P2P alert is logged before the thread starts.
    ''' </summary>
    Private Sub sendModifySignal(ByVal signalTrade As Trade, ByVal value As Double)
        Dim modifySender As clsTradeModifySender
        Dim senderThread As Thread

        If Settings.Instance.AutoTradingEnabled Then
            Me.UC_LogGrid1.AddAlert(LogItemType.P2P, "")
            modifySender = New clsTradeModifySender(MyRemoteSender, RootManager.Instance.DataManager.Account.AccountNumber, signalTrade.Ticket, value, signalTrade.Symbol)
            senderThread = New Thread(AddressOf modifySender.ModifySignal)
            senderThread.IsBackground = True
            senderThread.Name = ""
            senderThread.Start()
        End If
    End Sub

#End Region

#Region "Scheduling"



    ''' <summary>
    ''' The time is shown in the current culture's short time format, so seconds are dropped.
    ''' </summary>
    Private Sub setCurrentTime(ByVal t As Date)
        Me.lblServerTime.Text = "Current Time: " + t.ToShortTimeString

    End Sub

#End Region



#Region "EventHandler"



 

#End Region

End Class
