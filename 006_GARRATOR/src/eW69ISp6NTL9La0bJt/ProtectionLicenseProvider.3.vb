Namespace eW69ISp6NTL9La0bJt
Partial Friend Class ProtectionLicenseProvider
	Inherits System.ComponentModel.LicenseProvider

	''' <summary>The evaluation terms that the monitors enforce.</summary>
	Friend Class TrialSettings
		''' <summary>Days of use allowed.</summary>
		Friend TrialDays As Integer
		''' <summary>Expire only on the HitLimit-th check past the limit.</summary>
		Friend LimitHits As Boolean
		Friend ShowExpiredMessage As Boolean
		Friend ExpiredMessage As Object = ""
		''' <summary>End the process on expiry.</summary>
		Friend CloseOnExpire As Boolean
	End Class

	''' <summary>
	''' The stored evaluation state (the evaluation state record): days used and the date they
	''' were last counted; Encrypt gives it in its stored, encrypted form.
	''' </summary>
	Friend Class TrialState
		Inherits eiowYSLuNgTwMUVuTd.eAyVIrJUGPCdBYnpdM

		Friend Property DaysUsed As Integer
			Get
				Return epTrdgmXS
			End Get
			Set(ByVal value As Integer)
				epTrdgmXS = value
			End Set
		End Property

		Friend Property LastCheckDate As DateTime
			Get
				Return eeNm04wuk
			End Get
			Set(ByVal value As DateTime)
				eeNm04wuk = value
			End Set
		End Property

		Friend Function Encrypt(ByVal key As Byte(), ByVal iv As Byte()) As String
			Return eb5g6pP0k(key, iv)
		End Function
	End Class
End Class
End Namespace

Namespace eW69ISp6NTL9La0bJt
' The members that the evaluation monitors use; each stands for the product's helper under
' another name.
Partial Friend Class ProtectionLicenseProvider
	Inherits System.ComponentModel.LicenseProvider

	''' <summary>The lock the monitors hold while they count and store.</summary>
	Friend Shared ReadOnly SyncRoot As New Object()

	''' <summary>The registry product name and the state file name: hidden strings, not in the source.</summary>
	Friend Shared ProductKey As String = ""
	Friend Shared LicenseFileName As String = ""

	''' <summary>Hidden strings of the evaluation state store and of the expiry message placeholders.</summary>
	Friend Class LicenseConstants
		Friend Shared RegistryPath As Object = ""
		Friend Shared DataFolder As String = ""
		Friend Shared DaysUsedToken As String = ""
		Friend Shared TrialDaysToken As String = ""
		Friend Shared DaysLeftToken As String = ""
	End Class

	''' <summary>Counts the checks made while an evaluation limit is exceeded.</summary>
	Friend Class TrialCounterMonitor
		Friend Shared Instance As TrialCounterMonitor
		Friend Counter As Integer
	End Class

	''' <summary>
	''' Ends the process once an evaluation has expired with CloseOnExpire set, should the
	''' immediate termination have failed.
	''' </summary>
	Friend Class ApplicationTerminator
		Friend Shared TerminateTimer As System.Threading.Timer

		Friend Sub Terminate(ByVal state As Object)
			TerminateProcess(GetCurrentProcessHandle(), 1)
		End Sub
	End Class

	''' <summary>Per-machine storage (HKLM) is not used: the state is kept per user.</summary>
	Friend Shared Function UseLocalMachine() As Boolean
		Return False
	End Function

	Friend Shared Sub SaveLicenseFile(ByVal folder As Object, ByVal fileName As Object, ByVal data As Object)
		eiowYSLuNgTwMUVuTd.e62EbwOEo(folder, fileName, data)
	End Sub

	Friend Shared Sub ShowMessage(ByVal message As Object)
		eiowYSLuNgTwMUVuTd.ShowMessage(message)
	End Sub

	Friend Shared Function GetCurrentProcessHandle() As Object
		Return Protection.LicenseCore.GetCurrentProcessRef()
	End Function

	''' <summary>Ends the given process (this one) with the exit code.</summary>
	Friend Shared Sub TerminateProcess(ByVal process As Object, ByVal exitCode As Integer)
		If DirectCast(process, Process).Id = System.Diagnostics.Process.GetCurrentProcess().Id Then
			Environment.Exit(exitCode)
		End If
		DirectCast(process, Process).Kill()
	End Sub

	''' <summary>Enables or disables the window with the given handle, if this process owns it.</summary>
	Friend Shared Sub EnableWindow(ByVal window As IntPtr, ByVal enable As Boolean)
		Dim control As Control = Control.FromHandle(window)
		If control IsNot Nothing Then
			control.Enabled = enable
		End If
	End Sub
End Class
End Namespace
