' Restores the account grid's default columns by deleting the stored layout file, rebuilding the
' grid and saving the new layout, logging any error.
Imports GARRATOR.Base

Partial Public Class UC_AccountGrid
    Inherits System.Windows.Forms.UserControl

    Private _BlockColumnsStore As Boolean

    Public Event LogItemEntity As LogItemEntityEventHandler
    Public Event DeleteOCO As DeleteOCOEventHandler

    Public Sub ResetColumns()
        Try
            _BlockColumnsStore = False
            System.IO.File.Delete(GARRATOR.Base.Paths.LayoutFile)
            Me.SetupGrid()
            SaveLayout()
            _BlockColumnsStore = True
        Catch ex As System.Exception
            Log.Instance.LogError(ex, "184961", "")
        End Try
    End Sub

End Class
