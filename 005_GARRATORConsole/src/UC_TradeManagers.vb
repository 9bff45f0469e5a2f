Imports GARRATOR.Base

Public Class UC_TradeManagers

  ''' <summary>
  ''' Raised only when a profile is added, never on edit or delete.
  ''' </summary>
  Public Event TradeManagerAdded()

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    InitControls()

  End Sub

  Public Property ProfilesList As System.ComponentModel.BindingList(Of TradeManager)

  Private Sub InitControls()


    Dim col As Telerik.WinControls.UI.GridViewTextBoxColumn
    Dim colEdit As Telerik.WinControls.UI.GridViewCommandColumn
    Dim colDelete As Telerik.WinControls.UI.GridViewCommandColumn

    Dim mt As Telerik.WinControls.UI.MasterGridViewTemplate

    With RG_ManagerProfiles

      mt = .MasterTemplate

      ' The grid is read-only. All changes go through the Edit and Delete buttons.
      mt.AllowDragToGroup = False
      mt.AllowAddNewRow = False
      mt.AllowDeleteRow = False
      mt.AllowEditRow = False
      mt.ShowRowHeaderColumn = False
      mt.ShowColumnHeaders = True

      ' Only the columns defined below are shown. Each FieldName must match a TradeManager
      ' property, or that column stays blank.
      mt.AutoGenerateColumns = False
      mt.AllowCellContextMenu = False

      .ContextMenu = Nothing
      mt.Columns.Clear()

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Profile Name"
      col.Name = "ProfileName"
      col.Width = 300
      col.FieldName = "ProfileName"
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "AccountServer"
      col.Name = "AccountServer"
      col.FieldName = "AccountServer"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)


      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "AccountNumber"
      col.Name = "AccountNumber"
      col.FieldName = "AccountNumber"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft

      mt.Columns.Add(col)


      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Type"
      col.Name = "Type"
      col.FieldName = "Type"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Groups"
      col.Name = "Groups"
      col.FieldName = "Groups"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Symbol"
      col.Name = "Symbol"
      col.FieldName = "Symbol"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Portfolio"
      col.Name = "Portfolio"
      col.FieldName = "Portfolio"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Risk"
      col.Name = "Risk"
      col.FieldName = "Risk"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Indicator"
      col.Name = "Indicator"
      col.FieldName = "Indicator"
      col.Width = 120
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)

      col = New Telerik.WinControls.UI.GridViewTextBoxColumn()

      col.HeaderText = "Timeframe"
      col.Name = "Timeframe"
      col.FieldName = "Timeframe"
      col.Width = 100
      col.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
      mt.Columns.Add(col)


      colEdit = New Telerik.WinControls.UI.GridViewCommandColumn()
      colEdit.HeaderText = "Edit"
      colEdit.Name = "EditColumn"
      colEdit.DefaultText = "Edit"
      colEdit.UseDefaultText = True
      colEdit.Width = 100
      colEdit.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter

      mt.Columns.Add(colEdit)

      colDelete = New Telerik.WinControls.UI.GridViewCommandColumn()
      colDelete.HeaderText = "Delete"
      colDelete.Name = "DeleteColumn"
      colDelete.DefaultText = "Delete"
      colDelete.UseDefaultText = True
      colDelete.Width = 100
      colDelete.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter

      mt.Columns.Add(colDelete)

    End With

  End Sub

  Private Sub RG_ManagerProfiles_CommandCellClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RG_ManagerProfiles.CommandCellClick

    Dim tm As TradeManager
    Dim dlgres As Microsoft.VisualBasic.MsgBoxResult
    Dim frm As frmTradeManager
    Dim fr As DialogResult

    Try

      Dim cellARgs As Telerik.WinControls.UI.GridViewCellEventArgs = TryCast(e, Telerik.WinControls.UI.GridViewCellEventArgs)
      tm = CType(cellARgs.Row.DataBoundItem, TradeManager)

      ' Branching is on the header text, not the column Name ("EditColumn"/"DeleteColumn").
      ' Renaming either header silently disables its button.
      If cellARgs.Column.HeaderText = "Delete" Then
        dlgres = MsgBox("Delete " & tm.ProfileName, MsgBoxStyle.YesNo)

        ' Answering No leaves the grid untouched without reloading.
        If dlgres = MsgBoxResult.Yes Then
          Globals.DeleteTradeManager(tm.ProfileName)
          RG_ManagerProfiles_Configure()
          Return
        End If
      ElseIf cellARgs.Column.HeaderText = "Edit" Then

        frm = New frmTradeManager
        frm.TradeManager = tm
        fr = frm.ShowDialog(Me, enTradeManagerFormLoadMode.EditManager)

        If fr = DialogResult.Yes Then
          Globals.SaveTradeManagerProfile(frm.TradeManager)
        End If
        ' This reload runs whether or not the dialog returned Yes, so after closing, the grid
        ' always shows what is on disk.
        RG_ManagerProfiles_Configure()
      End If

    Catch ex As Exception
      GARRATOR.Base.Log.Instance.LogError(ex, "RG_ManagerProfiles_CommandCellClick", "")
    End Try

  End Sub

  Private Sub btnAddManagerProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddManagerProfile.Click

    Dim frm As New frmTradeManager

    frm.ShowDialog(Me, enTradeManagerFormLoadMode.SaveManager)

    ' Only Yes counts as acceptance. Any other result discards the new profile without saving or
    ' raising the event.
    If frm.DialogResult = DialogResult.Yes Then
      Globals.SaveTradeManagerProfile(frm.TradeManager)
      ' Raised after the save and before the reload, so listeners can already find the new file.
      RaiseEvent TradeManagerAdded()
      RG_ManagerProfiles_Configure()
    End If

  End Sub

  Private Sub RG_ManagerProfiles_Configure()

    Try

      ' A fresh list on each refresh replaces the whole data source rather than patching rows.
      Dim mgrs As New System.ComponentModel.BindingList(Of TradeManager)

      Dim FolderPath As String = IO.Path.Combine(Application.StartupPath, GARRATOR.Base.StringTable.TRADE_MANAGER_DIRECTORY)
      Dim di As New IO.DirectoryInfo(FolderPath)
      ' Every file in the folder becomes a row, whatever its extension. If the folder is missing,
      ' or any one file fails to load, the whole refresh stops and is logged, and the grid keeps
      ' its previous list.
      Dim aryFi As IO.FileInfo() = di.GetFiles()
      Dim fi As IO.FileInfo

      For i = 0 To aryFi.Length - 1

        fi = aryFi(i)
        mgrs.Add(Globals.LoadTradeManagerProfile(fi.FullName))
      Next

      Me.RG_ManagerProfiles.DataSource = mgrs
      Exit Sub

    Catch ex As Exception
      GARRATOR.Base.Log.Instance.LogError(ex, "Error refreshing trade manager profiles.", "")
    End Try


  End Sub

  Private Sub UC_TradeManagers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Skipped in the designer, where reading the profile folder from the host directory makes no
    ' sense.
    If Not DesignMode Then RG_ManagerProfiles_Configure()
  End Sub
End Class
