Imports GARRATOR.Base
Partial Public Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

#Region " properties "

    Public Property TicketNumber As Integer
    Public Property RowIndex As Integer
    Public Property TradeManager As TradeManager
    Public Property LotSize As Double
        Get
            Return _LotSize
        End Get
        Set(value As Double)
            _LotSize = value
            ' Each assignment overwrites txtLots2 using current-culture formatting, so 0.1 may
            ' appear as "0,1".
            txtLots2.Text = value.ToString
        End Set
    End Property
    Public Property Symbol As String
        Get
            Return _Symbol
        End Get
        Set(value As String)
            _Symbol = value
            ' In VB, Nothing compares equal to String.Empty, so an empty or Nothing symbol leaves
            ' the label's previous text in place and shows no notification.
            If _Symbol <> String.Empty Then
                lblSymbol.Text = value
                ' This check runs on every assignment, so assigning the same matching symbol twice
                ' shows the notification twice.
                If Symbol = StringTable.Get(252884) Then
                    MsgBox(StringTable.Get(252914) & Me.Text)
                End If
            End If
        End Set
    End Property
    Public Property MinLot As Double

#End Region

#Region " privates "

    Private _Symbol As String
#End Region

#Region " methods "

    Public Overloads Function ShowDialog(ByVal Owner As IWin32Window, ByVal ShowMode As enTradeManagerFormLoadMode) As DialogResult
        ' The mode is applied before the form is shown. The base ShowDialog overloads stay
        ' callable but skip LoadForm.
        LoadForm(ShowMode)
        Return MyBase.ShowDialog(Owner)
    End Function

    ''' <summary>
    ''' Keeps the mode, lays the form out for it and shows the manager handed in (TradeManager),
    ''' if any, with the trade's ticket, symbol and lots.
    ''' </summary>
    Private Sub LoadForm(ByVal ShowMode As enTradeManagerFormLoadMode)
        _TradeManagerFormLoadMode = ShowMode
        lblTicket.Text = If(TicketNumber > 0, TicketNumber.ToString, "")
        lblLotSize.Text = If(_LotSize > 0, _LotSize.ToString, "")
        If Me.TradeManager IsNot Nothing Then ShowManager(Me.TradeManager)
    End Sub

    ''' <summary>
    ''' The boxes first, then the check boxes, whose state the boxes' handlers would otherwise
    ''' change.
    ''' </summary>
    Private Sub ShowManager(ByVal manager As TradeManager)
        txtProfileName.Text = manager.ProfileName
        txtPipsUp1.Text = manager.TP1PipsUpTrigger.ToString : radtxtTPLotPercent1.Text = manager.TP1LotPercentage.ToString
        txtPipsUp2.Text = manager.TP2PipsUpTrigger.ToString : radtxtTPLotPercent2.Text = manager.TP2LotPercentage.ToString
        txtPipsUp3.Text = manager.TP3PipsUpTrigger.ToString : radtxtTPLotPercent3.Text = manager.TP3LotPercentage.ToString
        txtPipsUp4.Text = manager.TP4PipsUpTrigger.ToString : radtxtTPLotPercent4.Text = manager.TP4LotPercentage.ToString
        If manager.TP1LotSize > 0 Then txtLots1.Text = manager.TP1LotSize.ToString
        If manager.TP2LotSize > 0 Then txtLots2.Text = manager.TP2LotSize.ToString
        If manager.TP3LotSize > 0 Then txtLots3.Text = manager.TP3LotSize.ToString
        If manager.TP4LotSize > 0 Then txtLots4.Text = manager.TP4LotSize.ToString
        txtStopMoveTrigger1.Text = manager.StopMoveTrigger1.ToString : txtStopMoveSetSL1.Text = manager.StopMoveSetStopLoss1.ToString
        txtStopMoveTrigger2.Text = manager.StopMoveTrigger2.ToString : txtStopMoveSetSL2.Text = manager.StopMoveSetStopLoss2.ToString
        txtBEPips.Text = manager.BEAtPips.ToString
        txtTrailTrigger.Text = manager.TrailTrigger.ToString : txtTrailingStop.Text = manager.TrailingStop.ToString
        RadChkTP1.Checked = manager.UseTP1 : RadChkTP2.Checked = manager.UseTP2
        RadChkTP3.Checked = manager.UseTP3 : RadChkTP4.Checked = manager.UseTP4
        chkUseStopMove1.Checked = manager.UseStopMove1 : chkUseStopMove2.Checked = manager.UseStopMove2
        chkBE.Checked = manager.UseBE
        chkUseTrailingStop.Checked = manager.UseTrail
    End Sub

    ''' <summary>
    ''' A profile picked from the list fills the form; for a trade (lots known) its shares become
    ''' lots for each level.
    ''' </summary>
    Private Sub cboProfile_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        Dim manager As TradeManager = TryCast(cboProfile.SelectedItem, TradeManager)
        If manager Is Nothing OrElse String.IsNullOrEmpty(manager.ProfileName) Then Exit Sub
        ShowManager(manager)
        If _LotSize > 0 AndAlso MinLot > 0 Then
            CalculateCloseVolumes(_LotSize, Symbol, MinLot, manager.TP1LotPercentage, manager.TP2LotPercentage, manager.TP3LotPercentage, manager.TP4LotPercentage)
        End If
    End Sub

    ''' <summary>
    ''' A profile is saved under its name, so adding or editing one needs a name.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        Dim profileMode As Boolean = _TradeManagerFormLoadMode = enTradeManagerFormLoadMode.SaveManager OrElse _TradeManagerFormLoadMode = enTradeManagerFormLoadMode.EditManager
        If profileMode AndAlso txtProfileName.Text.Trim() = String.Empty Then
            err1.SetError(txtProfileName, "A profile needs a name.")
            Return False
        End If
        err1.SetError(txtProfileName, "")
        Return True
    End Function

    ''' <summary>
    ''' The trade's ticket, symbol and lots show only for a trade; a profile has none.
    ''' </summary>
    Private Sub SetLayout()
        Dim profileMode As Boolean = _TradeManagerFormLoadMode = enTradeManagerFormLoadMode.SaveManager OrElse _TradeManagerFormLoadMode = enTradeManagerFormLoadMode.EditManager
        pnlTicketNumber.Visible = Not profileMode
        btnRemoveManager.Visible = Not profileMode
    End Sub

#End Region

End Class
