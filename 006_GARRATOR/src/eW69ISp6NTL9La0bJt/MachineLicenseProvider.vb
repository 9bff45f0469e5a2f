' Builds a dash-separated hardware fingerprint from six sources: Windows, CPU, disk, MAC,
' mainboard and RAM. For each enabled source, its ID string is MD5-hashed and bytes 3 and 11
' become four hex digits. For each disabled source, four filler digits come from hashing the
' string built so far. Both functions follow the same steps in the same order and differ only in
' which mainboard getter they call. They share one lock, so no two fingerprint builds overlap.
Imports System.ComponentModel
Imports System.Text
Imports System.Security.Cryptography

Namespace eW69ISp6NTL9La0bJt
	Partial Friend Class MachineLicenseProvider
		Inherits LicenseProvider

		''' <summary>
		''' Shared by GetUdid and GetUdidAlt, so their hashing and getter calls run one build at a
		''' time across threads.
		''' </summary>
		Friend Shared _lock As Object = New Object()

#Region "Hardware ID (CPU ID, MB, HD...)"
		''' <summary>
		''' With every flag True the result is six four-digit hex groups joined by dashes, such as
		''' "1a2b-3c4d-5e6f-7a8b-9c0d-ef12", which is 29 characters.
		''' </summary>
		Friend Shared Function GetUdid(cpu As Boolean, hdd As Boolean, mac As Boolean, mb As Boolean, win As Boolean, ram As Boolean) As String
			Dim strMD5 As String = ""
			SyncLock _lock
				Dim hash As Byte()
				Dim md5 As New MD5CryptoServiceProvider()

				If win Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetWindowsId())), Byte())
					strMD5 = hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					' With win False the fingerprint starts with this fixed text instead of a hash
					' group, so every later filler group hashes a different prefix.
					strMD5 = "NO-WINDOW-ACTIVATION-"
				End If
				If cpu Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetCpuId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					' A filler group hashes the whole string built so far, so it depends on every
					' earlier flag and value. Reordering steps or changing byte indices changes
					' the fingerprint for the same machine.
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(6).ToString("x2") + hash(7).ToString("x2") + "-"
				End If
				If hdd Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetDiskId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(15).ToString("x2") + hash(7).ToString("x2") + "-"
				End If
				If mac Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetMacId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(2).ToString("x2") + hash(14).ToString("x2") + "-"
				End If
				If mb Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetBoardId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(1).ToString("x2") + hash(9).ToString("x2") + "-"
				End If
				If ram Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetRamId())), Byte())
					' The last group adds no trailing dash, which gives five dashes between six
					' groups.
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2")
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(6).ToString("x2") + hash(8).ToString("x2")
				End If
			End SyncLock
			Return strMD5
		End Function
#End Region
#Region "Hardware ID (alternate mainboard source)"
		''' <summary>
		''' This follows GetUdid step for step. With mb False, both functions give the same string
		''' for the same flags and the same getter values.
		''' </summary>
		Friend Shared Function GetUdidAlt(cpu As Boolean, hdd As Boolean, mac As Boolean, mb As Boolean, win As Boolean, ram As Boolean) As String
			Dim strMD5 As String = ""
			SyncLock _lock
				Dim hash As Byte()
				Dim md5 As New MD5CryptoServiceProvider()

				If win Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetWindowsId())), Byte())
					strMD5 = hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					strMD5 = "NO-WINDOW-ACTIVATION-"
				End If
				If cpu Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetCpuId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(6).ToString("x2") + hash(7).ToString("x2") + "-"
				End If
				If hdd Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetDiskId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(15).ToString("x2") + hash(7).ToString("x2") + "-"
				End If
				If mac Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetMacId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(2).ToString("x2") + hash(14).ToString("x2") + "-"
				End If
				If mb Then
					' This call is the only step that differs from GetUdid.
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetBoardIdAlt())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2") + "-"
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(1).ToString("x2") + hash(9).ToString("x2") + "-"
				End If
				If ram Then
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(GetRamId())), Byte())
					strMD5 += hash(3).ToString("x2") + hash(11).ToString("x2")
				Else
					hash = DirectCast(md5.ComputeHash(Encoding.UTF8.GetBytes(strMD5)), Byte())
					strMD5 += hash(6).ToString("x2") + hash(8).ToString("x2")
				End If
			End SyncLock
			Return strMD5
		End Function
#End Region
	End Class
End Namespace
