' Sends an error description to the server through a login-service asynchronous proxy. If starting
' that call throws, the error is written to a local log file instead. The constructor validates
' the license and copies its arguments into public fields, which callers may still change before
' calling Report.
#Region "Imports"

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.EventArgs

Imports RemObjects.SDK

Imports GARRATOR.P2P.Server
Imports GARRATOR.Base

#End Region

#Region ".NET"

Namespace GARRATOR.P2P

<System.ComponentModel.LicenseProvider(GetType(RemObjects.SDK.SDKLicenseProvider))> _
Partial Public Class clsErrorReporter

#Region "Public variables"

    Public Location As String
    Public Broker As String
    Public AddittionalMessage As String
    Public OS As String
    Public Memory As String
    Public Exception As Exception
    Public Username As String
    Public Version As String

#End Region

#Region "Local variables"

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Create new instance of class responsable for reporting an error to the server
    ''' </summary>
    Public Sub New(ByVal Server As LoginService_AsyncProxy,
                   ByVal Location As String,
                   ByVal Exception As Exception,
                   ByVal Broker As String,
                   ByVal AddittionalMessage As String,
                   ByVal OS As String,
                   ByVal Memory As String,
                   ByVal Username As String,
                   ByVal Version As String)

        ' If the license check fails, the constructor throws before any field is set.
        LicenseManager.Validate(GetType(clsErrorReporter))

        Me._serverProxy = Server
        Me.Location = Location
        Me.Exception = Exception
        Me.Broker = Broker
        Me.AddittionalMessage = AddittionalMessage
        Me.OS = OS
        Me.Memory = Memory
        Me.Username = Username
        Me.Version = Version

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    '''  Push Error to the server
    ''' </summary>
    Public Sub Report()

        ' Any exception raised while starting the call is caught. This includes the one from
        ' Exception.ToString() when the Exception field is Nothing. The fallback writes the stored
        ' Exception field to the local log, not the exception caught here.
        Try

            'REPORT THE ERROR TO THE SERVER
            '******************************
            Me._serverProxy.BeginReportError(Location, Broker, Exception.ToString(), AddittionalMessage, OS, Memory, Username, Version, Nothing, Nothing)

        Catch ex As Exception

            'LOG ERROR TO A LOCAL LOG FILE
            '*****************************
            Globals.WriteErrorToFile(Exception, Location, AddittionalMessage)

        End Try

    End Sub

#End Region

End Class

End Namespace

#End Region
