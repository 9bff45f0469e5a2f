#Region " Imports "

Imports System.ComponentModel
Imports GARRATOR
Imports GARRATOR.Base

#End Region

Public Class UC_LogGrid

#Region " Constructor "

    Public Sub New()

        MyBase.New()
        InitializeComponent()

        ' The grid shows this list through bdngLog, so added or cleared entries appear in the grid
        ' directly.
        _EventLog = New BindingList(Of EventLogItem)

        bdngLog.DataSource = _EventLog
        InitializeDataGrid()

    End Sub

#End Region

#Region " Listeners "

    Private Sub RadGridAlerts_CellDoubleClick(ByVal sender As Object, ByVal e As Telerik.WinControls.UI.GridViewCellEventArgs) Handles RadGridAlerts.CellDoubleClick

        ' Cells without an EventLogItem behind them, such as header cells, are ignored.
        If e.Row Is Nothing Then Exit Sub
        Dim _Item As EventLogItem = TryCast(e.Row.DataBoundItem, EventLogItem)
        If _Item Is Nothing Then Exit Sub

        MessageBox.Show(_Item.TypeString & ": " & _Item.Message, SR.GetString(SR.c_MessageDetails), MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

#End Region

#Region " Methods "

    Private Sub InitializeDataGrid()

        Dim _ImageCol As Telerik.WinControls.UI.GridViewImageColumn
        Dim _MessageCol As Telerik.WinControls.UI.GridViewTextBoxColumn
        Dim _TimeCol As Telerik.WinControls.UI.GridViewTextBoxColumn
        Dim _Sort As Telerik.WinControls.UI.GridSortField

        With Me.RadGridAlerts.MasterTemplate
            .Columns.Clear()

            .AllowAddNewRow = False
            .ShowRowHeaderColumn = False
            .ShowColumnHeaders = True

            .AllowDragToGroup = False

            .AllowDeleteRow = False
            .AllowEditRow = False

            'Disable context menu
            .AllowCellContextMenu = False

            .AllowRowResize = False
        End With

        With Me.RadGridAlerts
            .ContextMenu = Nothing
        End With

        'Create column 1
        _ImageCol = New Telerik.WinControls.UI.GridViewImageColumn()
        With _ImageCol
            .Name = "IconImage"
            .HeaderText = SR.GetString(SR.c_ColumnType)
            ' Each FieldName must match an EventLogItem property name for the column to bind.
            .FieldName = "TypeImage"
            .TextAlignment = ContentAlignment.MiddleCenter
        End With
        Me.RadGridAlerts.MasterTemplate.Columns.Add(_ImageCol)

        'Create column 2
        _MessageCol = New Telerik.WinControls.UI.GridViewTextBoxColumn()
        With _MessageCol
            .Name = "Message"
            .HeaderText = SR.GetString(SR.c_ColumnMessage)
            .FieldName = "Message"
            .Width = 600
            .TextAlignment = ContentAlignment.MiddleLeft
        End With
        Me.RadGridAlerts.MasterTemplate.Columns.Add(_MessageCol)

        'Create column 3
        _TimeCol = New Telerik.WinControls.UI.GridViewTextBoxColumn()
        With _TimeCol
            .Name = "DateTimeString"
            .HeaderText = SR.GetString(SR.c_ColumnTime)
            .FieldName = "DateTimeStamp"
            .Width = 200
            .TextAlignment = ContentAlignment.MiddleLeft
        End With
        Me.RadGridAlerts.MasterTemplate.Columns.Add(_TimeCol)

        'Sorting desc
        _Sort = New Telerik.WinControls.UI.GridSortField
        _Sort.FieldName = "DateTimeStamp"
        _Sort.SortOrder = Telerik.WinControls.UI.RadSortOrder.Descending

    End Sub

#End Region

#Region " Classes "

    Delegate Sub AddAlert_Delegate(ByVal Type As LogItemType, ByVal Message As String)
    Public Event ShowMessage(ByVal Message As String)

#End Region

#Region " Properties "

    Private WithEvents _EventLog As BindingList(Of EventLogItem)

#End Region

#Region " Methods "

    Public Sub AddAlert(ByVal Type As LogItemType, ByVal Message As String)

        Try

            ' Calls from other threads are queued onto the UI thread with BeginInvoke and the
            ' caller does not wait. The bound list is changed only on the UI thread. There, a list
            ' holding more than 1000 entries is emptied completely before the new one is added, so
            ' at most 1001 entries are held.
            If Me.InvokeRequired() = True Then
                Dim d As New AddAlert_Delegate(AddressOf AddAlert)
                ' The argument order must match AddAlert_Delegate: type first, then message.
                Dim args(1) As Object
                args(0) = Type
                args(1) = Message
                Me.BeginInvoke(d, args)
            Else

                'Verify the number of items
                If _EventLog.Count > 1000 Then _EventLog.Clear()

                'Create the item
                Dim _Item As New EventLogItem
                With _Item
                    .Type = Type
                    .Message = Message
                    .DateTimeStamp = Now
                End With

                If _EventLog Is Nothing Then _EventLog = New BindingList(Of EventLogItem)
                ' Newest first, the order of _Sort (the grid keeps the list's order).
                _EventLog.Insert(0, _Item)

                ' Only Warning entries (the alerts) raise ShowMessage. The entry is already in the list when the
                ' handlers run.
                If Type = LogItemType.Warning Then

                    RaiseEvent ShowMessage(Message)

                End If

            End If
        Catch _ex As Exception
            ' Failures are logged with the type and message and not rethrown, so callers never see
            ' an exception from here.
            GARRATOR.Base.Log.Instance.LogError(_ex, "", "" & Type.ToString() & "" & Message)
        End Try

    End Sub

    Public Sub ClearItems()
        Try
            _EventLog.Clear()
        Catch ex As Exception
            GARRATOR.Base.Log.Instance.LogError(ex, "", "")
        End Try

    End Sub

#End Region

End Class
