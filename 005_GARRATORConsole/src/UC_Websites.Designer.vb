Imports GARRATOR.Base

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_Websites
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

    Friend WithEvents RadTabStrpNews As Telerik.WinControls.UI.RadPageView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RadTabStrpNews = New Telerik.WinControls.UI.RadPageView()
        CType(Me.RadTabStrpNews, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        ' 
        ' RadTabStrpNews
        ' 
        Me.RadTabStrpNews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadTabStrpNews.Location = New System.Drawing.Point(0, 0)
        Me.RadTabStrpNews.Name = "RadTabStrpNews"
        Me.RadTabStrpNews.Size = New System.Drawing.Size(622, 350)
        Me.RadTabStrpNews.TabIndex = 5
        ' 
        ' UC_Websites
        ' 
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RadTabStrpNews)
        Me.Name = ""
        Me.Size = New System.Drawing.Size(622, 350)
        CType(Me.RadTabStrpNews, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
