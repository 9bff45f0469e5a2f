' Passes a byte payload to the P2P service's hardware registration call and either reports whether
' that call returned anything or returns a reply read from a shared field. It also computes a
' fixed MD5 digest.
Imports System.Security.Cryptography
Imports System.Text

Namespace Activation
Friend Class LicenseClient
	''' <summary>
	''' SubmitRequest empties this field, makes the remote call, then returns whatever the field
	''' holds, so if the call leaves it untouched the result is an empty array.
	''' </summary>
	Friend Shared CachedResponse As Object = New Byte() {}

	Shared Function ValidateRemote(ByVal e As Object) As Boolean
		SyncLock GARRATOR.P2P.Server.GARRATOR_P2PService.SyncRoot
			If Not IsNothing(New GARRATOR.P2P.Server.GARRATOR_P2PService().P2P_RegisterHardware(Nothing, GetType(GARRATOR.P2P.Server.IMYFX_P2PService), Nothing, True, False, False, False, "", "", DirectCast(e, Byte()), False, True, False)) Then
				ValidateRemote = True
			Else
				ValidateRemote = False
			End If
		End SyncLock
	End Function

	Shared Function SubmitRequest(ByVal e As Object) As Byte()
		CachedResponse = New Byte() {}
		SyncLock GARRATOR.P2P.Server.GARRATOR_P2PService.SyncRoot
			Dim Remote As New GARRATOR.P2P.Server.GARRATOR_P2PService()
			Dim T As System.Type = GetType(GARRATOR.P2P.Server.IMYFX_P2PService)
			Remote.P2P_RegisterHardware(Nothing, T, Nothing, True, False, False, False, "", "", DirectCast(e, Byte()), False, False, True)
		End SyncLock
		Return DirectCast(CachedResponse, Byte())
	End Function

	Shared Function ComputeMd5Hash() As Byte()
		Dim m As MD5 = New MD5CryptoServiceProvider()
		' The string is encoded as UTF-16 before hashing, and MD5 always yields 16 bytes.
		Dim bHashID = DirectCast(m.ComputeHash(Encoding.Unicode.GetBytes("HASH_INPUT_PLACEHOLDER")), Byte())
		Return bHashID
	End Function
End Class
End Namespace
