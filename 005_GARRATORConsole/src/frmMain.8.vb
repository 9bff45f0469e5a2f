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
    Private buttonsEnabled As Boolean

#Region "SETTINGS"


    Private Sub FillDefaultManagerCombo()
        ' In demo mode the menu stays as it is.
        If DEMO_MODE Then Exit Sub
        Try
            ' Clearing first keeps repeated fills from duplicating entries.
            Me.ComboDefaultManager.DropDownItems.Clear()
            Dim menu As Telerik.WinControls.UI.RadMenuItem

            Dim tradeManagerProfiles As New BindingList(Of TradeManager)
            tradeManagerProfiles = Globals.LoadTradeManagerProfiles(False)
            For Each item In tradeManagerProfiles
                menu = New Telerik.WinControls.UI.RadMenuItem
                menu.Text = item.ProfileName
                menu.Tag = item
                AddHandler menu.Click, AddressOf DefaultManagerItem_Click
                Me.ComboDefaultManager.DropDownItems.Add(menu)
            Next
        Catch ex As Exception
            ' Items added before a failure stay in the menu.
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub


    Private Sub DefaultManagerItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Only wired to the RadMenuItems built in FillDefaultManagerCombo.
            Dim men As Telerik.WinControls.UI.RadMenuItem = sender
            ComboDefaultManager.Text = men.Text
            ' The default is stored by profile name, not by the Tag object, so profiles sharing a
            ' name cannot be told apart.
            Settings.DefaultManager = men.Text
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub chkManualTrades_ToggleStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Toggles raised while buttonsEnabled is False are ignored, so only changes made with
            ' it set reach Settings.
            If buttonsEnabled Then
                If chkManualTrades.ToggleState = Enumerations.ToggleState.On Then
                    Settings.UseDefaultManagerManualTrades = False
                Else
                    Settings.UseDefaultManagerManualTrades = True
                End If
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub chkAutoTrades_ToggleStateChanged(sender As Object, e As EventArgs)
        Try
            If buttonsEnabled Then
                If chkAutoTrades.ToggleState = Enumerations.ToggleState.On Then
                    Settings.UseDefaultManagerAutoTrades = True
                Else
                    Settings.UseDefaultManagerAutoTrades = False
                End If
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub chkPip_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEMO_MODE Then Exit Sub
        Try
            If chkPip.IsChecked = False Then
                Me.txtTPPips.Visibility = ElementVisibility.Collapsed
            Else
                Me.txtTPPips.Visibility = ElementVisibility.Visible
                ' Refill from the stored value first, so the parse below reads back the saved
                ' number.
                Me.txtTPPips.Text = Settings.DefaultTPPips.ToString
            End If
            ' Settings.DefaultTPPips is passed ByRef, so the parsed value is written back even
            ' when the box is hidden, and a failed parse stores 0 before the message appears.
            If Not Integer.TryParse(Me.txtTPPips.Text, Settings.DefaultTPPips) Then
                Me.txtTPPips.SelectAll()
                Utils.SystemMessageBox(Me, MSG.GetMessageText(Constants.UIControls.NumberFormat))
                Exit Sub
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub chkSL_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If DEMO_MODE Then Exit Sub
        Try
            If chkSL.IsChecked = False Then
                Me.txtSL.Visibility = ElementVisibility.Collapsed
            Else
                Me.txtSL.Visibility = ElementVisibility.Visible
                Me.txtSL.Text = Settings.DefaultSLPips.ToString
            End If
            ' Settings.DefaultSLPips is passed ByRef, so the parsed value is written back even
            ' when the box is hidden, and a failed parse stores 0 before the message appears.
            If Not Integer.TryParse(Me.txtSL.Text, Settings.DefaultSLPips) Then
                Me.txtSL.SelectAll()
                Utils.SystemMessageBox(Me, MSG.GetMessageText(Constants.UIControls.NumberFormat))
                Exit Sub
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub chkSL_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)
        Try
            If buttonsEnabled Then
                If chkSL.ToggleState = Enumerations.ToggleState.On Then
                    Settings.UseDefaultSL = True
                Else
                    Settings.UseDefaultSL = False
                End If
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub chkTP_StateChanged(sender As Object, e As Telerik.WinControls.UI.StateChangedEventArgs)
        Try
            If buttonsEnabled Then
                If chkTP.ToggleState = Enumerations.ToggleState.On Then
                    Settings.UseDefaultTP = True
                Else
                    Settings.UseDefaultTP = False
                End If
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub

    Private Sub btnTradeSetup_Click(sender As Object, e As EventArgs)
        Try
            Dim frm As New frmManualSetup
            ' Modeless and owned by this form; each click opens a new window.
            frm.Show(Me)
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub cmbAutoTradeSetup_Click(sender As Object, e As EventArgs)
        Try
            ShowAutoTradeSetup()
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub

#Region "ADVANCED SETTINGS"

    Private Sub btnAdvancedSettings_Click(sender As Object, e As EventArgs)
        Try
            Dim frm As New frmAdvancedSettings
            frm.Icon = Me.Icon
            frm.ShowDialog()
            ' A form shown with ShowDialog is only hidden on close, so it must be disposed here.
            frm.Dispose()
            frm = Nothing
            ' ShowDialog blocks until the window closes, so the settings are reloaded only after
            ' any edits in it are done.
            LoadSettings()
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub

    Private Sub btnBasketSetup_Click(sender As Object, e As EventArgs)
        Try
            ShowBasketSetup()
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub btnNotificationSetup_Click(sender As Object, e As EventArgs)
        Try
            ' My.Forms reuses one default instance across clicks.
            My.Forms.frmNotifications.Icon = Me.Icon
            My.Forms.frmNotifications.Show()
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub cmbShowPeriode_ToggleStateChanged(sender As Object, e As EventArgs)
        Try
            ' Both cube options raise this event on every change; only the one now checked writes,
            ' so CubeMode 1 goes with show and 2 with hide.
            If cmbShowPeriode.IsChecked Then
                Settings.CubeMode = 1
                LoadCubeManager()
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub
    Private Sub cmbHidePeriode_ToggleStateChanged(sender As Object, e As EventArgs)
        Try
            If cmbHidePeriode.IsChecked Then
                Settings.CubeMode = 2
                LoadCubeManager()
            End If
        Catch ex As Exception
            CrashReportToServer.CrashReport(ex, MSG.previous, "")
        End Try
    End Sub

#End Region
#End Region


End Class
