Partial Class frmManualSetup
    Inherits System.Windows.Forms.Form

    Private WithEvents btnBrowse As Telerik.WinControls.UI.RadButton
    Private WithEvents lblFolderPath As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblTimeWarpHint As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblTitle2 As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblLineseparator2 As System.Windows.Forms.Panel
    Private WithEvents lblLineSeparator As System.Windows.Forms.Panel
    Private WithEvents pbHelp2 As System.Windows.Forms.PictureBox
    Private WithEvents lblHelp2 As Telerik.WinControls.UI.RadLabel
    Private WithEvents pbHelp As System.Windows.Forms.PictureBox
    Private WithEvents btnReScanBroker As Telerik.WinControls.UI.RadButton
    Private WithEvents lblHelp As Telerik.WinControls.UI.RadLabel
    Private WithEvents dedicatedCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents checkedListPortfolios As System.Windows.Forms.CheckedListBox

End Class
