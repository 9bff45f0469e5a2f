' Each trade-protection checkbox (break-even, stop loss, take profit, trailing stop) is enabled
' only while its text boxes hold positive numbers. Every check reads the box text with CInt or
' CDbl inside a Try, uses 0 when the conversion throws, and then sets the checkbox's Enabled
' property. The checks share no state apart from the form's controls, so they can run in any order
' and as often as needed. The break-even check runs on each text change, and the other three are
' called as separate methods.
Imports System
Imports System.Windows.Forms

Imports GARRATOR.Base
Imports GARRATOR.Base.Utils.AppUtils
Imports GARRATOR.Base.Utils.Logger
Imports Telerik.WinControls.UI

Partial Public Class frmTradeManager
    Inherits RadForm

#Region "Private Methods"

#If False Then ' Left out: the slide manager that hosts the form elsewhere is not in this generation (004 has no eSlideManager mode).
    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs)
        Hide()
        If mLoadMode = enTradeManagerFormLoadMode.eSlideManager Then CloseSlideManager()
    End Sub

    Private Sub btnMin_Click(sender As System.Object, e As System.EventArgs)
        Hide()
        If mLoadMode = enTradeManagerFormLoadMode.eSlideManager Then MinimizeSlideManager()
    End Sub

    Private Sub btnHide_Click(sender As System.Object, e As System.EventArgs)
        Hide()
        If mLoadMode = enTradeManagerFormLoadMode.eSlideManager Then HideSlideManager()
    End Sub

    Private Sub mnuShowSlideManager_Click(sender As System.Object, e As System.EventArgs)
        If mLoadMode = enTradeManagerFormLoadMode.eSlideManager Then
            ShowSlideManager()
        End If
    End Sub

    Private Sub mnuCloseSlideManager_Click(sender As System.Object, e As System.EventArgs)
        If mLoadMode = enTradeManagerFormLoadMode.eSlideManager Then
            CloseSlideManager()
        End If
    End Sub

    Private Sub mnuMinimizeSlideManager_Click(sender As System.Object, e As System.EventArgs)
        If mLoadMode = enTradeManagerFormLoadMode.eSlideManager Then
            MinimizeSlideManager()
        End If
    End Sub

    Private Sub mnuHideSlideManager_Click(sender As System.Object, e As System.EventArgs)
        If mLoadMode = enTradeManagerFormLoadMode.eSlideManager Then
            HideSlideManager()
        End If
    End Sub
#End If

    Private Sub txtBEPips_TextChanged(sender As System.Object, e As System.EventArgs)
        Dim intBEPips As Integer
        Try
            ' CInt rounds to the nearest whole number, with halves going to the even number, so
            ' "0.4" gives 0 and keeps chkBE disabled, while "2.6" gives 3 and enables it.
            intBEPips = CInt(txtBEPips.Text)
        Catch ex As Exception
            intBEPips = 0
        End Try
        ' Only a strictly positive count enables the box, so 0, "-5" and failing text all disable
        ' it. Changing Enabled does not change whether chkBE is checked.
        If intBEPips > 0 Then
            chkBE.Enabled = True
        Else
            chkBE.Enabled = False
        End If
    End Sub

#If False Then ' Left out: 004's enHelpTopic has no HowTo_TradeMgr topic; the tooltips are the slide manager's.
    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs)
        ShowHelp(enHelpTopic.HowTo_TradeMgr + 1)
    End Sub

    Private Sub lblHelpTradeMgr_Click(sender As System.Object, e As System.EventArgs)
        ShowHelp(enHelpTopic.HowTo_TradeMgr)
    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        ShowHelp(enHelpTopic.HowTo_TradeMgr)
    End Sub

    Private Sub btnHelpTakeProfit_Click(sender As System.Object, e As System.EventArgs)
        ShowHelp(enHelpTopic.HowTo_TradeMgr + 2)
    End Sub

    Private Sub CloseTooltipsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        CloseAllObjectTooltips()
    End Sub

    'close all tooltips
    Private Sub lblCloseToolTips_Click(sender As System.Object, e As System.EventArgs)
        CloseAllObjectTooltips()
    End Sub
