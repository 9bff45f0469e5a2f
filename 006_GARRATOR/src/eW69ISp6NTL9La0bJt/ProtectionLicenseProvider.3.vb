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
