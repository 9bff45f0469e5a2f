' Lists stored log items in a grid and, every ten seconds, saves a "Timer" log row and rebinds the
' grid. Load creates the timer and the data context. The tick handler and the delete button each
' submit their changes, replace the context with a new one and rebind the grid to it.
Imports GARRATOR.Base.Data
Imports GARRATOR.Base

Public Class UCLogGridDB
    Dim _Timer As System.Timers.Timer
    Private _DB As GarratorDataContext
    Private _LogItem As IQueryable(Of LogItemEntity)
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Each tick saves one row with LogTypeID 1 and the current time. A fresh context is then bound
    ''' so the grid's query includes that row.
    ''' </summary>
    Protected Sub _Timer_Elapsed(ByVal sender As Object, ByVal e As System.EventArgs)
        dim li as LogItemEntity
        li = New LogItemEntity
        with li
            .CreationDateTime = Now
            .Message = "Timer"
            .LogTypeID = 1
        end with
        _DB.LogItemEntities.InsertOnSubmit(li)
        _DB.SubmitChanges()
        _DB = Nothing
        _DB = New GarratorDataContext(Globals.ConnString())
        RadGridView1.DataSource = _DB.LogItemEntities
    End Sub

    Private Sub UCLogGrid_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not DesignMode Then
                _Timer = New System.Timers.Timer
                _Timer.Interval = 10000
                ' Elapsed runs on the UI thread, where the grid is bound; the timer stops with the control.
                _Timer.SynchronizingObject = Me
                AddHandler Disposed, Sub() _Timer.Stop()
                AddHandler _Timer.Elapsed, AddressOf _Timer_Elapsed
                _Timer.Start()
                _DB = New GarratorDataContext(Globals.ConnString())
                ' Binding the table query directly makes the grid show every stored log item.
                RadGridView1.DataSource = _DB.LogItemEntities
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        _Timer.Stop()
        ' Marks every row of the table for deletion.
        _DB.LogItemEntities.DeleteAllOnSubmit(_DB.LogItemEntities)
        _DB.SubmitChanges()
        _DB = Nothing
        ' A new context keeps the deleted entities out of the grid's next binding.
        _DB = New GarratorDataContext(Globals.ConnString())
        RadGridView1.Refresh()
        RadGridView1.DataSource = Nothing
        ' The count is queried through the new context, so it reports the rows left after the
        ' delete.
        MsgBox("Deleted all " & CStr(_DB.LogItemEntities.Count))
        RadGridView1.DataSource = _DB.LogItemEntities
        _Timer.Start()
    End Sub

End Class
