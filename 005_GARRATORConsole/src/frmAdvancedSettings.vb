Imports System.Reflection
Imports GARRATOR.Base

''' <summary>
''' Every setting (the public fields of Settings that are text, numbers or flags) as a name/value
''' grid; Save writes the edited values back and stores the settings.
''' </summary>
Public Class frmAdvancedSettings
    Inherits Telerik.WinControls.UI.RadForm

    Private ReadOnly grid As New DataGridView() With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private WithEvents btnSave As New Button() With {.Text = "Save", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Advanced settings"
        ClientSize = New Size(560, 600)
        grid.Columns.Add("Setting", "Setting")
        grid.Columns.Add("Value", "Value")
        grid.Columns(0).ReadOnly = True
        For Each field In Fields()
            grid.Rows.Add(field.Name, Convert.ToString(field.GetValue(Settings.Instance), Globalization.CultureInfo.InvariantCulture))
        Next
        Controls.Add(grid)
        Controls.Add(btnSave)
    End Sub

    Private Shared Function Fields() As IEnumerable(Of FieldInfo)
        Return GetType(Settings).GetFields(BindingFlags.Public Or BindingFlags.Instance).Where(Function(f) f.FieldType.IsPrimitive OrElse f.FieldType Is GetType(String))
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            For Each row As DataGridViewRow In grid.Rows
                Dim field = GetType(Settings).GetField(CStr(row.Cells(0).Value))
                field.SetValue(Settings.Instance, Convert.ChangeType(If(row.Cells(1).Value, ""), field.FieldType, Globalization.CultureInfo.InvariantCulture))
            Next
            Settings.Save()
            Close()
        Catch ex As FormatException
            MessageBox.Show(Me, ex.Message, Text)
        End Try
    End Sub
End Class
