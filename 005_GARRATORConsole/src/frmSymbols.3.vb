Imports System.IO
Imports GARRATOR.Base

Partial Public Class frmSymbols
    Inherits Telerik.WinControls.UI.RadForm

    Private m_symbols As List(Of String)
    Private m_updated As Boolean

    Private Sub MoveSymbolUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim s As String
        If lbSymbols.SelectedItems.Count = 1 Then
            i = lbSymbols.SelectedIndex
            s = lbSymbols.SelectedItem.ToString()
            If i = 0 Then
                Exit Sub
            End If
            ' Remove by value then Insert by list index assumes lbSymbols mirrors m_symbols in
            ' order and the symbol occurs once. For example, the item at index 2 goes to index 1.
            m_symbols.Remove(s)
            m_symbols.Insert(i - 1, s)
            m_updated = True
            LoadSymbolsList()
            lbSymbols.SelectedItem = lbSymbols.Items(i - 1)
        End If
    End Sub

    Private Sub MoveSymbolDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim s As String
        If lbSymbols.SelectedItems.Count = 1 Then
            i = lbSymbols.SelectedIndex
            s = lbSymbols.SelectedItem.ToString()
            ' The last item is excluded because after Remove the list holds Count-1 items, so
            ' Insert at i+1 would be out of range.
            If i = lbSymbols.Items.Count - 1 Then
                Exit Sub
            End If
            m_symbols.Remove(s)
            m_symbols.Insert(i + 1, s)
            m_updated = True
            LoadSymbolsList()
            lbSymbols.SelectedIndex = i + 1
        End If
    End Sub

    Private Sub mnuRemoveSymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer = lbSymbols.SelectedIndex
        Dim s As String
        If lbSymbols.SelectedItems.Count = 1 Then
            s = lbSymbols.Items(lbSymbols.SelectedIndex).ToString()
            m_symbols.Remove(s)
            lbSymbols.Items.RemoveAt(lbSymbols.SelectedIndex)
        End If
        Me.Refresh()
        m_updated = True
        ' If the last item was removed, the new last is selected; on an empty list this sets -1
        ' and clears the selection.
        If i >= lbSymbols.Items.Count Then
            lbSymbols.SelectedIndex = lbSymbols.Items.Count - 1
        Else
            lbSymbols.SelectedIndex = i
        End If
    End Sub

    Private Sub AddSymbol(ByVal symbol As String)
        m_symbols.Add(symbol)
        m_updated = True
    End Sub

    Private Function SaveSymbolsFile() As Boolean
        Dim path As String
        Dim succ As Boolean = True
        path = Paths.SymbolsFile
        Dim f As New FileInfo(path)
        Try
            f.Delete()
            Dim s As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(path, False)
            For Each str As String In m_symbols
                s.WriteLine(str)
            Next
            s.Close()
            s.Dispose()
        Catch ex As Exception
            ' Any failure is logged and reported as False to the caller.
            succ = False
            GARRATORLogger.Instance.Error(ex, "Failed to save the symbols file.", "")
        End Try
        Return succ
    End Function

    Private Function RemoveUnknownSymbols() As Boolean
        Dim result As Boolean = True
        ' Unknown symbols are collected first because removing from m_symbols inside its own For
        ' Each would throw.
        Dim unknown As New ArrayList()
        For Each symbol As String In m_symbols
            If Not IsSymbolKnown(symbol) Then
                If IsSymbolKnown(symbol.ToUpper()) Then
                    symbol = symbol.ToUpper()
                Else
                    unknown.Add(symbol)
                End If
            End If
        Next
        For Each symbol As String In unknown
            m_symbols.Remove(symbol)
        Next
        Return result
    End Function

    Private Function IsSymbolKnown(ByVal symbol As String) As Boolean
        Try
            Dim err As Integer
            Dim lastError As Integer = CType(Me.Owner, frmMain).mt4conn.BridgeErrorCode
            Log.Debug("Checking symbol")
            Dim d As Double = CType(Me.Owner, frmMain).mt4conn.MarketInfo(symbol, MetaTraderApi.InfoMode.MODE_SPREAD)
            err = CType(Me.Owner, frmMain).mt4conn.BridgeErrorCode
            ' The code treats terminal error 4106 after the query as an unknown symbol; any other
            ' code counts as known.
            If err = 4106 Then
                Return False
            End If
            Return True
        Catch exDisc As MT4DisconnectedException
            Log.Debug("Terminal disconnected while checking symbol")
            Return True
        Catch ex As Exception
            GARRATORLogger.Instance.Error(ex, "Failed to check the symbol.", "")
        End Try
    End Function

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Refresh()
    End Sub

    Private Sub mnuStartSelectedScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub AddSymbolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selected As New ArrayList()
        Dim i As Integer
        If rcbSymbols.SelectedItems.Count > 0 Then
            i = rcbSymbols.SelectedIndex
            ' SelectedItems is copied first because removing items from the combo while
            ' enumerating its selection would break the enumeration.
            For Each s As String In rcbSymbols.SelectedItems
                selected.Add(s)
            Next
            For Each s As String In selected
                rcbSymbols.Items.Remove(s)
                lbSymbols.Items.Add(s)
                m_symbols.Add(s)
            Next
            UpdateLists()
            If rcbSymbols.Items.Count > 0 Then
                ' The old index may now be past the end; the exception is ignored and the
                ' selection is left as is.
                Try
                    rcbSymbols.SelectedIndex = i
                Catch ex As Exception
                End Try
            End If
        End If
        m_updated = True
    End Sub

    Private Sub RemoveSymbolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selected As New ArrayList()
        Dim i As Integer
        If lbSymbols.SelectedItems.Count > 0 Then
            i = lbSymbols.SelectedIndex
            For Each s As String In lbSymbols.SelectedItems
                selected.Add(s)
            Next
            For Each s As String In selected
                lbSymbols.Items.Remove(s)
                rcbSymbols.Items.Add(s)
                m_symbols.Remove(s)
            Next
            UpdateLists()
            If lbSymbols.Items.Count > 0 Then
                Try
                    lbSymbols.SelectedIndex = i
                Catch ex As Exception
                End Try
            End If
        End If
        m_updated = True
    End Sub

End Class
