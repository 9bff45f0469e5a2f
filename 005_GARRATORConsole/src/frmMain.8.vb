' Settings-area code of frmMain: it fills the default trade-manager menu from stored profiles and
' turns clicks and toggle changes on settings controls into writes on Settings.Instance, opening
' child forms for connection, advanced and notification setup. Each handler wraps its work in
' Try/Catch and passes any exception to Log.Instance.LogError, so a failure is logged instead of
' raised. The flag buttonsEnabled gates the default-manager, SL and TP switch handlers, the TP/SL
' value handlers check only TRIAL, and the cube-mode handlers have no gate. The ToggleStateChanged
' events of chkUseDefaultTP and chkUseDefaultStopLoss each have two handlers.
Imports GARRATOR.Base

Imports System.ComponentModel
Imports System.Drawing

Imports GARRATOR.Base.PriceManager
Imports GARRATOR.Base.FeedConnector
Imports GARRATOR.Base.StatisticsManager
Imports GARRATOR.Base.GarraTorTradesManager

Imports GARRATOR.Base.CrashReportManager
Imports Telerik.WinControls


Partial Public Class frmMain
    Inherits Telerik.WinControls.UI.RadForm
    Implements GARRATOR.P2P.Server.IServerEvents
    ''' <summary>
    ''' Starts False; until it is set, toggles of the default-manager, SL and TP switches only
    ''' change the control and leave Settings.Instance as it was.
    ''' </summary>
    Private buttonsEnabled As Boolean

