<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_ManualTrading
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
		Me.RadContextMenu1 = New Telerik.WinControls.UI.RadContextMenu(Me.components)
		Me.RadMenuItem1 = New Telerik.WinControls.UI.RadMenuItem()
		Me.RadContextMenuManager1 = New Telerik.WinControls.UI.RadContextMenuManager()
		Me.SuspendLayout()
		'
		'RadContextMenu1
		'
		Me.RadContextMenu1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.RadMenuItem1})
		'
		'RadMenuItem1
		'
		Me.RadMenuItem1.AccessibleDescription = "You can rearrange the trading panels by Drag and Drop"
		Me.RadMenuItem1.AccessibleName = "UC_Trading"
		Me.RadMenuItem1.Name = "RadMenuItem1"
		Me.RadMenuItem1.Text = "RadMenuItem1"
		Me.RadMenuItem1.Visibility = Telerik.WinControls.ElementVisibility.Visible
		'
		'UC_ManualTrading
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoScroll = True
		Me.BackColor = System.Drawing.Color.Transparent
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
		Me.DoubleBuffered = True
		Me.Name = "UC_ManualTrading"
		Me.Size = New System.Drawing.Size(864, 477)
		Me.ResumeLayout(False)

    End Sub
	Friend WithEvents RadContextMenu1 As Telerik.WinControls.UI.RadContextMenu
	Friend WithEvents RadContextMenuManager1 As Telerik.WinControls.UI.RadContextMenuManager
	Friend WithEvents RadMenuItem1 As Telerik.WinControls.UI.RadMenuItem

End Class
