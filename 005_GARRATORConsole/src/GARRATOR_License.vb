Imports GARRATOR.Base

Public Class GARRATOR_License
    ''' <summary>
    ''' The license file is expected beside the running executable, under the file name held in
    ''' Constants.LicenseFileName.
    ''' </summary>
    Public Shared Function LicenseFileLocation() As String
        Return System.IO.Path.Combine(My.Application.Info.DirectoryPath, Constants.LicenseFileName)
    End Function
    Public Shared Function LicenseFileExists() As Boolean
        ' Any exception raised while building the path or probing the file is reported as "no
        ' file", so callers only ever see True or False.
        Try
            If IO.File.Exists(LicenseFileLocation) = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads the license file into Console so that Console.CurrentLicense is populated, which
    ''' ValidateLicense depends on; returns Nothing when the file is absent or loading fails, and
    ''' only the failure case is logged.
    ''' </summary>
    Public Shared Function GetCurrentLicense() As ConsoleLicenseStatus.LicenseStatus
        Try
            If LicenseFileExists() = True Then
                Console.LoadLicense(LicenseFileLocation)
                Return Console.CurrentLicense
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Log.Instance.LogError(ex, "GARRATOR.Console.GARRATOR_License", "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns a status value into display text; any value not listed, including one added to the
    ''' enum later, falls through to "Unknown - Not Licensed".
    ''' </summary>
    Public Shared Function GetLicenseStatusString(ByVal status As ConsoleLicenseStatus.enLicenseStatus) As String
        Select Case status
            Case ConsoleLicenseStatus.enLicenseStatus.FailedValidation
                Return "Failed Validation"
            Case ConsoleLicenseStatus.enLicenseStatus.HardwareFailed
                Return "Hardware Change Detected"
            Case ConsoleLicenseStatus.enLicenseStatus.FullLicense
                Return "Full License"
            Case ConsoleLicenseStatus.enLicenseStatus.NotLicensed
                Return "No License Available"
            Case ConsoleLicenseStatus.enLicenseStatus.TrialAvailable
                Return "Trial Available"
            Case ConsoleLicenseStatus.enLicenseStatus.TrialExpired
                Return "Trial Expired"
            Case ConsoleLicenseStatus.enLicenseStatus.TrialLicense
                Return "Trial License"
            Case ConsoleLicenseStatus.enLicenseStatus.WaitingValidation
                Return "Downloading License Updates"
            Case ConsoleLicenseStatus.enLicenseStatus.LicenseExpired
                Return "License Expired"
            Case ConsoleLicenseStatus.enLicenseStatus.ExecutionsExpired
                Return "Executions Expired"
            Case Else
                Return "Unknown - Not Licensed"
        End Select
    End Function
    ''' <summary>
    ''' Turns a license location into a short display label; unmatched locations return "Unknown".
    ''' </summary>
    Public Shared Function GetLicenseLocationString(ByVal Location As ConsoleLicenseStatus.enLicenseLocation) As String
        Select Case Location
            Case ConsoleLicenseStatus.enLicenseLocation.Server
                Return "Server"
            Case ConsoleLicenseStatus.enLicenseLocation.LocalMachine
                Return "Local PC"
            Case ConsoleLicenseStatus.enLicenseLocation.MobileDevice
                Return "iPhone"
            Case Else
                Return "Unknown"
        End Select
    End Function
    ''' <summary>
    ''' Checks run in order (full license, hardware, expiration, executions) on the same result, so
    ''' a later failing check overwrites Status and FailReason from an earlier one. Only the
    ''' hardware check can set Success to True for a local license; the later checks can only clear
    ''' it. ShowMessages controls only the message boxes, not the returned result.
    ''' </summary>
    Public Shared Function ValidateLicense(ByVal ShowMessages As Boolean) As LicenseValidationResult
        Dim result As New LicenseValidationResult
        Dim hardwareValid As Boolean
        Dim informationFound As Boolean
        Dim hardwareMessage As String
        Dim expirationDaysCurrent As Integer
        Dim expirationDays As Integer
        Dim expirationMessage As String
        Dim executionsCurrent As Integer
        Dim executions As Integer
        Dim executionsMessage As String
        Dim licenseInformation As String

        With result
            ' These defaults are what the caller gets when no license is loaded.
            .Success = False
            .Status = ConsoleLicenseStatus.enLicenseStatus.NotLicensed
            .FailReason = "No License Available"
            If Console.CurrentLicense Is Nothing Then Return result
            .Status = Console.CurrentLicense.LicenseStatus
            ' A Server license gets no further checks, so it succeeds only if its stored status is
            ' already FullLicense; otherwise this "not completed" reason is returned.
            .FailReason = "License validation has not been completed."
            If Console.CurrentLicense.LicenseStatus = ConsoleLicenseStatus.enLicenseStatus.FullLicense Then
                .Success = True
                .Status = ConsoleLicenseStatus.enLicenseStatus.FullLicense
                .FailReason = ""
            End If

            If Console.CurrentLicense.LicenseLocation = ConsoleLicenseStatus.enLicenseLocation.LocalMachine Then
                'Check to see hardware ID is valid
                If Console.CurrentLicense.HardwareLock_Enabled = True Then
                    hardwareValid = False
                    informationFound = True
                    licenseInformation = String.Empty
                    ' A missing "LicenseVersion" entry, or any error reading it, is taken to mean
                    ' the license is in the older format and needs upgrading.
                    Try
                        licenseInformation = Console.CurrentLicense.LicenseInformation("LicenseVersion").ToString
                    Catch ex As Exception
                        informationFound = False
                    End Try
                    If Not informationFound Then
                        .LicenseUpgradeRequired = True
                    End If
                    ' Either of two hardware ID forms is accepted. Matching the second form also
                    ' flags an upgrade, so an older license still validates but is marked for
                    ' reissue.
                    If Base.Globals.GetHardwareID = Console.CurrentLicense.HardwareID Then
                        hardwareValid = True
                    End If
                    If HardwareIdentifier.GetHardwareID(True, True, True, True, True, True) = Console.CurrentLicense.HardwareID Then
                        .LicenseUpgradeRequired = True
                        hardwareValid = True
                    End If
                    If hardwareValid Then
                        .Success = True
                        ' A valid hardware match yields TrialLicense for trial-restricted licenses
                        ' and FullLicense otherwise, ignoring the stored status.
                        If Console.CurrentLicense.TrialRestricted = True Then
                            .Status = ConsoleLicenseStatus.enLicenseStatus.TrialLicense
                        Else
                            .Status = ConsoleLicenseStatus.enLicenseStatus.FullLicense
                        End If
                        .FailReason = ""
                    Else
                        hardwareMessage = String.Format("The hardware of this computer has changed since last time when the product is run.")
                        ' The result fields below are set whether or not the message box is shown.
                        If ShowMessages = True Then MessageBox.Show(hardwareMessage, "Hardware changed", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                        .Success = False
                        .Status = ConsoleLicenseStatus.enLicenseStatus.HardwareFailed
                        .FailReason = "The hardware of this computer has changed since last time when the product is run."
                    End If
                Else
                    .Success = False
                    .Status = ConsoleLicenseStatus.enLicenseStatus.HardwareFailed
                    .FailReason = "The license is not locked to this computer."
                End If

                'Check for the time restriction.
                If Console.CurrentLicense.ExpirationDays_Enabled = True Then
                    expirationDays = Console.CurrentLicense.ExpirationDays
                    expirationDaysCurrent = Console.CurrentLicense.ExpirationDays_Current
                    ' The check is strictly greater, so the last allowed day still passes: with
                    ' ExpirationDays = 30, a current count of 30 is valid and 31 expires.
                    If expirationDaysCurrent > expirationDays Then
                        ' The message reports the allowed day count (ExpirationDays), not the
                        ' current count.
                        expirationMessage = String.Format("The licence has expired after {0} days. Please renew your licence.", expirationDays)
                        If ShowMessages = True Then MessageBox.Show(expirationMessage, "Expired licence", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                        .Success = False
                        .Status = ConsoleLicenseStatus.enLicenseStatus.LicenseExpired
                        .FailReason = expirationMessage
                    End If
                End If

                'Check executions branch
                If Console.CurrentLicense.Executions_Enabled = True Then
                    executions = Console.CurrentLicense.Executions
                    executionsCurrent = Console.CurrentLicense.Executions_Current
                    ' The check is strictly greater, as for days: with Executions = 100, the 100th
                    ' run passes and the 101st fails.
                    If executionsCurrent > executions Then
                        executionsMessage = String.Format("All licensed executions for your period have been used.", executionsCurrent, executions)
                        If ShowMessages = True Then MessageBox.Show(executionsMessage, "Executions expired", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                        .Success = False
                        .Status = ConsoleLicenseStatus.enLicenseStatus.ExecutionsExpired
                        .FailReason = executionsMessage
                    End If
                End If
            ElseIf Console.CurrentLicense.LicenseLocation = ConsoleLicenseStatus.enLicenseLocation.MobileDevice Then
                .Success = False
                .FailReason = "No License Available"
                .Status = ConsoleLicenseStatus.enLicenseStatus.NotLicensed
            End If
        End With
        ' Locations other than LocalMachine and MobileDevice reach here with only the FullLicense
        ' check applied.
        Return result
    End Function
End Class