#Region "SETTINGS"


    ''' <summary>
    ''' In TRIAL mode the dropdown is left untouched; otherwise it is cleared and rebuilt, so
    ''' calling this again replaces the items rather than adding duplicates.
    ''' </summary>
    Private Sub FillDefaultManagerCombo()
        If TRIAL Then Exit Sub
        Try
            Me.ddbManagerName.Items.Clear()
            Dim menu As Telerik.WinControls.UI.RadMenuItem

            Dim tradeManagerProfiles As New BindingList(Of TradeManager)
            ' The profiles come from Globals.LoadTradeManagerProfiles(False), and each becomes one
            ' menu item in the order they are returned.
            tradeManagerProfiles = Globals.LoadTradeManagerProfiles(False)
            For Each item In tradeManagerProfiles
                menu = New Telerik.WinControls.UI.RadMenuItem
                menu.Text = item.ProfileName
                ' The profile object rides along in Tag, but the click handler reads only the
                ' item's Text.
                menu.Tag = item
                AddHandler menu.Click, AddressOf DefaultManagerItem_Click
                Me.ddbManagerName.Items.Add(menu)
            Next
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Choosing an item shows its name on the dropdown and stores that name, not the profile
    ''' object, as Settings.Instance.DefaultManager.
    ''' </summary>
    Private Sub DefaultManagerItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim men As Telerik.WinControls.UI.RadMenuItem = sender
            ddbManagerName.Text = men.Text
            Settings.Instance.DefaultManager = men.Text
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    Private Sub chkManualTrades_ToggleStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseDefaultManagerManualTrades.ToggleStateChanged
        Try
            ' Toggles raised while buttonsEnabled is False are ignored, so only changes made with
            ' it set reach Settings.Instance.
            If buttonsEnabled Then
                If chkUseDefaultManagerManualTrades.ToggleState = Enumerations.ToggleState.On Then
                    Settings.Instance.UseDefaultManagerManualTrades = True
                Else
                    Settings.Instance.UseDefaultManagerManualTrades = False
                End If
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    Private Sub chkAutoTrades_ToggleStateChanged(sender As Object, e As EventArgs) Handles chkUseDefaultManagerAutoTrades.ToggleStateChanged
        Try
            If buttonsEnabled Then
                If chkUseDefaultManagerAutoTrades.ToggleState = Enumerations.ToggleState.On Then
                    Settings.Instance.UseDefaultManagerAutoTrades = True
                Else
                    Settings.Instance.UseDefaultManagerAutoTrades = False
                End If
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Shares chkUseDefaultTP's event with chkTP_StateChanged; this one checks TRIAL rather than
    ''' buttonsEnabled. Example: with DefaultTPPips 20, turning the switch on fills the box with
    ''' "20", which parses back to 20, so the stored value is unchanged. Turning it off parses
    ''' whatever text the box still holds.
    ''' </summary>
    Private Sub chkPip_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseDefaultTP.ToggleStateChanged
        If TRIAL Then Exit Sub
        Try
            If chkUseDefaultTP.IsChecked = False Then
                Me.txtDefaultTPPipsValue.Visibility = ElementVisibility.Collapsed
            Else
                Me.txtDefaultTPPipsValue.Visibility = ElementVisibility.Visible
                Me.txtDefaultTPPipsValue.Text = Settings.Instance.DefaultTPPips.ToString
            End If
            ' The parsed value is written back even when the box is hidden; a failed parse keeps
            ' the stored value.
            Dim pips As Integer
            If Not Integer.TryParse(Me.txtDefaultTPPipsValue.Text, pips) Then
                ' Non-numeric text such as "abc" lands here; the message is shown and nothing is
                ' written.
                MessageBox.Show(Me, "The number format is not valid.")
                Exit Sub
            End If
            Settings.Instance.DefaultTPPips = pips
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors chkPip_ValueChanged for the stop loss, using DefaultSLPips and txtDefaultStopLoss,
    ''' and shares chkUseDefaultStopLoss's event with chkSL_StateChanged.
    ''' </summary>
    Private Sub chkSL_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseDefaultStopLoss.ToggleStateChanged
        If TRIAL Then Exit Sub
        Try
            If chkUseDefaultStopLoss.IsChecked = False Then
                Me.txtDefaultStopLoss.Visibility = ElementVisibility.Collapsed
            Else
                Me.txtDefaultStopLoss.Visibility = ElementVisibility.Visible
                Me.txtDefaultStopLoss.Text = Settings.Instance.DefaultSLPips.ToString
            End If
            ' The parsed value is written back even when the box is hidden; a failed parse keeps
            ' the stored value.
            Dim pips As Integer
            If Not Integer.TryParse(Me.txtDefaultStopLoss.Text, pips) Then
                MessageBox.Show(Me, "The number format is not valid.")
                Exit Sub
            End If
            Settings.Instance.DefaultSLPips = pips
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Records only whether the default stop loss is used; the pip value itself is handled by
    ''' chkSL_ValueChanged.
    ''' </summary>
    Private Sub chkSL_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs) Handles chkUseDefaultStopLoss.ToggleStateChanged
        Try
            If buttonsEnabled Then
                If chkUseDefaultStopLoss.ToggleState = Enumerations.ToggleState.On Then
                    Settings.Instance.UseDefaultSL = True
                Else
                    Settings.Instance.UseDefaultSL = False
                End If
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Records only whether the default take profit is used; the pip value is handled by
    ''' chkPip_ValueChanged.
    ''' </summary>
    Private Sub chkTP_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs) Handles chkUseDefaultTP.ToggleStateChanged
        Try
            If buttonsEnabled Then
                If chkUseDefaultTP.ToggleState = Enumerations.ToggleState.On Then
                    Settings.Instance.UseDefaultTP = True
                Else
                    Settings.Instance.UseDefaultTP = False
                End If
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' The handler name differs from its control: it opens frmManualSetup for
    ''' btnMT4ConnectionWizard, modeless and owned by this form, so a new window is made on every
    ''' click.
    ''' </summary>
    Private Sub btnTradeSetup_Click(sender As Object, e As EventArgs) Handles btnMT4ConnectionWizard.Click
        Try
            Dim frm As New frmManualSetup
            frm.Show(Me)
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    Private Sub cmbAutoTradeSetup_Click(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

#Region "ADVANCED SETTINGS"

    ''' <summary>
    ''' The dialog is modal, so LoadSettingsToControls runs only after it has closed and been
    ''' disposed, and sees whatever the dialog left in Settings.
    ''' </summary>
    Private Sub btnAdvancedSettings_Click(sender As Object, e As EventArgs) Handles btnAdvancedSettings.Click
        Try
            Dim frm As New frmAdvancedSettings
            frm.Icon = Me.Icon
            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing
            LoadSettingsToControls()
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

    Private Sub btnBasketSetup_Click(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' My.Forms hands back the same frmNotifications instance on each click until it is disposed,
    ''' so repeated clicks show one window rather than opening new ones.
    ''' </summary>
    Private Sub btnNotificationSetup_Click(sender As Object, e As EventArgs) Handles RadButtonElement1.Click
        Try
            My.Forms.frmNotifications.Icon = Me.Icon
            My.Forms.frmNotifications.Show()
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Not gated by buttonsEnabled, so a programmatic check of rdoText also writes CubeMode and
    ''' redraws the manual-trading view.
    ''' </summary>
    Private Sub cmbShowPeriode_ToggleStateChanged(sender As Object, e As EventArgs) Handles rdoText.ToggleStateChanged
        Try
            ' Both cube options raise this event on every change; only the one now checked writes,
            ' so CubeMode 1 (prices as text) goes with show and 2 (flags) with hide.
            If rdoText.ToggleState = Enumerations.ToggleState.On Then
                Settings.Instance.CubeMode = 1
                ' The mode is stored before SetupViewMode runs, so the view can pick up the new
                ' CubeMode.
                UC_ManualTrading1.SetupViewMode()
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of the rdoText handler. When rdoFlags becomes checked, CubeMode is set to 2
    ''' before the view is redrawn.
    ''' </summary>
    Private Sub cmbHidePeriode_ToggleStateChanged(sender As Object, e As EventArgs) Handles rdoFlags.ToggleStateChanged
        Try
            If rdoFlags.ToggleState = Enumerations.ToggleState.On Then
                Settings.Instance.CubeMode = 2
                UC_ManualTrading1.SetupViewMode()
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")
        End Try
    End Sub

#End Region
#End Region


End Class
