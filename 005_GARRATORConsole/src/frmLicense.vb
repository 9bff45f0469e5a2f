' Shows a read-only licence dialog: caption and value label pairs are filled from the
' application's licence object, the translator's text table and the hardware ID, and a button
' closes it. The constructor must run first, because it points the named label fields at controls
' created by InitializeComponent and lays them out. The Load handler then calls RenderLicense,
' which maps the licence status and type enums to translated texts and copies five licence fields.
' After that the handler overwrites the status and hardware-ID values itself. Errors are logged as
' trace warnings or blank the fields, and the dialog still opens.
Imports GARRATOR.APIClient.My.Resources
Imports GARRATOR.APIClient

Partial Public Class frmLicense
    Inherits Telerik.WinControls.UI.RadForm

    ''' <summary>
    ''' Each of these WithEvents fields is only an alias, assigned in the constructor to a label or
    ''' button from InitializeComponent, and is Nothing until then.
    ''' </summary>
    Private WithEvents lblLicenseDetails As Telerik.WinControls.UI.RadLabel
    Private WithEvents btnClose As Telerik.WinControls.UI.RadButton
    Private WithEvents lblHardwareIDValue As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblHadwareLocked As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblLicenseStatus As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblStatus As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblHardwareLockedValue As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblHardwareID As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblVersionValue As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblVersion As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblEndDate As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblStartDate As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblStartDateLabel As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblEndDateLabel As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblLicenseType As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblLicenseTypeValue As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblUser As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblUserLabel As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblLicenseID As Telerik.WinControls.UI.RadLabel
    Private WithEvents lblLicenseIDLabel As Telerik.WinControls.UI.RadLabel

