Imports Telerik.WinControls.UI
Imports GARRATOR.Base
Imports Telerik.WinControls

Public Class FrmSelectInstance

    ''' <summary>
    ''' Set only when the dialog returns OK.
    ''' </summary>
    Public SelectedGateway As MT4Gateway

    Private waitingBar As RadWaitingBar


    Public Sub New()

        waitingBar = New RadWaitingBar
        waitingBar.Visible = False
        ' Started while still hidden, so it is already animating whenever RefreshGateways shows
        ' it.
        waitingBar.StartWaiting()
        waitingBar.MinimumSize = New Size(100, 16)
        waitingBar.MaximumSize = New Size(100, 16)
        waitingBar.WaitingIndicatorSize = New Size(20, 16)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim litem As RadHostItem = New RadHostItem(waitingBar)
        RadStatusStrip1.Items.Add(litem)
        ' Must run after InitializeComponent and after the waiting bar is built, since it sets the
        ' status label and the bar's visibility.
        RefreshGateways()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub FrmSelectInstance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            bndngMT4Clients.DataSource = MtConnectionManager.Instance.Gateways
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The gateway list outlives this window: once the window is gone its grid stops listening,
    ''' or the list's next change would fail in the disposed grid.
    ''' </summary>
    Private Sub FrmSelectInstance_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        bndngMT4Clients.DataSource = Nothing
    End Sub

    Private Sub rgAvailableInstances_CommandCellClick(sender As Object, e As EventArgs) Handles rgAvailableInstances.CommandCellClick
        Dim args As GridViewCellEventArgs = TryCast(e, GridViewCellEventArgs)
        Dim selected As MT4Gateway = CType(args.Row.DataBoundItem, MT4Gateway)
        ' Only a free (Available) or already held (Connected) gateway closes the dialog with OK;
        ' any other state leaves it open.
        If selected.State = MT4State.Available OrElse selected.State = MT4State.Connected Then
            SelectedGateway = selected
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        ElseIf selected.State = MT4State.Busy Then
            MessageBox.Show("Instance is busy!", "Not Available", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf selected.State = MT4State.EaNotConnected Then
            MessageBox.Show("Instance is disconnected!", "Not Available", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf selected.State = MT4State.None Then
            MessageBox.Show("Instance is not available!", "Not Available", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the status text in step as bound gateways are added or removed.
    ''' </summary>
    Private Sub rgAvailableInstances_RowsChanged(sender As Object, e As Telerik.WinControls.UI.GridViewCollectionChangedEventArgs) Handles rgAvailableInstances.RowsChanged
        RefreshGateways()
    End Sub


    Private Sub RefreshGateways()
        Dim count As Integer = 0
        Try
            ' Counts every gateway whatever its state; if the manager throws, count stays 0 and
            ' the waiting bar shows.
            count = MtConnectionManager.Instance.Gateways.Count
        Catch ex As Exception

        End Try

        If (count > 0) Then
            lblAvailableInstances.Text = String.Format("Only {0} instances could be connected.", count)
            waitingBar.Visible = False
        Else
            lblAvailableInstances.Text = "There are no available accounts avaialble."
            waitingBar.Visible = True
        End If
    End Sub

End Class
