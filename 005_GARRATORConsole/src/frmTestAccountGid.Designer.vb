<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestAccountGid
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.UC_AccountGrid1 = New GARRATOR.Console.UC_AccountGrid()
        Me.RadGridView1 = New Telerik.WinControls.UI.RadGridView()
        Me.RadContextMenu1 = New Telerik.WinControls.UI.RadContextMenu(Me.components)
        Me.UcTest1 = New GARRATOR.Console.UCTest()
        CType(Me.RadGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UC_AccountGrid1
        '
        Me.UC_AccountGrid1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.UC_AccountGrid1.Location = New System.Drawing.Point(12, 12)
        Me.UC_AccountGrid1.Name = "UC_AccountGrid1"
        Me.UC_AccountGrid1.Size = New System.Drawing.Size(446, 227)
        Me.UC_AccountGrid1.TabIndex = 0
        '
        'RadGridView1
        '
        Me.RadGridView1.Location = New System.Drawing.Point(473, 12)
        Me.RadGridView1.Name = "RadGridView1"
        Me.RadGridView1.Size = New System.Drawing.Size(379, 227)
        Me.RadGridView1.TabIndex = 1
        Me.RadGridView1.Text = "RadGridView1"
        '
        'UcTest1
        '
        Me.UcTest1.Location = New System.Drawing.Point(14, 245)
        Me.UcTest1.Name = "UcTest1"
        Me.UcTest1.Size = New System.Drawing.Size(838, 257)
        Me.UcTest1.TabIndex = 2
        '
        'frmTestAccountGid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(864, 592)
        Me.Controls.Add(Me.UcTest1)
        Me.Controls.Add(Me.RadGridView1)
        Me.Controls.Add(Me.UC_AccountGrid1)
        Me.Name = "frmTestAccountGid"
        Me.Text = "frmTestAccountGid"
        CType(Me.RadGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UC_AccountGrid1 As GARRATOR.Console.UC_AccountGrid
    Friend WithEvents RadGridView1 As Telerik.WinControls.UI.RadGridView
    Friend WithEvents RadContextMenu1 As Telerik.WinControls.UI.RadContextMenu
    Friend WithEvents UcTest1 As GARRATOR.Console.UCTest
End Class
