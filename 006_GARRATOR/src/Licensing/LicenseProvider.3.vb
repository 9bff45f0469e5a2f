Imports Protection
Imports eW69ISp6NTL9La0bJt

Namespace Licensing
Partial Friend Class LicenseProvider
    Inherits System.ComponentModel.LicenseProvider

    ''' <summary>The lock the verification checks hold while they count and store.</summary>
    Friend Shared ReadOnly SyncRoot As New Object()

    ''' <summary>The registry product name and the product ID: hidden strings, not in the source.</summary>
    Friend Shared RegistryProductName As String = ""
    Friend Shared ProductId As String = ""

    ''' <summary>The instance whose licence was last granted; ValidateLicense checks it again.</summary>
    Private Shared _licensedInstance As Object

    ''' <summary>Hidden strings of the verification record store and of the message placeholders.</summary>
    Friend Class LicenseSettings
        Friend Shared RegistryPath As Object = ""
        Friend Shared LicenseFileName As String = ""
        Friend Shared DateToken As String = ""
        Friend Shared NowToken As String = ""
    End Class

    ''' <summary>Counts the verification checks made after the verification date.</summary>
    Friend Class LicenseMonitor
        Friend Shared Instance As LicenseMonitor
        Friend VerificationCount As Integer
    End Class

    ''' <summary>Per-machine storage (HKLM) is not used: the record is kept per user.</summary>
    Friend Shared Function IsPerMachine() As Boolean
        Return False
    End Function

    Friend Shared Function GetLicensedInstance() As Object
        Return _licensedInstance
    End Function

    ''' <summary>Checks the licence of instance again; throws LicenseException when it is refused.</summary>
    Friend Shared Sub ValidateLicense(ByVal instance As Object, ByVal mode As Integer)
        If instance IsNot Nothing Then
            System.ComponentModel.LicenseManager.Validate(instance.GetType(), instance)
        End If
    End Sub

    ''' <summary>Shows the licence state of this run to the user, over the given window.</summary>
    Friend Shared Sub ShowLicenseDialog(ByVal owner As IntPtr, ByVal modal As Boolean)
        Dim license As Object = GetCurrentLicense()
        Dim status As String = If(license Is Nothing, "", GetLicenseStatus(license).ToString())
        MessageBox.Show(Control.FromHandle(owner), status)
    End Sub

    Friend Shared Sub ShowMessage(ByVal message As Object)
        eiowYSLuNgTwMUVuTd.ShowMessage(message)
    End Sub

    ' The helpers of the verification checks: Protection.LicenseCore's and eiowYSLuNgTwMUVuTd's
    ' under the names the checks use.
    Friend Shared Function GetCurrentLicense() As Object
        Return LicenseCore.GetCurrentLicense()
    End Function

    Friend Shared Sub SetLicenseStatus(ByVal data As Object, ByVal status As LicenseStatusTypes.StatusKind)
        LicenseCore.SetLicenseStatus(data, status)
    End Sub

    Friend Shared Function GetLicenseStatus(ByVal data As Object) As LicenseStatusTypes.StatusKind
        Return LicenseCore.GetLicenseStatus(data)
    End Function

    Friend Shared Function GetLicenseLocation(ByVal data As Object) As LicenseLocationTypes.LocationKind
        Return LicenseCore.GetLicenseLocation(data)
    End Function

    Friend Shared Sub SetHddStatus(ByVal data As Object, ByVal status As LicenseStatusTypes.StatusKind)
        LicenseCore.SetLicenseStatusHdd(data, status)
    End Sub

    Friend Shared Sub SetExternalAssemblyStatus(ByVal data As Object, ByVal status As LicenseStatusTypes.StatusKind)
        LicenseCore.SetLicenseStatusExternalAssembly(data, status)
    End Sub

    Friend Shared Function GetProcess() As Object
        Return LicenseCore.GetCurrentProcessRef()
    End Function

    Friend Shared Function GetMainWindowHandle(ByVal process As Object) As IntPtr
        Return LicenseCore.ProcessMainWindowHandle(process)
    End Function

    Friend Shared Sub DisplayMessage(ByVal message As Object)
        LicenseCore.CallShowMessage(message)
    End Sub

    Friend Shared Function GetFolderPath(ByVal folder As Environment.SpecialFolder) As Object
        Return LicenseCore.GetFolderPath(folder)
    End Function

    Friend Shared Function PathExists(ByVal path As Object) As Boolean
        Return LicenseCore.FileExists(path)
    End Function

    Friend Shared Sub CloseStream(ByVal stream As Object)
        LicenseCore.StreamClose(stream)
    End Sub

    Friend Shared Sub WriteToStream(ByVal stream As Object, ByVal buffer As Object, ByVal offset As Integer, ByVal count As Integer)
        eiowYSLuNgTwMUVuTd.WriteToStream(stream, buffer, offset, count)
    End Sub

    Friend Shared Function GetTextLength(ByVal text As Object) As Integer
        Return eiowYSLuNgTwMUVuTd.GetStringLength(text)
    End Function

    Friend Shared Function GetDirectoryName(ByVal path As Object) As Object
        Return eiowYSLuNgTwMUVuTd.GetDirectoryName(path)
    End Function

    Friend Shared Function BuildFilePath(ByVal first As Object, ByVal second As Object, ByVal third As Object) As Object
        Return eiowYSLuNgTwMUVuTd.ConcatThree(first, second, third)
    End Function

    Friend Shared Function GetEncoding() As Object
        Return eiowYSLuNgTwMUVuTd.LoadUnicodeEncoding()
    End Function

    Friend Shared Function ToBytes(ByVal textEncoding As Object, ByVal text As Object) As Object
        Return eiowYSLuNgTwMUVuTd.EncodeString(textEncoding, text)
    End Function

    Friend Shared Function ReplaceText(ByVal text As Object, ByVal oldValue As Object, ByVal newValue As Object) As Object
        Return eiowYSLuNgTwMUVuTd.ReplaceText(text, oldValue, newValue)
    End Function

    Friend Shared Sub SaveLicenseCopy(ByVal folder As Object, ByVal fileName As Object, ByVal data As Object)
        eiowYSLuNgTwMUVuTd.e62EbwOEo(folder, fileName, data)
    End Sub

    ''' <summary>True when the first date is on or after the second.</summary>
    Friend Shared Function CompareCheckDates(ByVal first As DateTime, ByVal second As DateTime) As Boolean
        Return eiowYSLuNgTwMUVuTd.epRsk1euDHKsEZG8n1U(first, second)
    End Function

    Partial Friend Class ActivationService
        Public Event GetLicenseDetailsCompleted(ByVal sender As Object, ByVal e As GetLicenseDetailsCompletedEventArgs)
    End Class

    Partial Friend Class GetLicenseDetailsCompletedEventArgs
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
    End Class

    ''' <summary>What the verification checks do when a licence is due for verification or expires.</summary>
    Friend Class LicenseOptions
        Friend RecheckOnExpiry As Boolean
        Friend UseLicenseDialog As Boolean
        Friend ExpiredMessage As Object = ""
        ''' <summary>The date by which the licence must have been verified.</summary>
        Friend VerificationDate As DateTime
        Friend ContinuousLicenseVerification As Boolean
        Friend ShowVerifiedMessage As Boolean
        Friend VerifiedMessage As Object = ""
    End Class

    ''' <summary>
    ''' The stored verification record (the evaluation state record): NextCheck is the date it
    ''' was last checked; Encrypt gives the record in its stored, encrypted form.
    ''' </summary>
    Friend Class LicenseRecord
        Inherits eW69ISp6NTL9La0bJt.eiowYSLuNgTwMUVuTd.eAyVIrJUGPCdBYnpdM

        Friend Property NextCheck As DateTime
            Get
                Return emPiLmSKp
            End Get
            Set(ByVal value As DateTime)
                emPiLmSKp = value
            End Set
        End Property

        Friend Function Encrypt(ByVal key As Byte(), ByVal salt As Byte()) As String
            Return eb5g6pP0k(key, salt)
        End Function
    End Class
End Class
End Namespace
