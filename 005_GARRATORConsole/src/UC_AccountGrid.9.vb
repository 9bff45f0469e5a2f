' Hosts the account grid: the constructor builds the open-positions grid and restores its saved
' layout, SaveLayout writes it back to the same file, and two load handlers fill the history grid
' from the database. A context-menu handler turns pip values from a dialog into a queued stop-loss
' and/or take-profit action for the one selected trade. The remaining handlers re-enable close
' buttons: a cell disabled while a close is pending is enabled again when its trade stops closing,
' when the grid shows another trade in that cell, or when a close action reports failure.
Imports System.Xml
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports GARRATOR.Base
Imports GARRATOR.Base.TradeActions

Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

#Region "Fields"

    ''' <summary>
    ''' Set False before ConfigureTSLIS and True only after the layout load finishes, so it stays
    ''' False if any later setup step or the layout load throws.
    ''' </summary>
    Private _LayoutLoaded As Boolean
    Private eyqHf5VR7M As Dictionary(Of TicketsBySymbolList, GridCommandCellElement)

#End Region 'Fields

#Region "RadContextMenu"

    Private Sub RadMnuSLDirectPrice_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t As Trade
        Dim result As System.Windows.Forms.DialogResult
        Dim r As frmSetTPSLPips
        Dim hasSL As Boolean
        Dim hasTP As Boolean

        ' Acts only when exactly one row is selected; no selection or several rows do nothing.
        If Me.RG_OpenPositions.SelectedRows.Count = 1 Then
            t = CType(Me.RG_OpenPositions.SelectedRows.Item(0).DataBoundItem, Trade)
            r = New frmSetTPSLPips
            r.Symbol = t.Symbol
            r.OpenPrice = t.OrderOpenPrice
            result = r.ShowDialog()

            ' Only a Yes result queues anything; the dialog is disposed below whatever it
            ' returned.
            If result = System.Windows.Forms.DialogResult.Yes Then
                hasTP = False
                hasSL = False
                ' A pip value of zero or less leaves that level out, and if both are left out
                ' nothing is queued. Example: TP 20 and SL 0 queue only a TakeProfitTradeAction 20
                ' pips from the open price.
                If r.TakeProfitPips > 0 Then
                    hasTP = True
                End If
                If r.StopLossPips > 0 Then
                    hasSL = True
                End If

                ' Both levels go into one combined action, each measured from the order open
                ' price.
                If hasSL And hasTP Then
                    TradeActionsManager.Instance.Enqueue(New StopLossTakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, r.StopLossPips, 0, GARRATOR.Base.TakeProfitPipType.FromOrderOpenPrice, r.TakeProfitPips, 0))
                ElseIf hasTP And Not hasSL Then
                    TradeActionsManager.Instance.Enqueue(New TakeProfitTradeAction(RootManager.Instance.DataManager.MetaTrader, t, GARRATOR.Base.TakeProfitPipType.FromOrderOpenPrice, r.TakeProfitPips, 0))
                ElseIf Not hasTP And hasSL Then
                    TradeActionsManager.Instance.Enqueue(New StopLossTradeAction(RootManager.Instance.DataManager.MetaTrader, t, GARRATOR.Base.StopLossPipType.FromOrderOpenPrice, r.StopLossPips, 0))
                End If
            End If
            r.Dispose()
        End If

    End Sub
#End Region 'RadContextMenu

#Region "AccountHistory"

    Private Sub UC_AccountGrid_1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' The cast throws if the parent form is not frmMain; the catch below shows that in a
            ' message box.
            CType(Me.ParentForm, frmMain).SetLoadingStatus()
            Dim db As New GARRATOR.Base.Data.GarratorDataContext(GARRATOR.Base.Settings.Instance.ConnectionString)

            ' Unlike UC_AccountGrid_Load_1, this query is not filtered by account.
            Dim qry = From o In db.TicketHistoryEntities
                Select o

            Me.gvAccountHistory.DataSource = qry

            db.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
        End Try


    End Sub

#End Region 'AccountHistory

