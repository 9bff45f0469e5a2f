' Sets up a four-column symbol summary grid, enables or disables it from any thread, reports a
' symbol's lot precision, and turns a click in the command column into a queued close of that
' symbol's trades. The click handler depends on the column named Command that InitializeGrid
' creates. Disable and Enable move onto the UI thread before they touch any control. A queued
' close is recorded in _CommandCellElements under the clicked row's list, and that cell is then
' disabled and the list is flagged as closing.
Imports GARRATOR.Base
Imports Telerik.WinControls.UI
Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

#Region " Members "

    ''' <summary>
    ''' Maps each list whose close was accepted by the queue to the command cell that was clicked
    ''' for it.
    ''' </summary>
    Private _CommandCellElements As New Dictionary(Of TicketsBySymbolList, GridCommandCellElement)

#End Region


    Private Sub InitializeGrid()

        Try

            pageNetPosition.ForeColor = SystemColors.ControlText

            ' Rows cannot be added or deleted, and grouping and filtering are off, so the grid
            ' shows only its bound lists.
            Dim template As MasterGridViewTemplate = RG_SymbolSummary.MasterGridViewTemplate
            template.AllowAddNewRow = False
            template.AllowDeleteRow = False
            template.EnableGrouping = False
            template.ShowFilteringRow = False
            ' Column headers are hidden, so the HeaderText values set below never appear on
            ' screen.
            template.ShowColumnHeaders = False

            RG_SymbolSummary.DataSource = Nothing

            Dim vecSymbol As GridViewTextBoxColumn = New GridViewTextBoxColumn
            vecSymbol.FieldName = ""
            vecSymbol.Name = "Symbol"
            vecSymbol.HeaderText = "Symbol"
            vecSymbol.MinWidth = 60
            vecSymbol.MaxWidth = 80
            vecSymbol.Width = 60
            vecSymbol.HeaderTextAlignment = ContentAlignment.MiddleCenter
            RG_SymbolSummary.MasterGridViewTemplate.Columns.Add(vecSymbol)

            Dim vecLots As GridViewDecimalColumn = New GridViewDecimalColumn
            vecLots.FieldName = ""
            vecLots.Name = "Lots"
            vecLots.HeaderText = "Lots"
            vecLots.FormatString = ""
            vecLots.MinWidth = 60
            vecLots.Width = 60
            vecLots.HeaderTextAlignment = ContentAlignment.MiddleCenter
            RG_SymbolSummary.MasterGridViewTemplate.Columns.Add(vecLots)

            Dim vecComment As GridViewTextBoxColumn = New GridViewTextBoxColumn
            vecComment.FieldName = ""
            vecComment.Name = "Comment"
            vecComment.HeaderText = "Comment"
            vecComment.MinWidth = 60
            vecComment.Width = 60
            vecComment.HeaderTextAlignment = ContentAlignment.MiddleCenter
            RG_SymbolSummary.MasterGridViewTemplate.Columns.Add(vecComment)

            Dim vecCommand As GridViewCommandColumn = New GridViewCommandColumn
            vecCommand.FieldName = ""
            ' grid_CellClick compares against this exact name, so renaming it stops clicks from
            ' closing anything.
            vecCommand.Name = "Command"
            vecCommand.UseDefaultText = True
            vecCommand.HeaderText = ""
            vecCommand.DefaultText = ""
            vecCommand.MinWidth = 25
            vecCommand.Width = 80
            vecCommand.HeaderTextAlignment = ContentAlignment.MiddleCenter
            RG_SymbolSummary.MasterGridViewTemplate.Columns.Add(vecCommand)

        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")

        End Try

    End Sub