#Region "Method"
    ''' <summary>
    ''' Fills the type, version and licence-field labels. When autoRefresh is True and the app
    ''' reports OK, it first requests a fresh licence status for the current company. The whole body
    ''' is skipped when the translator table lacks key 48, which leaves the labels as they were.
    ''' </summary>
    Private Sub RenderLicense(ByVal autoRefresh As Boolean)

        Debug.WriteLine("Render License")
        If translator.lang.ContainsKey(48) Then
            Try
                ' This uses And rather than AndAlso, so IsOK is called even when autoRefresh is
                ' False. A failed refresh is only logged, and the old status is shown.
                If (gApp.IsOK() And autoRefresh) Then
                    Try
                        gApp.UpdateLicenseStatus(frmMain.GetCompanyId())
                    Catch ex As Exception
                        Trace.TraceWarning(translator.lang(49130) & ex.ToString())
                    End Try
                End If
                Dim status As String
                Dim licenseType As String
                ' Any status not listed takes the Case Else text, and so does any type in the next
                ' Select.
                Select Case gApp.GetLicenseStatus()
                    Case ELicenseStatus.VALID
                        status = translator.lang(49178)
                    Case ELicenseStatus.DEMO
                        status = translator.lang(49216)
                    Case ELicenseStatus.EXPIRED
                        status = translator.lang(49226)
                    Case Else
                        status = translator.lang(49244)
                End Select

                Select Case gApp.GetLicenseType()
                    Case ELicenseType.FREE
                        licenseType = translator.lang(49254)
                    Case ELicenseType.Product
                        licenseType = translator.lang(49280)
                    Case ELicenseType.ProductDemo
                        licenseType = translator.lang(49320)
                    Case ELicenseType.DLL
                        licenseType = translator.lang(49354)
                    Case ELicenseType.DLLDemo
                        licenseType = translator.lang(49398)
                    Case ELicenseType.ICM
                        licenseType = translator.lang(49436)
                    Case ELicenseType.P2PAIR
                        licenseType = translator.lang(49456)
                    Case ELicenseType.VPS
                        licenseType = translator.lang(49504)
                    Case ELicenseType.MAMIFX
                        licenseType = translator.lang(49530)
                    Case ELicenseType.MAMTRADER
                        licenseType = translator.lang(49556)
                    Case Else
                        licenseType = translator.lang(49608)
                End Select
                ' Type and status share one value label: the type text, then a translated
                ' separator, then the status text.
                Me.lblLicenseTypeValue.Text = licenseType & translator.lang(49618) & status
                ' The version row shows the result of the version comparison. On a match the value
                ' label shows the current version string.
                If gApp.CompareToCurrentVersionAtMydomain() Then
                    DirectCast(Me.lblVersion, Control).Text = translator.lang(49624)
                    Me.lblVersionValue.Text = GetCurrentVersion()
                Else
                    DirectCast(Me.lblVersion, Control).Text = translator.lang(49640)
                    Me.lblVersionValue.Text = translator.lang(49662)
                End If

            Catch ex As Exception
                ' A failure anywhere above is only logged, and the licence fields below are still
                ' attempted.
                Trace.TraceWarning(translator.lang(49688) & ex.ToString())
            End Try


            '' Update information to client
            Try
                ' Each field is read by a translated key from a separate GetCurrentLicense call.
                ' If any read fails, the catch blanks all five labels, including ones already set.
                Me.lblHardwareIDValue.Text = gApp.GetCurrentLicense().Item(translator.lang(49736)).ToString()
                Me.lblStartDate.Text = gApp.GetCurrentLicense().Item(translator.lang(49760)).ToString()
                Me.lblEndDate.Text = gApp.GetCurrentLicense().Item(translator.lang(49780)).ToString()
                Me.lblUser.Text = gApp.GetCurrentLicense().Item(translator.lang(49808)).ToString()
                Me.lblLicenseID.Text = gApp.GetCurrentLicense().Item(translator.lang(49828)).ToString()
            Catch ex As Exception
                Me.lblHardwareIDValue.Text = String.Empty
                Me.lblStartDate.Text = String.Empty
                Me.lblEndDate.Text = String.Empty
                Me.lblUser.Text = String.Empty
                Me.lblLicenseID.Text = String.Empty
            End Try

        End If
    End Sub
#End Region

#Region "Event"
    ''' <summary>
    ''' Runs on Load despite its name, and the order of steps matters. The assembly version is
    ''' written first, so it remains when RenderLicense skips its body or fails before the version
    ''' row. The hardware ID from GetHardwareID is written last, so it replaces the ID copied from
    ''' the licence.
    ''' </summary>
    Private Sub OnLicenseChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblVersionValue.Text = My.Application.Info.Version.ToString()
        ' False skips the licence status refresh when the dialog opens.
        RenderLicense(False)
        ' The licence status in plain words, and this computer's hardware ID that a licence is bound to.
        Me.lblLicenseStatus.Text = GARRATOR_License.GetLicenseStatusString(gApp.Validate().Status)
        Me.lblHardwareIDValue.Text = Base.Globals.GetHardwareID()
    End Sub
    ''' <summary>
    ''' Bound through the btnClose alias, so it runs on btnOK clicks only because the constructor
    ''' assigns btnOK to that WithEvents field.
    ''' </summary>
    Private Sub closeWindow(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
#End Region

#Region "Constructor"
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' The labels and the button that InitializeComponent creates, under the names this code uses,
        ' one caption and value per row of tlpLicense.
        lblLicenseDetails = lblInfo : btnClose = btnOK
        ' Rows in order are type, status, version, hardware ID, hardware locked, start date, end
        ' date, user and licence ID.
        lblLicenseType = lblCaption1 : lblLicenseTypeValue = lblValue1
        lblStatus = lblCaption2 : lblLicenseStatus = lblValue2
        lblVersion = lblCaption3 : lblVersionValue = lblValue3
        lblHardwareID = lblCaption4 : lblHardwareIDValue = lblValue4
        lblHadwareLocked = lblCaption5 : lblHardwareLockedValue = lblValue5
        lblStartDateLabel = lblCaption6 : lblStartDate = lblValue6
        lblEndDateLabel = lblCaption7 : lblEndDate = lblValue7
        lblUserLabel = lblCaption8 : lblUser = lblValue8
        lblLicenseIDLabel = lblCaption9 : lblLicenseID = lblValue9
        ' The layout that frmLicense.resx would hold besides the texts.
        tlpLicense.ColumnCount = 2 : tlpLicense.RowCount = 9 : tlpLicense.Dock = DockStyle.Fill
        ' AutoSize lets each label grow to fit its text inside its table cell.
        For Each label As Control In tlpLicense.Controls
            label.AutoSize = True
        Next
        ' Bringing the Fill-docked table to the front makes it dock last, so it takes the space
        ' left between the top label and the bottom button.
        lblInfo.Dock = DockStyle.Top : btnOK.Dock = DockStyle.Bottom : tlpLicense.BringToFront()
        Me.ClientSize = New Size(440, 300)
    End Sub
#End Region
End Class
