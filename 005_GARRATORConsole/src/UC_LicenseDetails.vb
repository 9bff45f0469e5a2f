''' <summary>
''' Labels are built in the designer partial; value labels start empty until Initialise shows the
''' licence status and this computer's hardware ID.
''' </summary>
Public Class UC_LicenseDetails
    Public Sub Initialise()
        lblLicenseStatus.Text = GARRATOR_License.GetLicenseStatusString(gApp.Validate().Status)
        lblHardwareID.Text = GARRATOR.Base.Globals.GetHardwareID()
        ' The table's designed width cut the hardware ID short: it grows to its labels.
        TableLayoutPanel1.AutoSize = True
    End Sub
End Class
