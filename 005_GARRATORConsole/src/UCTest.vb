''' <summary>The test control of frmTestAccountGid: one grid filling the control.</summary>
Public Class UCTest
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents RadGridView1 As Telerik.WinControls.UI.RadGridView

    Public Sub New()
        RadGridView1 = New Telerik.WinControls.UI.RadGridView()
        RadGridView1.Name = "RadGridView1"
        RadGridView1.Dock = DockStyle.Fill
        Controls.Add(RadGridView1)
    End Sub
End Class
