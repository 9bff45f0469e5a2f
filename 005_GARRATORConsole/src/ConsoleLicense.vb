Imports System.ComponentModel

''' <summary>
''' The console's current licence, reached as Console.CurrentLicense and Console.LoadLicense (the
''' members stand in the GARRATOR.Console namespace).
''' </summary>
Public Module ConsoleLicense

    ''' <summary>The licence last read by LoadLicense; Nothing until a licence file was read.</summary>
    Public CurrentLicense As ConsoleLicenseStatus.LicenseStatus

    ''' <summary>
    ''' Reads the licence file at path into CurrentLicense. The file holds the product's licence
    ''' key, which the product's licence provider in GARRATOR.Base verifies (a key signed with the
    ''' product's RSA key, its terms in force), handed to it through a licence context as the key
    ''' saved for a licensed type. A verified key gives a full licence; any other file gives
    ''' FailedValidation.
    ''' </summary>
    Public Sub LoadLicense(ByVal path As String)
        Dim license As New ConsoleLicenseStatus.LicenseStatus()
        license.LicenseStatus = ConsoleLicenseStatus.enLicenseStatus.FailedValidation
        If IsKeyVerified(IO.File.ReadAllText(path).Trim()) Then
            license.LicenseStatus = ConsoleLicenseStatus.enLicenseStatus.FullLicense
        End If
        CurrentLicense = license
    End Sub

    Private Function IsKeyVerified(ByVal key As String) As Boolean
        Dim previous As LicenseContext = LicenseManager.CurrentContext
        LicenseManager.CurrentContext = New SavedKeyContext(key)
        Try
            Return LicenseManager.IsValid(GetType(GARRATOR.Base.TradeManager))
        Finally
            LicenseManager.CurrentContext = previous
        End Try
    End Function

    ''' <summary>A run-time licence context whose saved key, for any type, is the licence file's key.</summary>
    Private Class SavedKeyContext
        Inherits LicenseContext

        Private ReadOnly _key As String

        Public Sub New(ByVal key As String)
            _key = key
        End Sub

        Public Overrides Function GetSavedLicenseKey(ByVal type As Type, ByVal resourceAssembly As Reflection.Assembly) As String
            Return _key
        End Function
    End Class
End Module

''' <summary>Named values of the console.</summary>
Partial Public Class Constants
    ''' <summary>The console's licence file, in the program's folder.</summary>
    Public Const LicenseFileName As String = "GARRATOR.lic"
End Class

''' <summary>
''' The hardware ID of this machine from the chosen identifiers: GARRATOR.Base's hardware ID
''' (Globals.GetHardwareID), built from the CPU, disk, mainboard, Windows and memory. No public
''' member of GARRATOR.Base builds another choice of identifiers, so any other choice gives Nothing.
''' </summary>
Public NotInheritable Class HardwareIdentifier
    Public Shared Function GetHardwareID(ByVal cpu As Boolean, ByVal hdd As Boolean, ByVal mac As Boolean, ByVal mb As Boolean, ByVal win As Boolean, ByVal ram As Boolean) As String
        If cpu AndAlso hdd AndAlso Not mac AndAlso mb AndAlso win AndAlso ram Then Return GARRATOR.Base.Globals.GetHardwareID()
        Return Nothing
    End Function
End Class
