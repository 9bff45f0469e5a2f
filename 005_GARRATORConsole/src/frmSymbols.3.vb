' Keeps the chosen symbols in mSymbols, in order, and shows them in lstSymbols, while
' lstAvailableSymbols and mAvailableSymbols hold the symbols not chosen. The handlers move symbols
' between the two lists or reorder the chosen list, and they set mSymbolsChanged when they do.
' RemoveUnknownSymbols asks the MetaTrader terminal about each chosen symbol through
' IsSymbolKnown. SaveSymbolsFile writes the list to Paths.SymbolsFile, one symbol per line. Two
' menu handlers end the dialog by setting DialogResult to Yes or No.
Imports System.IO
Imports GARRATOR.Base

Partial Public Class frmSymbols
    Inherits Telerik.WinControls.UI.RadForm

    Private Sub MoveSymbolUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim s As String
        If lstSymbols.SelectedItems.Count = 1 Then
            i = lstSymbols.SelectedIndex
            s = lstSymbols.SelectedItem.ToString()
            If i = 0 Then
                Exit Sub
            End If
            ' Remove by value then Insert by list index assumes lstSymbols mirrors mSymbols in
            ' order and the symbol occurs once. For example, the item at index 2 goes to index 1.
            mSymbols.Remove(s)
            mSymbols.Insert(i - 1, s)
            mSymbolsChanged = True
            LoadSymbolsList()
            lstSymbols.SelectedItem = lstSymbols.Items(i - 1)
        End If
    End Sub

    Private Sub MoveSymbolDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim s As String
        If lstSymbols.SelectedItems.Count = 1 Then
            i = lstSymbols.SelectedIndex
            s = lstSymbols.SelectedItem.ToString()
            ' On the last item there is nothing to swap with, so the handler stops. For example,
            ' with four items the item at index 1 moves to index 2, and the selection follows it.
            If i = lstSymbols.Items.Count - 1 Then
                Exit Sub
            End If
            mSymbols.Remove(s)
            mSymbols.Insert(i + 1, s)
            mSymbolsChanged = True
            LoadSymbolsList()
            lstSymbols.SelectedIndex = i + 1
        End If
    End Sub

    Private Sub mnuRemoveSymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The index is read before the removal so that the selection can go back to the same slot
        ' afterwards.
        Dim i As Integer = lstSymbols.SelectedIndex
        Dim s As String
        If lstSymbols.SelectedItems.Count = 1 Then
            s = lstSymbols.Items(lstSymbols.SelectedIndex).ToString()
            mSymbols.Remove(s)
            lstSymbols.Items.RemoveAt(lstSymbols.SelectedIndex)
        End If
        Me.Refresh()
        mSymbolsChanged = True
        ' If the removed item was the last one, the selection moves to the new last item. For
        ' example, removing index 2 of three items selects index 1.
        If i >= lstSymbols.Items.Count Then
            lstSymbols.SelectedIndex = lstSymbols.Items.Count - 1
        Else
            lstSymbols.SelectedIndex = i
        End If
    End Sub

    Private Sub AddSymbol(ByVal symbol As String)
        mSymbols.Add(symbol)
        mSymbolsChanged = True
    End Sub

    Private Function SaveSymbolsFile() As Boolean
        Dim path As String
        Dim succ As Boolean = True
        path = Paths.SymbolsFile
        Dim f As New FileInfo(path)
        Try
            ' The old file is deleted and then rewritten whole, with append off. Any failure is
            ' logged and the function returns False.
            f.Delete()
            Dim s As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(path, False)
            For Each str As String In mSymbols
                s.WriteLine(str)
            Next
            s.Close()
            s.Dispose()
        Catch ex As Exception
            succ = False
            Log.Instance.LogError(ex, "Failed to save the symbols file.", "")
        End Try
        Return succ
    End Function

    Private Function RemoveUnknownSymbols() As Boolean
        Dim result As Boolean = True
        ' The loop walks a copy of mSymbols, so a symbol can be set to upper case in place; unknown
        ' symbols are removed after it.
        Dim unknown As New ArrayList()
        ' A symbol the terminal does not know in its own case is tried again in upper case. For
        ' example, "eurusd" becomes "EURUSD" in place when the terminal knows only the upper-case
        ' form.
        For Each symbol As String In mSymbols.ToArray()
            If Not IsSymbolKnown(symbol) Then
                If IsSymbolKnown(symbol.ToUpper()) Then
                    mSymbols(mSymbols.IndexOf(symbol)) = symbol.ToUpper()
                Else
                    unknown.Add(symbol)
                End If
            End If
        Next
        For Each symbol As String In unknown
            mSymbols.Remove(symbol)
        Next
        Return result
    End Function

    ''' <summary>Shows mSymbols in lstSymbols, in order.</summary>
    Private Sub LoadSymbolsList()
        lstSymbols.Items.Clear()
        lstSymbols.Items.AddRange(mSymbols.ToArray())
    End Sub

    ''' <summary>Keeps AvailableSymbols in step with lstAvailableSymbols after symbols moved.</summary>
    Private Sub UpdateLists()
        mAvailableSymbols.Clear()
        For Each s As String In lstAvailableSymbols.Items
            mAvailableSymbols.Add(s)
        Next
    End Sub

    Private Function IsSymbolKnown(ByVal symbol As String) As Boolean
        Try
            Dim err As Integer
            ' A symbol is treated as unknown only when the error code read after MarketInfo is
            ' 4106. Any other code counts as known.
            Dim lastError As Integer = RootManager.Instance.DataManager.MetaTrader.GetLastError()
            Debug.WriteLine("Checking symbol")
            Dim d As Double = RootManager.Instance.DataManager.MetaTrader.MarketInfo(symbol, MetaTraderApi.InfoMode.SPREAD)
            err = RootManager.Instance.DataManager.MetaTrader.GetLastError()
            If err = 4106 Then
                Return False
            End If
            Return True
        Catch exDisc As MT4DisconnectedException
            Debug.WriteLine("Terminal disconnected while checking symbol")
            Return True
        Catch ex As Exception
            ' For any other exception the function reaches its end without a Return, so it returns
            ' the Boolean default, False, and RemoveUnknownSymbols drops the symbol.
            Log.Instance.LogError(ex, "Failed to check the symbol.", "")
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
        ' The selected items are copied first, because removing them from Items while walking
        ' SelectedItems would change the collection being walked.
        Dim selected As New ArrayList()
        Dim i As Integer
        If lstAvailableSymbols.SelectedItems.Count > 0 Then
            i = lstAvailableSymbols.SelectedIndex
            For Each s As String In lstAvailableSymbols.SelectedItems
                selected.Add(s)
            Next
            For Each s As String In selected
                lstAvailableSymbols.Items.Remove(s)
                lstSymbols.Items.Add(s)
                mSymbols.Add(s)
            Next
            ' mAvailableSymbols is rebuilt from lstAvailableSymbols, since the loop changed only
            ' the list control.
            UpdateLists()
            If lstAvailableSymbols.Items.Count > 0 Then
                Try
                    ' The old index may now be past the end of the shorter list. Any exception
                    ' from setting it is ignored, and the selection stays unset.
                    lstAvailableSymbols.SelectedIndex = i
                Catch ex As Exception
                End Try
            End If
        End If
        mSymbolsChanged = True
    End Sub

    Private Sub RemoveSymbolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selected As New ArrayList()
        Dim i As Integer
        If lstSymbols.SelectedItems.Count > 0 Then
            i = lstSymbols.SelectedIndex
            For Each s As String In lstSymbols.SelectedItems
                selected.Add(s)
            Next
            For Each s As String In selected
                lstSymbols.Items.Remove(s)
                lstAvailableSymbols.Items.Add(s)
                ' This mirrors AddSymbolToolStripMenuItem_Click in reverse: symbols go back to the
                ' available list and leave mSymbols.
                mSymbols.Remove(s)
            Next
            UpdateLists()
            If lstSymbols.Items.Count > 0 Then
                Try
                    lstSymbols.SelectedIndex = i
                Catch ex As Exception
                End Try
            End If
        End If
        mSymbolsChanged = True
    End Sub

End Class
