' Fills the profile drop-down when the form loads and checks trade-manager input before it is
' used. Three separate Boolean validators each read text boxes and convert them with CInt or CDec.
' They show a message box for every rule that is broken and keep checking, so one call can raise
' several messages before it returns False. The percentage validator and the execution validator
' also add their fields together and reject any total over a ceiling. They show a message for that
' total only when no earlier rule has failed. The validators share no state, and only the load
' handler sets _initClose.
Imports GARRATOR.Base
Imports Telerik.WinControls.UI

Partial Public Class frmTradeManager
    Inherits RadForm

#Region "Tilordn Ngarkimin e Tradeve"

    Dim _initialLoad As enTradeManagerFormLoadMode

    ''' <summary>
    ''' False while the load handler binds the profile list, and True once the binding has finished.
    ''' </summary>
    Dim _initClose As Boolean

#End Region

#Region "Formi Kryesor"

    Private Sub frmTradeManagerV2_Load(sender As Object, e As EventArgs)
        _initClose = False

        ' DropDownList limits the choice to the loaded profiles, so typed text is not accepted.
        cboProfile.DropDownStyle = ComboBoxStyle.DropDownList

        ' With an empty DisplayMember and ValueMember, the combo shows each profile object through
        ' its ToString, and SelectedValue is the object itself.
        cboProfile.DisplayMember = ""

        cboProfile.ValueMember = ""

        cboProfile.DataSource = Globals.LoadTradeManagerProfiles(True)

        _initClose = True
    End Sub

    ''' <summary>
    ''' Checks that each enabled stop option holds whole-number text. CInt throws on empty or
    ''' non-numeric text; that is caught and turned into a failed result plus a message. A decimal
    ''' such as 12.7 converts to 13 and passes. Text boxes for unchecked options are never read.
    ''' </summary>
    Private Function UIValidation() As Boolean
        Dim ValidationOk As Boolean = True

        Dim checkValue As Integer

#If False Then ' 004's enTradeManagerFormLoadMode has no account-manager mode, and this form no account details.
        If _initialLoad = enTradeManagerFormLoadMode.AccountManagerYesNo Then

            If cmbAccountProfile.Text = String.Empty Then
                ValidationOk = False

                MsgBox("Please select a profile to continue!", MsgBoxStyle.OkOnly)
            End If

            If Not ValidateProfileSelection() Then ValidationOk = False

        Else

            If Not StickAccountDetails() Then ValidationOk = False

        End If
#End If

        If chkUseTrailingStop.Checked Then
            Try
                checkValue = CInt(txtTrailingStop.Text)

            Catch ex As Exception
                ValidationOk = False

                MsgBox("", MsgBoxStyle.OkOnly)
            End Try
        End If

        ' Stop loss needs both its value and its step to convert. Each failure shows its own
        ' message, so both messages can appear in one call.
        If chkStopLoss.Checked Then
            Try
                checkValue = CInt(txtStopLoss.Text)

            Catch ex As Exception
                ValidationOk = False

                MsgBox("", MsgBoxStyle.OkOnly)
            End Try

            Try
                checkValue = CInt(txtStopLossStep.Text)

            Catch ex As Exception
                ValidationOk = False

                MsgBox("", MsgBoxStyle.OkOnly)
            End Try
        End If

        If chkTakeProfit.Checked Then
            Try
                checkValue = CInt(txtTakeProfit.Text)

            Catch ex As Exception
                ValidationOk = False

                MsgBox("", MsgBoxStyle.OkOnly)
            End Try

            Try
                checkValue = CInt(txtTakeProfitStep.Text)

            Catch ex As Exception
                ValidationOk = False

                MsgBox("", MsgBoxStyle.OkOnly)

                ' This is the only failure that also marks a control through the error provider.
                err1.SetError(txtTakeProfitStep, "")
            End Try
        End If

        Return ValidationOk
    End Function

#End Region