#End If

    ''' <summary>
    ''' Enables the stop-loss box only when the pips or the price text holds a positive number.
    ''' Empty, non-numeric or overflowing text throws inside CInt or CDbl and counts as 0.
    ''' </summary>
    Private Sub CheckStopLossEnabled()
        Dim blnPriceOk As Boolean = False
        Dim intPips As Integer = 0
        Dim blnPipsOk As Boolean = False
        Dim dblPrice As Double

        blnPipsOk = False
        Try
            ' The pips go through CInt, so a fractional entry is rounded, unlike the price. For
            ' example, "0.4" pips becomes 0 and does not enable the box by itself.
            intPips = CInt(txtSLPips.Text)
            blnPipsOk = True
        Catch ex As Exception
            intPips = 0
        End Try

        blnPriceOk = False
        Try
            ' CDbl keeps the decimal part of the price, so any positive price such as 0.4 or
            ' 1.2345 enables the box.
            dblPrice = CDbl(txtSLPrice.Text)
            blnPriceOk = True
        Catch ex As Exception
            dblPrice = 0
        End Try

        ' And binds tighter than Or, so either field is enough on its own. For example, pips ""
        ' and price "1.2" give False Or True, which enables the box.
        If intPips > 0 And blnPipsOk Or dblPrice > 0 And blnPriceOk Then
            chkStopLoss.Enabled = True
        Else
            chkStopLoss.Enabled = False
        End If
    End Sub

#If False Then ' Left out: the show/hide-all panels belong to the slide manager.
    Private Sub ShowAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        ShowAllPanels()
    End Sub

    Private Sub lblShowAll_Click(sender As System.Object, e As System.EventArgs)
        ShowAllPanels()
    End Sub
#End If

    ''' <summary>
    ''' Uses the same rule as CheckStopLossEnabled, but reads txtTPPips and txtTPPrice and drives
    ''' chkTakeProfit. One positive field is enough.
    ''' </summary>
    Private Sub CheckTakeProfitEnabled()
        Dim blnPriceOk As Boolean = False
        Dim intPips As Integer = 0
        Dim blnPipsOk As Boolean = False
        Dim dblPrice As Double

        blnPipsOk = False
        Try
            intPips = CInt(txtTPPips.Text)
            blnPipsOk = True
        Catch ex As Exception
            intPips = 0
        End Try

        blnPriceOk = False
        Try
            dblPrice = CDbl(txtTPPrice.Text)
            blnPriceOk = True
        Catch ex As Exception
            dblPrice = 0
        End Try

        ' Pips "15" with price "abc" gives True Or False, so the box is enabled. Pips "-3" with
        ' price "0" fails both sides, so it is disabled.
        If intPips > 0 And blnPipsOk Or dblPrice > 0 And blnPriceOk Then
            chkTakeProfit.Enabled = True
        Else
            chkTakeProfit.Enabled = False
        End If
    End Sub

#If False Then ' Left out: the show/hide-all panels belong to the slide manager.
    Private Sub HideAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
        HideAllPanels()
    End Sub

    Private Sub lblHideAll_Click(sender As System.Object, e As System.EventArgs)
        HideAllPanels()
    End Sub
#End If

    ''' <summary>
    ''' Unlike the stop-loss and take-profit checks, this one needs both values to be positive.
    ''' Trigger "20" with an empty stop gives 20 &gt; 0 And 0 &gt; 0, which is False, so the box is
    ''' disabled.
    ''' </summary>
    Private Sub CheckTrailingStopEnabled()
        Dim intTrigger As Integer
        Dim intStop As Integer
        Try
            intTrigger = CInt(txtTrailTrigger.Text)
        Catch ex As Exception
            intTrigger = 0
        End Try
        Try
            intStop = CInt(txtTrailingStop.Text)
        Catch ex As Exception
            intStop = 0
        End Try
        ' Both values pass through CInt, so "0.3" in either box rounds to 0 and disables trailing.
        If intTrigger > 0 And intStop > 0 Then
            chkUseTrailingStop.Enabled = True
        Else
            chkUseTrailingStop.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The handler has an empty body and draws nothing, so the panel keeps its default painting.
    ''' </summary>
    Private Sub pnlFormHandle_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs)
    End Sub

#End Region

End Class
