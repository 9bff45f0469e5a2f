Imports GARRATOR.Base

''' <summary>
''' The application context that Main runs: checks the licence first and, without a valid one,
''' shows the licence state in frmLicense; otherwise prepares the shared managers and shows
''' frmMain. The program ends when the form it shows is closed.
''' </summary>
Public Class GARRATORContext
    Inherits ApplicationContext

    Public Shared ReadOnly Property Instance As GARRATORContext

    Public ReadOnly Property DeviceNumber As String
    Public ReadOnly Property ReloadSession As Boolean

    Public Shared Sub InitializeInstance(deviceNumber As String, reloadSession As Boolean)
        _Instance = New GARRATORContext(deviceNumber, reloadSession)
    End Sub

    Private Sub New(deviceNumber As String, reloadSession As Boolean)
        _DeviceNumber = deviceNumber
        _ReloadSession = reloadSession
        ' Log and the other gated classes can't be touched before this check: without a licence
        ' they refuse to construct.
        If Not IsLicensed() Then
            MainForm = New frmLicense()
            Return
        End If
        Try
            ' The managers raise their events through SyncManager, which needs a control whose
            ' handle lives on this (the UI) thread.
            Dim sync As New Control()
            Dim handle As IntPtr = sync.Handle
            SyncManager.Init(sync)
            MtConnectionManager.Init()
            MainForm = New frmMain()
        Catch ex As Exception When TypeOf ex Is ComponentModel.LicenseException OrElse TypeOf ex Is TypeInitializationException
            ' The classes behind the product's licence providers refuse as well: same outcome.
            MainForm = New frmLicense()
        End Try
    End Sub

    Private Shared Function IsLicensed() As Boolean
        Try
            Return GARRATOR_License.GetCurrentLicense() IsNot Nothing AndAlso GARRATOR_License.ValidateLicense(True).Success
        Catch ex As Exception
            ' A licence that can't be read or checked counts as none.
            Return False
        End Try
    End Function

End Class