#Region "Forumi Trailing Stops"

    ''' <summary>
    ''' Checks the four profit-and-loss percentages. The 1–100 range applies to every field that
    ''' parses, whether or not its checkbox is ticked. A field that fails to parse becomes 0
    ''' silently and is reported only if its checkbox is ticked. Typing 0 into a ticked field shows
    ''' two messages: one from the range check and one from the zero check.
    ''' </summary>
    Private Function ValidationTradeManager() As Boolean
        Dim lossValue As Integer

        Dim profitValue As Integer

        Dim reEntryValue As Integer

        Dim resetValue As Integer

        Dim ValidationOk As Boolean

        Dim totalValue As Integer

        ValidationOk = True

        Try
            lossValue = CInt(txtProfitAndLossLoss.Text)

            If lossValue > 100 Then
                ValidationOk = False

                MsgBox("Loss is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

            If lossValue < 1 Then
                ValidationOk = False

                MsgBox("Loss is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ' Zero marks text that could not be parsed for the checkbox tests below, and it adds
            ' nothing to the total.
            lossValue = 0

        End Try

        Try
            profitValue = CInt(txtProfitAndLossProfit.Text)

            If profitValue > 100 Then
                ValidationOk = False

                MsgBox("Profit is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

            If profitValue < 1 Then
                ValidationOk = False

                MsgBox("Profit is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            profitValue = 0

        End Try

        Try
            reEntryValue = CInt(txtProfitAndLossReEntry.Text)

            If reEntryValue > 100 Then
                ValidationOk = False

                MsgBox("Re-Entry is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

            If reEntryValue < 1 Then
                ValidationOk = False

                MsgBox("Re-Entry is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            reEntryValue = 0

        End Try

        Try
            resetValue = CInt(txtProfitAndLossReset.Text)

            If resetValue > 100 Then
                ValidationOk = False

                MsgBox("Reset is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

            If resetValue < 1 Then
                ValidationOk = False

                MsgBox("Reset is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            resetValue = 0

        End Try

        ' Each field that could not be parsed is rejected here only when its feature is switched
        ' on.
        If lossValue = 0 And chkProfitAndLossLoss.Checked Then
            ValidationOk = False

            MsgBox("Loss is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
        End If

        If profitValue = 0 And chkProfitAndLossProfit.Checked Then
            ValidationOk = False

            MsgBox("Profit is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
        End If

        If reEntryValue = 0 And chkProfitAndLossReEntry.Checked Then
            ValidationOk = False

            MsgBox("Re-Entry is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
        End If

        If resetValue = 0 And chkProfitAndLossReset.Checked Then
            ValidationOk = False

            MsgBox("Reset is %. Valid values from 1-100", MsgBoxStyle.Exclamation)
        End If

        ' Parsed values are summed even when they are out of range. For example, 40 + 30 + 20 + 20
        ' = 110 fails even though each field is valid on its own.
        totalValue = lossValue + profitValue + reEntryValue + resetValue

        If totalValue > 100 Then
            ' The total message is shown only when no per-field rule has failed, so the same input
            ' does not raise another pop-up for the sum.
            If ValidationOk Then
                MsgBox("", MsgBoxStyle.OkOnly)
            End If

            ValidationOk = False
        End If

        Return ValidationOk
    End Function

    ''' <summary>
    ''' Follows the same pattern with CDec, which keeps fractions. MaxTradeValue is both the ceiling
    ''' for each field and the ceiling for their sum. There is no lower bound and no checkbox test:
    ''' negative numbers pass, and text that cannot be parsed counts as 0 without any message.
    ''' </summary>
    Private Function ValidationTradeExecution() As Boolean
        Dim ValidationOk As Boolean

        Dim maxTradeLoss As Decimal

        Dim maxTradeAmount As Decimal

        Dim exposureControlPercentage As Decimal

        Dim capitalControlPercentage As Decimal

        Dim totalValue As Decimal

        ValidationOk = True

        Try
            maxTradeLoss = CDec(txtMaxTradeLoss.Text)

            If maxTradeLoss > MaxTradeValue Then
                ValidationOk = False

                MsgBox("", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            maxTradeLoss = 0

        End Try

        Try
            maxTradeAmount = CDec(txtMaxTradeAmount.Text)

            If maxTradeAmount > MaxTradeValue Then
                ValidationOk = False

                MsgBox("", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            maxTradeAmount = 0

        End Try

        Try
            exposureControlPercentage = CDec(txtExposureControlPercentage.Text)

            If exposureControlPercentage > MaxTradeValue Then
                ValidationOk = False

                MsgBox("", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            exposureControlPercentage = 0

        End Try

        Try
            capitalControlPercentage = CDec(txtCapitalControlPercentage.Text)

            If capitalControlPercentage > MaxTradeValue Then
                ValidationOk = False

                MsgBox("", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            capitalControlPercentage = 0

        End Try

        ' Fields that are valid alone can still fail together; four fields each at half of
        ' MaxTradeValue add up to twice that ceiling.
        totalValue = maxTradeLoss + maxTradeAmount + exposureControlPercentage + capitalControlPercentage

        If totalValue > MaxTradeValue Then
            If ValidationOk Then
                MsgBox("", MsgBoxStyle.OkOnly)
            End If

            ValidationOk = False
        End If

        Return ValidationOk
    End Function

#End Region

End Class
