<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManualSetup
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents fbdMetaTraderInstall As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pnlStep2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlStep3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents chklstPaths As System.Windows.Forms.CheckedListBox

    ''' <summary>
    ''' The three steps of the wizard, one panel each filling the form (ControlPanel shows one);
    ''' each panel stacks its controls from the top. The labels' texts are not part of the source.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.fbdMetaTraderInstall = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlStep1 = New System.Windows.Forms.Panel() : Me.pnlStep2 = New System.Windows.Forms.Panel() : Me.pnlStep3 = New System.Windows.Forms.Panel()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox() : Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.chklstPaths = New System.Windows.Forms.CheckedListBox() : Me.checkedListPortfolios = New System.Windows.Forms.CheckedListBox()
        Me.btnBrowse = New Telerik.WinControls.UI.RadButton() : Me.btnReScanBroker = New Telerik.WinControls.UI.RadButton()
        Me.radbtnNext = New Telerik.WinControls.UI.RadButton() : Me.radbtnFinish = New Telerik.WinControls.UI.RadButton()
        Me.btnStep1Cancel = New Telerik.WinControls.UI.RadButton() : Me.btnStep2Previous = New Telerik.WinControls.UI.RadButton() : Me.btnStep2Next = New Telerik.WinControls.UI.RadButton()
        Me.lblFolderPath = New Telerik.WinControls.UI.RadLabel() : Me.lblTimeWarpHint = New Telerik.WinControls.UI.RadLabel() : Me.lblTitle2 = New Telerik.WinControls.UI.RadLabel()
        Me.lblHelp = New Telerik.WinControls.UI.RadLabel() : Me.lblHelp2 = New Telerik.WinControls.UI.RadLabel()
        Me.lblLineSeparator = New System.Windows.Forms.Panel() : Me.lblLineseparator2 = New System.Windows.Forms.Panel()
        Me.pbHelp = New System.Windows.Forms.PictureBox() : Me.pbHelp2 = New System.Windows.Forms.PictureBox()
        Me.dedicatedCheckBox = New System.Windows.Forms.CheckBox()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel9 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel10 = New Telerik.WinControls.UI.RadLabel() : Me.RadLabel11 = New Telerik.WinControls.UI.RadLabel()
        Me.SuspendLayout()
        Me.radbtnNext.Text = "Next" : Me.btnStep2Next.Text = "Next" : Me.btnStep2Previous.Text = "Previous"
        Me.btnStep1Cancel.Text = "Cancel" : Me.radbtnFinish.Text = "Finish" : Me.btnBrowse.Text = "Browse" : Me.btnReScanBroker.Text = "Rescan"
        Me.chklstPaths.Name = "chklstPaths" : Me.chklstPaths.Height = 150
        Me.lblLineSeparator.Height = 2 : Me.lblLineseparator2.Height = 2
        Me.pbHelp.Height = 0 : Me.pbHelp2.Height = 0 : Me.PictureBox6.Height = 0 : Me.PictureBox7.Height = 0
        Dim steps As System.Windows.Forms.Control()() = {
            New System.Windows.Forms.Control() {Me.RadLabel1, Me.RadLabel2, Me.RadLabel3, Me.lblHelp, Me.pbHelp, Me.chklstPaths, Me.btnReScanBroker, Me.lblLineSeparator, Me.radbtnNext, Me.btnStep1Cancel},
            New System.Windows.Forms.Control() {Me.lblTitle2, Me.RadLabel4, Me.RadLabel5, Me.lblHelp2, Me.pbHelp2, Me.PictureBox6, Me.lblFolderPath, Me.btnBrowse, Me.dedicatedCheckBox, Me.checkedListPortfolios, Me.lblLineseparator2, Me.btnStep2Previous, Me.btnStep2Next},
            New System.Windows.Forms.Control() {Me.RadLabel6, Me.RadLabel7, Me.RadLabel8, Me.RadLabel9, Me.RadLabel10, Me.RadLabel11, Me.lblTimeWarpHint, Me.PictureBox7, Me.radbtnFinish}}
        Dim panels As System.Windows.Forms.Panel() = {Me.pnlStep1, Me.pnlStep2, Me.pnlStep3}
        For i As Integer = 0 To 2
            panels(i).Dock = System.Windows.Forms.DockStyle.Fill
            For j As Integer = steps(i).Length - 1 To 0 Step -1
                steps(i)(j).Dock = System.Windows.Forms.DockStyle.Top
                panels(i).Controls.Add(steps(i)(j))
            Next
            Me.Controls.Add(panels(i))
        Next
        Me.ClientSize = New System.Drawing.Size(480, 400)
        Me.Name = "frmManualSetup"
        Me.ResumeLayout(False)
        AddHandler Me.Load, AddressOf Me.frmManualSetup_Load
        AddHandler Me.radbtnNext.Click, Sub() ControlPanel(2)
        AddHandler Me.btnStep2Previous.Click, Sub() ControlPanel(1)
        AddHandler Me.btnStep2Next.Click, Sub() ControlPanel(3)
        AddHandler Me.btnStep1Cancel.Click, Sub() Me.Close()
        AddHandler Me.radbtnFinish.Click, Sub() Me.Close()
    End Sub
End Class
