Partial Class frmTradeManager
    Inherits Telerik.WinControls.UI.RadForm

    Friend WithEvents txtProfileName As System.Windows.Forms.TextBox
    Friend WithEvents cboProfile As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlTicketNumber As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlTrailingStopLoss As System.Windows.Forms.Panel
    Friend WithEvents pnlStopLossMove As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents err1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents pctStopLossMove1 As System.Windows.Forms.PictureBox
    Friend WithEvents pctboxStopLossMove2 As System.Windows.Forms.PictureBox
    Friend WithEvents pctboxBreakEven As System.Windows.Forms.PictureBox
    Friend WithEvents pctboxTrailingStop As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtLotsRemaining As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtOrderPercentRemaining As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblLotSize As Telerik.WinControls.UI.RadLabel
    Friend WithEvents lblProfileName As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel10 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents radtxtTPLotPercent1 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents radtxtTPLotPercent4 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents radtxtTPLotPercent2 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents radtxtTPLotPercent3 As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents lblLoadProfile As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel
End Class
