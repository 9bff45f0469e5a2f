Imports GARRATOR.Console
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Global.eS1MqwpWfUd9Pt1ejl

    <DesignTimeVisible(False)> _
    Partial Friend Class ead17iil7qanFIuNb3
        Inherits LicenseProvider

        ''' <summary>
        ''' Equals 1/2^31, so a non-negative Int32 times this falls in [0, 1).
        ''' </summary>
        Private Const RealUnitInt As Double = 4.656612873077393E-10
        ''' <summary>
        ''' Equals 1/2^32, so any UInteger times this falls in [0, 1).
        ''' </summary>
        Private Const RealUnitUInt As Double = 2.3283064365386963E-10
        Private Const SeedY As UInteger = 842502087UI
        Private Const SeedZ As UInteger = 3579807591UI
        Private Const SeedW As UInteger = 273326509UI
        ''' <summary>
        ''' Win32 access rights are bit flags; combine with GenericRead using Or for read-write
        ''' access.
        ''' </summary>
        Private Const GenericWrite As UInteger = 1073741824UI
        Private Const GenericRead As UInteger = 2147483648UI
        Private Const FileShareRead As UInteger = 1UI
        Private Const FileShareWrite As UInteger = 2UI
        ''' <summary>
        ''' Creation dispositions are single choices, not flags, so never combine them with Or.
        ''' </summary>
        Private Const CreateNew As UInteger = 1UI
        Private Const CreateAlways As UInteger = 2UI
        Private Const OpenExisting As UInteger = 3UI
        Private Const OpenAlways As UInteger = 4UI

        Friend Shared SharedValue1 As [Object]

        Friend Shared SharedValue2 As [Object]

        Private Shared cachedValue1 As [Object]

        Private Shared cachedValue2 As [Object]

        Private Shared flag1 As [Boolean]

        Private Shared flag2 As [Boolean]

        Friend Shared SharedValue3 As [Object]

        Private x As UInteger
        Private y As UInteger
        Private z As UInteger
        Private w As UInteger
        Private bitBuffer As UInteger
        Private bitMask As UInteger

        Friend Shared SharedValue4 As [Object]

        Friend Shared SharedValue5 As [Object]

        Friend Shared SharedValue6 As [Object]

        Private Shared cachedValue3 As [Object]

        Friend Shared SharedValue7 As [Object]

        Friend Shared SharedValue8 As [Object]

        Private Shared cachedValue4 As [Object]

        Private Shared flag3 As [Boolean]

        Private Shared cachedValue5 As [Object]

        Private Shared flag4 As [Boolean]

        Private Shared cachedValue6 As [Object]

        Private Shared flag5 As [Boolean]

        Private Shared cachedValue7 As [Object]

        Private Shared flag6 As [Boolean]

        Private Shared cachedValue8 As [Object]

        Private Shared flag7 As [Boolean]

        Private Shared cachedValue9 As [Object]

        Private Shared flag8 As [Boolean]

        Private Shared cachedValue10 As [Object]

        Private Shared flag9 As [Boolean]

        <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="EnableWindow")> _
        Friend Shared Function EnableWindow(e_hwnd As IntPtr, e_enable As Boolean) As Boolean
        End Function

        ''' <summary>
        ''' Returns the count of characters copied, at most e_nSize, which must not exceed the
        ''' StringBuilder capacity; a zero handle gives the executable's own path.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetModuleFileName", SetLastError:=True)> _
        Public Shared Function GetModuleFileName(<System.Runtime.InteropServices.[In]()> e_hModule As IntPtr, <System.Runtime.InteropServices.Out()> e_lpFilename As System.Text.StringBuilder, <System.Runtime.InteropServices.[In]()> <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U4)> e_nSize As Integer) As UInteger
        End Function

        ''' <summary>
        ''' Ends the process at once, so no Finally blocks, Dispose calls or log flushes run.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="TerminateProcess", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
        Friend Shared Function TerminateProcess(e_hProcess As IntPtr, e_uExitCode As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Returns a pseudo-handle for the current process that never needs closing.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetCurrentProcess", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
        Friend Shared Function GetCurrentProcess() As IntPtr
        End Function

        ''' <summary>
        ''' With a zero high pointer only the low 32 bits of the size come back; &amp;HFFFFFFFF
        ''' signals failure.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="GetFileSize", SetLastError:=True)> _
        Private Shared Function GetFileSize(e_hFile As UInteger, e_lpFileSizeHigh As IntPtr) As UInteger
        End Function

        <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="ReadFile", SetLastError:=True)> _
        Private Shared Function ReadFile(e_hFile As UInteger, e_lpBuffer As Byte(), e_nNumberOfBytesToRead As UInteger, ByRef e_lpNumberOfBytesRead As UInteger, e_lpOverlapped As IntPtr) As UInteger
        End Function

        ''' <summary>
        ''' On failure this returns INVALID_HANDLE_VALUE, all bits set; check it before reading, and
        ''' get the cause from Marshal.GetLastWin32Error.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="CreateFile", SetLastError:=True)> _
        Private Shared Function CreateFile(e_lpFileName As String, e_dwDesiredAccess As UInteger, e_dwShareMode As UInteger, e_lpSecurityAttributes As IntPtr, e_dwCreationDisposition As UInteger, e_dwFlagsAndAttributes As UInteger, e_hTemplateFile As IntPtr) As UInteger
        End Function

        ''' <summary>
        ''' SetLastError is off here, so GetLastWin32Error is not meaningful after this call.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="CreateFile")> _
        Private Shared Function CreateFileHandle(e_lpFileName As String, e_dwDesiredAccess As UInteger, e_dwShareMode As Integer, e_lpSecurityAttributes As IntPtr, e_dwCreationDisposition As Integer, e_dwFlagsAndAttributes As Integer, e_hTemplateFile As IntPtr) As IntPtr
        End Function

        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="WriteFile", SetLastError:=True)> _
        Private Shared Function WriteFile(e_hFile As UInteger, e_lpBuffer As Byte(), e_nNumberOfBytesToWrite As UInteger, ByRef e_lpNumberOfBytesWritten As UInteger, e_lpOverlapped As IntPtr) As Boolean
        End Function

        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="CloseHandle", SetLastError:=True)> _
        Private Shared Function CloseHandle(e_hObject As UInteger) As Boolean
        End Function

        ''' <summary>
        ''' Call first with a zero buffer to get the needed length back in e_pOutBufLen, then
        ''' allocate and call again.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("iphlpapi.dll", EntryPoint:="GetAdaptersInfo", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
        Friend Shared Function GetAdaptersInfo(e_pAdapterInfo As IntPtr, ByRef e_pOutBufLen As Long) As Integer
        End Function
    End Class
End Namespace