#Region "Layout"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Me.SetupGrid()
            Me.SetupAdditionalGrids()

            Me._LayoutLoaded = False
            Me.ConfigureTSLIS(Me.RG_OpenPositions, Me.bndngOpenPositions)

            Me.SetupGridEvents()

            Me.SetupContextMenu()

            ' A missing layout file is not an error, and the grid keeps the setup above. A
            ' malformed file raises XmlException, which is logged with its own message.
            If My.Computer.FileSystem.FileExists(Paths.LayoutFile) Then
                Me.RG_OpenPositions.LoadLayout(Paths.LayoutFile)
            End If

            Me._LayoutLoaded = True


        Catch ex As System.Xml.XmlException
            Log.Instance.LogError(ex, "Grid View Load Layout Error:", "A valid grid layout file is required to load. Please make sure the correct layout file is present and is a valid format.")
        Catch ex As Exception
            Log.Instance.LogError(ex, "Grid View Load Layout Error.", "")
        End Try

    End Sub

    Public Sub SaveLayout()

        Try
            ' Writes to the path the constructor reads, so the next instance restores this layout.
            ' Errors are logged, not rethrown.
            Me.RG_OpenPositions.SaveLayout(Paths.LayoutFile)
        Catch ex As Exception
            Log.Instance.LogError(ex, "Grid View Save Layout Error.", "")
        End Try

    End Sub

    Private Sub UC_AccountGrid_Load_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim db As New GARRATOR.Base.Data.GarratorDataContext(GARRATOR.Base.Settings.Instance.ConnectionString)

            Dim qry = From o In db.TicketHistoryEntities
                Where o.AccountID = Settings.Instance.ConnectedAccountID

            Me.gvAccountHistory.DataSource = qry

            db.Dispose()
        Catch ex As Exception
            Log.Instance.LogError(ex, "Account History Load Error.", "")
        End Try

    End Sub

#End Region 'Layout

#Region "Events"

    Private Sub GridCommandCellElement_PropertyChanged(ByVal sender As Object, ByVal e As RadPropertyChangedEventArgs)
        Dim t As GridCommandCellElement
        Dim t1 As Trade
        ' Tag holds the trade the cell was disabled for. Comparing it with the row's bound item
        ' tells whether the cell now shows another trade.
        t = TryCast(sender, GridCommandCellElement)
        If t.RowInfo Is Nothing Then
            Return
        End If
        t1 = TryCast(t.RowInfo.DataBoundItem, Trade)
        If t1 Is t.Tag Then
            Return
        End If
        ' A trade that is closing keeps the cell disabled and subscribed.
        If t1.IsClosing Then
            Return
        End If
        ' The cell now shows a trade that is not closing, so both subscriptions are dropped and
        ' the button is enabled.
        RemoveHandler t.RadPropertyChanged, AddressOf Me.GridCommandCellElement_PropertyChanged
        RemoveHandler TryCast(t.Tag, Trade).PropertyChanged, AddressOf Me.Trade_PropertyChanged
        t.Enabled = True
    End Sub

    Private Sub Trade_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Dim t As Trade
        Dim cell As GridCommandCellElement
        t = TryCast(sender, Trade)
        ' Reacts only when IsClosing turns False.
        If e.PropertyName = "IsClosing" And Not t.IsClosing Then
            cell = CType(t.BoundControl, GridCommandCellElement)
            ' Detaches the same pair of handlers as GridCommandCellElement_PropertyChanged, so
            ' whichever handler fires first ends the watch.
            RemoveHandler cell.RadPropertyChanged, AddressOf Me.GridCommandCellElement_PropertyChanged
            RemoveHandler t.PropertyChanged, AddressOf Me.Trade_PropertyChanged
            cell.Enabled = True
        End If
    End Sub

    Private Sub tm_TradeClosed(ByVal a As TradeAction, ByVal ex As Exception)
        Dim t As Trade
        ' Success needs no restore here.
        If a.IsSuccessful Then
            Return
        End If
        ' The cast throws for any action that is not a CloseTradeAction.
        t = DirectCast(a, CloseTradeAction).Trade
        ' Clears IsClosing so the trade can be closed again, then re-enables its cell if one is
        ' bound.
        t.IsClosing = False
        If t.BoundControl IsNot Nothing Then
            CType(t.BoundControl, GridCommandCellElement).Enabled = True
        End If
    End Sub

    Private Sub tm_TradeClosedBySymbol(ByVal ta As TradeAction, ByVal ex As Exception)
        Dim ticketsBySymbolList As TicketsBySymbolList = DirectCast(ta, CloseBySymbolTradeAction).List
        If Not ta.IsSuccessful Then
            ticketsBySymbolList.IsClosing = False
        End If
        ' Runs on success and on failure: the tracked cell is enabled and its entry removed, so
        ' each list's entry is used once.
        If Me._CommandCellElements.ContainsKey(ticketsBySymbolList) Then
            Me._CommandCellElements(ticketsBySymbolList).Enabled = True
            Me._CommandCellElements.Remove(ticketsBySymbolList)
        End If
    End Sub

#End Region 'Events

End Class