#Region " New Functions "

    Public Sub Disable()

        Try

            ' Invoke blocks until this same method runs on the UI thread, where InvokeRequired is
            ' False and the Else branch does the work.
            If Me.InvokeRequired Then
                Me.Invoke(New Disable_Delegate(AddressOf Disable))
            Else
                ' A disposed page is logged rather than touched, and the grid is still disabled.
                If pageNetPosition.IsDisposed Then
                    RaiseEvent LogItemEntity(LogItemType.Warning, "")
                Else
                    pageNetPosition.Enabled = False
                End If
                ' The grid is disabled in both branches, whether or not the page has been
                ' disposed.
                RG_SymbolSummary.Enabled = False
            End If

        Catch ex As Exception
            Log.Instance.LogError(ex, "", String.Format("", Me.IsDisposed))

        End Try

    End Sub

    Public Sub Enable()

        Try

            ' Works the same way as Disable, but a disposed page is skipped without a warning.
            If Me.InvokeRequired Then
                Me.Invoke(New Enable_Delegate(AddressOf Enable))
            Else
                If Not pageNetPosition.IsDisposed Then
                    pageNetPosition.Enabled = True
                End If
                RG_SymbolSummary.Enabled = True
            End If

        Catch ex As Exception
            Log.Instance.LogError(ex, "", String.Format("", Me.IsDisposed))

        End Try

    End Sub

    Public Function GetMinLotDecimalPlace(ByVal Symbol As String) As Integer

        Try

            ' Without a session the call throws and 0 is returned.
            Dim minLot As Double = RootManager.Instance.DataManager.MetaTrader.MarketInfo(Symbol, 23) ' MODE_MINLOT

            ' The invariant culture makes the separator always ".". For example, 0.01 gives
            ' "0.01", the point is at index 1, and the two characters "01" give 2 decimal places.
            Dim minLotText As String = minLot.ToString(Globalization.CultureInfo.InvariantCulture)
            Dim pointIndex As Integer = minLotText.IndexOf(".")
            ' A whole-number minimum such as 1 prints without a point, so it has no decimal
            ' places.
            If pointIndex < 0 Then Return 0

            Return minLotText.Substring(pointIndex + 1).Length()

        Catch ex As Exception
            Log.Instance.LogError(ex, "", String.Format("Symbol: {0}", Symbol))

        End Try

    End Function

#End Region


#Region " Grid Events "

    Private Sub grid_CellClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            Dim earg As GridViewCellEventArgs = TryCast(e, GridViewCellEventArgs)
            Dim symbolList As TicketsBySymbolList = CType(earg.Row.DataBoundItem, TicketsBySymbolList)

            ' Clicks on any other column are ignored, although the row has already been cast by
            ' this point.
            If earg.Column.Name <> "Command" Then Return

            Dim closeConfirmed As Boolean = False

            ' The Yes/No prompt appears only when the setting asks for it; otherwise the close
            ' goes ahead without asking.
            If Settings.Instance.ConfirmCloseAllTrades Then
                Dim confirmresult As MsgBoxResult = MsgBox(
                    String.Format("Close symbol {0}?", symbolList.Symbol), MsgBoxStyle.YesNo)
                If confirmresult = MsgBoxResult.Yes Then closeConfirmed = True
            Else
                closeConfirmed = True
            End If

            If Not closeConfirmed Then Return

            Dim act As GARRATOR.Base.TradeActions.CloseBySymbolTradeAction = New GARRATOR.Base.TradeActions.CloseBySymbolTradeAction(
                    RootManager.Instance.DataManager.MetaTrader,
                    CType(RootManager.Instance.DataManager, DataManager).OpenTrades, symbolList)
            ' The handler is attached before Enqueue, so a completion raised once the action is
            ' queued still reaches it.
            AddHandler act.Completed, AddressOf tm_TradeClosedBySymbol

            Dim queued As Boolean = TradeActions.TradeActionsManager.Instance.Enqueue(act)

            ' The cell, the dictionary and the IsClosing flag change only when the queue accepts
            ' the action.
            If queued Then
                Dim cell As GridCommandCellElement = CType(sender, GridCommandCellElement)
                ' Dictionary.Add throws if this list is already a key, and that exception is
                ' logged by the Catch below.
                _CommandCellElements.Add(symbolList, cell)
                cell.Enabled = False
                symbolList.IsClosing = True
            End If

        Catch ex As Exception
            Log.Instance.LogError(ex, "", "")

        End Try

    End Sub

#End Region

End Class
