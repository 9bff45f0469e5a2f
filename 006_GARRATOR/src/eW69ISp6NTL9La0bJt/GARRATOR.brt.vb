' Builds a string from a network adapter's address bytes and returns it, or an empty string on
' failure. It fills an unmanaged buffer through eggasL8aU and reads one IpAdapterInfo structure
' from the start of it. The class is a LicenseProvider whose constructor sets a field and then
' calls InitializeProvider.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace eW69ISp6NTL9La0bJt
    Partial Friend Class eiowYSLuNgTwMUVuTd
        Inherits LicenseProvider

        Private eX7DaODUCp As UInteger

        Friend Shared Function GetMacAddress() As String
            Dim result As String = String.Empty
            Try
                ' The buffer starts at the size of one IpAdapterInfo. A return of 111 causes one
                ' reallocation to BufferLength and a second call.
                Dim BufferLength As Int64 = Marshal.SizeOf(GetType(FrameworkLicenseProvider.IpAdapterInfo))
                Dim AdapterInfo As IntPtr = Marshal.AllocHGlobal(New IntPtr(BufferLength))
                Dim ret As Integer = eiowYSLuNgTwMUVuTd.eggasL8aU(AdapterInfo, BufferLength)
                If ret = 111 Then
                    AdapterInfo = Marshal.ReAllocHGlobal(AdapterInfo, New IntPtr(BufferLength))
                    ret = eiowYSLuNgTwMUVuTd.eggasL8aU(AdapterInfo, BufferLength)
                End If
                If ret = 0 Then
                    Dim Info As FrameworkLicenseProvider.IpAdapterInfo = DirectCast(Marshal.PtrToStructure(AdapterInfo, GetType(FrameworkLicenseProvider.IpAdapterInfo)), FrameworkLicenseProvider.IpAdapterInfo)
                    Dim i As Integer
                    ' Only the first AddressLength bytes of Address are used, each formatted with
                    ' the same format string and appended in order.
                    For i = 0 To CLng(Info.AddressLength) - 1
                        result = (result & Info.Address(i).ToString(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22830)))
                    Next
                    Marshal.FreeHGlobal(AdapterInfo)
                Else
                    Marshal.FreeHGlobal(AdapterInfo)
                End If
            Catch
            End Try
            ' Any exception is swallowed, so a failed lookup returns an empty string instead of
            ' throwing.
            If result = String.Empty Then
                result = ""
            End If
            Return result
        End Function

        Public Sub New()
            MyBase.New()
            ' The field is set before InitializeProvider runs, which receives this instance.
            eX7DaODUCp = 1UI
            InitializeProvider(Me)
        End Sub
    End Class
End Namespace
