<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_AccountsTree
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

    Friend WithEvents treeAccounts As Telerik.WinControls.UI.RadTreeView
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.treeAccounts = New Telerik.WinControls.UI.RadTreeView()
        CType(Me.treeAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'treeAccounts
        '
        Me.treeAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeAccounts.Location = New System.Drawing.Point(0, 0)
        Me.treeAccounts.Name = "treeAccounts"
        Me.treeAccounts.Size = New System.Drawing.Size(158, 237)
        Me.treeAccounts.TabIndex = 0
        '
        'UC_AccountsTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.treeAccounts)
        Me.Name = "UC_AccountsTree"
        Me.Size = New System.Drawing.Size(158, 237)
        CType(Me.treeAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
