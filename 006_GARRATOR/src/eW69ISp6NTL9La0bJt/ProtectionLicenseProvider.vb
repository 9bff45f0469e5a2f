' Counts how many days a trial has been used and enforces its expiry. Each monitor keeps the trial
' settings, a mutable trial state, and the key and IV used to encrypt that state. CheckTrial has a
' TimerCallback-compatible signature and is meant to run from the timer held in CheckTimer. It
' adds the days elapsed since the last check and saves the encrypted state to three places: the
' registry, beside the licensed assembly, and the common application data folder. Once the day
' count passes the allowance, it marks the current license expired. All of this runs under
' ProtectionLicenseProvider.SyncRoot so checks cannot overlap.
Imports Microsoft.Win32
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Management
Imports System.Text

Namespace eW69ISp6NTL9La0bJt

Partial Friend Class ProtectionLicenseProvider
	Inherits LicenseProvider
#Region "License Protection"
	Partial Private Class TrialUsageMonitor
		''' <summary>
		''' Shared by all instances of this class; StopTimer resets it to Nothing.
		''' </summary>
		Friend Shared Instance As Object
		Friend CheckTimer As Object
		Dim Settings As TrialSettings
		Dim State As TrialState
		Dim LicensedType As System.Type
		Dim EncryptionKey() As Byte = New Byte(-1) {}
		Dim EncryptionIV() As Byte = New Byte(-1) {}
		''' <summary>
		''' Disposes the timer if one is set and clears the shared Instance, so code testing
		''' Instance treats the monitor as stopped.
		''' </summary>
		Public Sub StopTimer()
			If CheckTimer IsNot Nothing Then CheckTimer.Dispose()
			Instance = Nothing
		End Sub
		Public Sub New(ByVal settings As TrialSettings, ByVal trialState As TrialState, ByVal licensedType As System.Type, ByVal key As Byte(), ByVal iv As Byte())
			Me.Settings = settings
			State = trialState
			Me.LicensedType = licensedType
			EncryptionKey = key
			EncryptionIV = iv
		End Sub
	End Class
	Private Class TrialDaysMonitor
		Friend Shared Instance As Object
		Friend CheckTimer As Object
		Dim Settings As TrialSettings
		Dim State As TrialState
		''' <summary>
		''' When Settings.LimitHits is on, expiry fires only on the check where HitCount reaches
		''' this value.
		''' </summary>
		Friend HitLimit As Integer
		Friend HitCount As Integer
		Dim LicensedType As System.Type
		Dim EncryptionKey() As Byte = New Byte(-1) {}
		Dim EncryptionIV() As Byte = New Byte(-1) {}
		Public Sub New(ByVal settings As TrialSettings, ByVal trialState As TrialState, ByVal licensedType As System.Type, ByVal key As Byte(), ByVal iv As Byte())
			Me.Settings = settings
			State = trialState
			Me.LicensedType = licensedType
			EncryptionKey = key
			EncryptionIV = iv
		End Sub
		Public Sub StopTimer()
			If CheckTimer IsNot Nothing Then CheckTimer.Dispose()
			Instance = Nothing
		End Sub
		Friend Sub CheckTrial(ByVal stateInfo As Object)
			SyncLock ProtectionLicenseProvider.SyncRoot
				Dim previousDays As Integer = State.DaysUsed
				' previousDays equals DaysUsed, so this is true only when at least one whole day
				' has elapsed. Math.Abs means a clock moved back three days also adds 3.
				If previousDays <> State.DaysUsed + Math.Abs(Date.Now.Subtract(State.LastCheckDate).Days) Then
					State.DaysUsed = State.DaysUsed + Math.Abs(Date.Now.Subtract(State.LastCheckDate).Days)
					Dim currentTime As Date = Date.Now
					' Only the date part is stored, so the next difference is measured from
					' midnight.
					State.LastCheckDate = currentTime.Date
					LicenseRuntime.LicenseHolder.CurrentLicense.ExpirationDays_Current = State.DaysUsed
					Try
						Dim registryPath As String = CStr(ProtectionLicenseProvider.LicenseConstants.RegistryPath)
						Dim keyName As String = ProtectionLicenseProvider.ProductKey & RuntimeResources.StringProvider.GetString(28672)
						Dim rootKey As RegistryKey = Registry.CurrentUser
						If ProtectionLicenseProvider.UseLocalMachine() Then rootKey = Registry.LocalMachine
						' The key is first opened read-only just to test whether it exists. It is
						' created if missing, then reopened writable. The root key is re-chosen by
						' UseLocalMachine each time.
						Dim subKey As RegistryKey = rootKey.OpenSubKey((registryPath & keyName), False)
						If subKey Is Nothing Then
							rootKey = Registry.CurrentUser
							If ProtectionLicenseProvider.UseLocalMachine() Then rootKey = Registry.LocalMachine
							subKey = rootKey.CreateSubKey((registryPath & keyName))
						End If
						rootKey = Registry.CurrentUser
						If ProtectionLicenseProvider.UseLocalMachine() Then rootKey = Registry.LocalMachine
						subKey = rootKey.OpenSubKey((registryPath & keyName), True)
						If subKey IsNot Nothing Then
							subKey.SetValue(RuntimeResources.StringProvider.GetString(28678), State.Encrypt(EncryptionKey, EncryptionIV))
							subKey.Close()
						End If
					Catch
					End Try
					' Each store has an empty Catch, so a failure in one does not stop the others
					' or the expiry check below.
					Try
						' The state file is written beside the assembly only when its path is
						' non-empty and the file exists.
						If Len(RuntimeResources.StringProvider.GetAssemblyPath(LicensedType.Assembly).ToString()) > 0 AndAlso File.Exists(RuntimeResources.StringProvider.GetAssemblyPath(LicensedType.Assembly).ToString()) Then
							ProtectionLicenseProvider.SaveLicenseFile(Path.GetDirectoryName(RuntimeResources.StringProvider.GetAssemblyPath(LicensedType.Assembly).ToString()), ProtectionLicenseProvider.LicenseFileName, State.Encrypt(EncryptionKey, EncryptionIV))
						End If
					Catch
					End Try
					Try
						' FileMode.Create truncates any earlier file; the encrypted state is
						' written as UTF-16 bytes.
						Dim stream As New FileStream(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & ProtectionLicenseProvider.LicenseConstants.DataFolder & ProtectionLicenseProvider.LicenseFileName, FileMode.Create, FileAccess.ReadWrite)
						Dim data() As Byte = Encoding.Unicode.GetBytes(CStr(State.Encrypt(EncryptionKey, EncryptionIV)))
						stream.Write(data, 0, data.Length)
						stream.Close()
					Catch
					End Try
				End If
				' Days must strictly exceed the allowance: a 30-day trial expires on day 31.
				If State.DaysUsed > Settings.TrialDays Then
					If ProtectionLicenseProvider.TrialCounterMonitor.Instance IsNot Nothing Then
						ProtectionLicenseProvider.TrialCounterMonitor.Instance.Counter += 1
					End If
					HitCount += 1
					' And binds tighter than OrElse. Without LimitHits, HitCount is at least 1
					' here, so the first expired check fires. With LimitHits and HitLimit 3, it
					' fires on the third.
					If Settings.LimitHits AndAlso HitLimit = HitCount OrElse Not Settings.LimitHits AndAlso HitCount > 0 Then
						Try
							LicenseRuntime.LicenseHolder.CurrentLicense.LicenseStatus = LicenseStatusTypes.StatusKind.Trial_Expired
							' The status is mirrored into the field that matches where the license
							' is stored.
							If LicenseRuntime.LicenseHolder.CurrentLicense.LicenseLocation = LicenseLocationTypes.LocationKind.Windows_Registry Then
								LicenseRuntime.LicenseHolder.CurrentLicense.LicenseStatus_HDD = LicenseRuntime.LicenseHolder.CurrentLicense.LicenseStatus
							End If
							If LicenseRuntime.LicenseHolder.CurrentLicense.LicenseLocation = LicenseLocationTypes.LocationKind.External_Assembly Then
								LicenseRuntime.LicenseHolder.CurrentLicense.LicenseStatus_ExternalAssembly = LicenseRuntime.LicenseHolder.CurrentLicense.LicenseStatus
							End If
							' Disposing the timer stops any further checks.
							CheckTimer.Dispose()
							If Settings.ShowExpiredMessage Then
								' DaysUsed already exceeds TrialDays at this point, so this is
								' always clamped to 0.
								Dim daysLeft As Integer = Settings.TrialDays - State.DaysUsed
								If daysLeft < 0 Then daysLeft = 0
								Dim message As String = CStr(Settings.ExpiredMessage)
								message = message.Replace(ProtectionLicenseProvider.LicenseConstants.DaysUsedToken, State.DaysUsed.ToString())
								message = message.Replace(ProtectionLicenseProvider.LicenseConstants.TrialDaysToken, Settings.TrialDays.ToString())
								message = message.Replace(ProtectionLicenseProvider.LicenseConstants.DaysLeftToken, daysLeft.ToString())
								If Settings.CloseOnExpire Then
									' Fallback terminator whose first run is after 90 seconds and
									' which repeats every 30. The main window is disabled so the
									' application cannot be used while the message is shown.
									ProtectionLicenseProvider.ApplicationTerminator.TerminateTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf New ProtectionLicenseProvider.ApplicationTerminator().Terminate), Nothing, 90000, 30000)
									Try
										ProtectionLicenseProvider.EnableWindow(Process.GetCurrentProcess().MainWindowHandle, False)
									Catch
									End Try
								End If
								ProtectionLicenseProvider.ShowMessage(message)
							End If
							If Settings.CloseOnExpire Then
								Try
									' Ends the process with exit code 1; Return skips any
									' remaining work if this call fails.
									ProtectionLicenseProvider.TerminateProcess(ProtectionLicenseProvider.GetCurrentProcessHandle(), 1)
								Catch
								End Try
								Return
							End If
						Catch
						End Try
					End If
				End If
			End SyncLock
		End Sub
	End Class
#End Region
End Class

End Namespace
