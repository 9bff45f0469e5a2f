Imports MetaTraderApi
Imports GARRATOR.Base
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.UI

Partial Public Class frmNewTrade
    Inherits RadForm
    Private _isCancel As Boolean
    Private _isWork As Boolean
    Private _timerSource As Timers.Timer
    Private _isClose As Boolean
    Private _cSymbols As List(Of String)
    Private _setSizeMode As enNewTradeSetSizeMode
    Private _skipedSLTP As Boolean
    ''' <summary>
    ''' Turns the stop-loss price back into a distance in points and writes it to radSLSets.
    ''' Example: Buy with cSell 1.10500, SL 1.10300 and GetPoint() of 5 gives 0.002 × 100000 = 200.
    ''' </summary>
    Private Sub numSL_ValueChanged(sender As Object, e As EventArgs)
        Dim res As Double = 0
        Try
            ' _isWork is set while NewTrade_NormalStop writes numSL, so that write is not turned
            ' back into a distance here.
            If _isWork Then
                If _isCancel Then
                    SetTitle("")
                End If
                Exit Sub
            End If
            If _isCancel Then
                SetTitle("")
            End If
            ' Buy-side types measure from cSell and sell-side types from cBuy. Pending orders also
            ' use the live quote here, not numOpenPrice.
            Select Case tradeType
                Case Op.Buy
                    res = ((Val(cSell.Text) - Val(numSL.Text)) * Math.Pow(10, GetPoint()))
                Case Op.Sell
                    res = ((Val(numSL.Text) - Val(cBuy.Text)) * Math.Pow(10, GetPoint()))
                Case Op.BuyLimit
                    res = ((Val(cSell.Text) - Val(numSL.Text)) * Math.Pow(10, GetPoint()))
                Case Op.BuyStop
                    res = ((Val(cSell.Text) - Val(numSL.Text)) * Math.Pow(10, GetPoint()))
                Case Op.SellLimit
                    res = ((Val(numSL.Text) - Val(cBuy.Text)) * Math.Pow(10, GetPoint()))
                Case Op.SellStop
                    res = ((Val(numSL.Text) - Val(cBuy.Text)) * Math.Pow(10, GetPoint()))
            End Select
            res = Math.Round(res, 2)
            ' The flag is raised only while radSLSets.Text is written, so code that reads
            ' _skipedSLTP can tell this change came from here.
            _skipedSLTP = True
            radSLSets.Text = res.ToString()
            _skipedSLTP = False
            ' The size is recalculated only in the Normal and Risk modes.
            If _setSizeMode = enNewTradeSetSizeMode.Normal Then
                NewTrade_SetNormalSize()
            ElseIf _setSizeMode = enNewTradeSetSizeMode.Risk Then
                NewTrade_SetRiskSize()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills the stop presets 10 to 100 in steps of 10. Each integer becomes item text through the
    ''' String loop variable.
    ''' </summary>
    Private Sub fillStopSets()
        Try
            Dim collections As New ArrayList()
            collections.Add(10)
            collections.Add(20)
            collections.Add(30)
            collections.Add(40)
            collections.Add(50)
            collections.Add(60)
            collections.Add(70)
            collections.Add(80)
            collections.Add(90)
            collections.Add(100)
            Dim val As String
            Dim tItem As RadListDataItem
            For Each val In collections
                tItem = New RadListDataItem()
                tItem.Text = val
                radSLSets.Items.Add(tItem)
            Next val
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets the stop-loss price from the chosen preset. With Buy, a bid of 1.10500, 30 points and
    ''' nudStep 0.0001, the result is 1.10500 − 0.003 = 1.10200.
    ''' </summary>
    Private Sub NewTrade_NormalStop()
        Try
            If SymbolName <> String.Empty Then
                If _isCancel Then
                    SetTitle("_isCancel = True")
                End If
                _isWork = True
                Dim item As RadListDataItem = DirectCast(radSLSets.SelectedItem, RadListDataItem)
                Dim point As Integer
                Try
                    ' Text that is not a number counts as 0, and a 0 leaves the stop unchanged.
                    point = Int32.Parse(radSLSets.Text)
                Catch exParse As Exception
                    point = 0
                End Try
                If point = 0 Then
                    ' The early return must clear _isWork, or numSL_ValueChanged would stay muted.
                    _isWork = False
                    Return
                End If
                Try
                    Select Case Me.tradeType
                        Case Op.Buy
                            ' Market orders read the live quote from the owner. The owner must be
                            ' a frmMain, or the cast throws and the SL is left as it was.
                            Me.numSL.Text = (DirectCast(Me.Owner, frmMain).MTApi.GetOrderInfo(SymbolName, InfoMode.CloseBid) - point * nudStep).ToString()
                        Case Op.Sell
                            Me.numSL.Text = (DirectCast(Me.Owner, frmMain).MTApi.GetOrderInfo(SymbolName, InfoMode.CloseAsk) + point * nudStep).ToString()
                        Case Op.BuyLimit
                            Me.numSL.Text = (Val(numOpenPrice.Text) - point * nudStep).ToString()
                        Case Op.BuyStop
                            Me.numSL.Text = (Val(numOpenPrice.Text) - point * nudStep).ToString()
                        Case Op.SellLimit
                            Me.numSL.Text = (Val(numOpenPrice.Text) + point * nudStep).ToString()
                        Case Op.SellStop
                            Me.numSL.Text = (Val(numOpenPrice.Text) + point * nudStep).ToString()
                    End Select
                    ' Value is set from the same text, so the control's value and its display
                    ' agree.
                    Me.numSL.Value = CDec(Me.numSL.Text)
                Catch exSet As Exception
                Finally
                    ' _isWork is cleared on every path, even when the quote lookup throws.
                    _isWork = False
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboPoint_ExpandedChanged(ByVal sender As Object, ByVal e As EventArgs)
        NewTrade_NormalStop()
    End Sub
    Private Sub cPoint_KeyPress(ByVal sender As Object, ByVal e As EventArgs)
        NewTrade_NormalStop()
    End Sub
    Private Sub nudSL_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private Sub fillSLTPSets()
        Try
            Dim collections As New ArrayList()
            collections.Add(10)
            collections.Add(20)
            collections.Add(30)
            collections.Add(40)
            collections.Add(50)
            collections.Add(60)
            collections.Add(70)
            collections.Add(80)
            collections.Add(90)
            collections.Add(100)
            Dim val As String
            Dim tItem As RadListDataItem
            For Each val In collections
                tItem = New RadListDataItem()
                tItem.Text = val
                radTPSets.Items.Add(tItem)
            Next val
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works like NewTrade_NormalStop with the signs reversed. Only unparsable text returns early.
    ''' A parsed 0 sets TP to the reference price itself.
    ''' </summary>
    Private Sub NewTrade_NormalProfit()
        Try
            If SymbolName <> String.Empty Then
                Dim item As RadListDataItem = DirectCast(radTPSets.SelectedItem, RadListDataItem)
                Dim point As Integer
                Try
                    point = Int32.Parse(radTPSets.Text)
                Catch exParse As Exception
                    point = 0
                    Return
                End Try
                Select Case Me.tradeType
                    Case Op.Buy
                        Me.numTP.Text = (DirectCast(Me.Owner, frmMain).MTApi.GetOrderInfo(SymbolName, InfoMode.CloseBid) + point * nudStep).ToString()
                    Case Op.Sell
                        Me.numTP.Text = (DirectCast(Me.Owner, frmMain).MTApi.GetOrderInfo(SymbolName, InfoMode.CloseAsk) - point * nudStep).ToString()
                    Case Op.BuyLimit
                        Me.numTP.Text = (Val(numOpenPrice.Text) + point * nudStep).ToString()
                    Case Op.BuyStop
                        Me.numTP.Text = (Val(numOpenPrice.Text) + point * nudStep).ToString()
                    Case Op.SellLimit
                        Me.numTP.Text = (Val(numOpenPrice.Text) - point * nudStep).ToString()
                    Case Op.SellStop
                        Me.numTP.Text = (Val(numOpenPrice.Text) - point * nudStep).ToString()
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fillSymbolBox()
        Try
            Symbols = Globals.GetSymbols()
            Dim val As String
            Dim tItem As RadListDataItem
            ' If _cSymbols is Nothing, the loop throws, the error is swallowed and the box stays
            ' empty.
            For Each val In _cSymbols
                tItem = New RadListDataItem()
                tItem.Text = val
                radCurrencies.Items.Add(tItem)
            Next val
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmNewTrade_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub frmNewTrade_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            If _timerSource IsNot Nothing Then
                ' The handler is detached before Stop and Dispose, so later ticks do not reach a
                ' closing form.
                RemoveHandler _timerSource.Elapsed, AddressOf timerSource_Elapsed
                _timerSource.[Stop]()
                _timerSource.Dispose()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmNewTrade_Load(ByVal sender As Object, ByVal e As EventArgs)
        Try
            SetTitle("")
            If Not _isClose Then
                SetTitle("")
                init()
            End If
            _isWork = False
            rdoBuy.ToggleState = ToggleState.On
            ' System.Timers.Timer raises Elapsed on a thread-pool thread, so its handler cannot
            ' touch controls directly.
            _timerSource = New Timers.Timer()
            _timerSource.Interval = 1000
            _timerSource.Start()
            ' The handler is attached after Start. The first tick comes 1000 ms later, so no tick
            ' is lost.
            AddHandler _timerSource.Elapsed, AddressOf timerSource_Elapsed
        Catch ex As Exception
            ' Only Load logs its exceptions. The other handlers here swallow them silently.
            Globals.Logger.LogException(ex, "", "")
        End Try
    End Sub

End Class
