' Client-side asynchronous proxy for the LoginService remote interface, built on the RemObjects
' SDK AsyncProxy base. Each Begin method takes a message from the base class, initializes it as a
' request for one named operation, writes the arguments as named fields, finalizes it and hands it
' to the client channel's AsyncDispatch. The IAsyncResult that comes back is what the caller later
' passes to the matching End method. Each End method recovers the message from that result, reads
' any return value and clears the message, so every Begin call needs its own End call with the
' same result object.
Imports System.Diagnostics.CodeAnalysis


Namespace GARRATOR.P2P.Server

    Public Class LoginService_AsyncProxy
        Inherits RemObjects.SDK.AsyncProxy
        Implements ILoginService_Async

        ''' <summary>
        ''' Both arguments go straight to the AsyncProxy base; the Begin methods below build and
        ''' send through __GetMessage and __ClientChannel from that base.
        ''' </summary>
        Public Sub New(aMessage As RemObjects.SDK.IMessage, aClientChannel As RemObjects.SDK.IClientChannel)
          MyBase.New(aMessage, aClientChannel)
        End Sub

        '  Message calls

#Region " --- Async Methods"

        ''' <summary>
        ''' The callback and user data are passed unchanged to AsyncDispatch, so completion is
        ''' signalled through the returned IAsyncResult or the callback.
        ''' </summary>
        Public Overridable Function BeginAuthenticate(Email As String, Password As String, Version As String, LicenseID As String, LogEvent As Boolean, __Callback As AsyncCallback, __UserData As Object) As IAsyncResult Implements ILoginService_Async.BeginAuthenticate
            REM  typically can be optimized if __Callback is null
            Dim __Msg As Global.RemObjects.SDK.IMessage
            __Msg = __GetMessage()
            __Msg.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "Authenticate")
            ' Each field is written under its own name, in this order, before FinalizeMessage;
            ' changing a name or the order changes the request the service receives.
            __Msg.WriteAnsiString("Email", Email)
            __Msg.WriteAnsiString("Password", Password)
            __Msg.WriteAnsiString("Version", Version)
            __Msg.WriteAnsiString("LicenseID", LicenseID)
            __Msg.WriteBoolean("LogEvent", LogEvent)
            __Msg.FinalizeMessage()
            Return __ClientChannel.AsyncDispatch(__Msg, __Callback, __UserData)
        End Function

        Public Overridable Function EndAuthenticate(__AsyncResult As IAsyncResult) As AuthenticationResult Implements ILoginService_Async.EndAuthenticate
            Dim __Msg As Global.RemObjects.SDK.IMessage
            ' DirectCast throws InvalidCastException if the result is not an IClientAsyncResult,
            ' so pass only the value BeginAuthenticate returned.
            __Msg = DirectCast(__AsyncResult, Global.RemObjects.SDK.IClientAsyncResult).Message
            Dim __Result As AuthenticationResult
            ' The "__Result" field is deserialized as AuthenticationResult with the default
            ' streaming format and held in a local before Clear runs.
            __Result = DirectCast(__Msg.Read("__Result", GetType(AuthenticationResult), Global.RemObjects.SDK.StreamingFormat.Default), AuthenticationResult)
            __Msg.Clear()
            Return __Result
            REM  typically can be optimized to return directly from ClientChannel without calling Clear
        End Function

        Public Overridable Function BeginLogout(__Callback As AsyncCallback, __UserData As Object) As IAsyncResult Implements ILoginService_Async.BeginLogout
            REM  typically can be optimized if __Callback is null
            Dim __Msg As Global.RemObjects.SDK.IMessage
            __Msg = __GetMessage()
            __Msg.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "Logout")
            __Msg.FinalizeMessage()
            Return __ClientChannel.AsyncDispatch(__Msg, __Callback, __UserData)
        End Function

        ''' <summary>
        ''' Logout returns nothing, so the message is only recovered and cleared.
        ''' </summary>
        Public Overridable Sub EndLogout(__AsyncResult As IAsyncResult) Implements ILoginService_Async.EndLogout
            Dim __Msg As Global.RemObjects.SDK.IMessage
            __Msg = DirectCast(__AsyncResult, Global.RemObjects.SDK.IClientAsyncResult).Message
            __Msg.Clear()
            REM  typically can be optimized to return directly from ClientChannel without calling Clear
        End Sub

        ''' <summary>
        ''' Same request pattern as BeginAuthenticate, with eight ANSI string fields; the field
        ''' names, including AddittionalInfo, are sent exactly as written.
        ''' </summary>
        Public Overridable Function BeginReportError(Location As String, Broker As String, Message As String, AddittionalInfo As String, OperatingSystem As String, Memory As String, Username As String, Version As String, __Callback As AsyncCallback, __UserData As Object) As IAsyncResult Implements ILoginService_Async.BeginReportError
            REM  typically can be optimized if __Callback is null
            Dim __Msg As Global.RemObjects.SDK.IMessage
            __Msg = __GetMessage()
            __Msg.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "ReportError")
            __Msg.WriteAnsiString("Location", Location)
            __Msg.WriteAnsiString("Broker", Broker)
            __Msg.WriteAnsiString("Message", Message)
            __Msg.WriteAnsiString("AddittionalInfo", AddittionalInfo)
            __Msg.WriteAnsiString("OperatingSystem", OperatingSystem)
            __Msg.WriteAnsiString("Memory", Memory)
            __Msg.WriteAnsiString("Username", Username)
            __Msg.WriteAnsiString("Version", Version)
            __Msg.FinalizeMessage()
            Return __ClientChannel.AsyncDispatch(__Msg, __Callback, __UserData)
        End Function

        ''' <summary>
        ''' ReportError has no return value, so nothing is read before the message is cleared.
        ''' </summary>
        Public Overridable Sub EndReportError(__AsyncResult As IAsyncResult) Implements ILoginService_Async.EndReportError
            Dim __Msg As Global.RemObjects.SDK.IMessage
            __Msg = DirectCast(__AsyncResult, Global.RemObjects.SDK.IClientAsyncResult).Message
            __Msg.Clear()
            REM  typically can be optimized to return directly from ClientChannel without calling Clear
        End Sub

        Protected Overrides Function __GetInterfaceName() As String
            ' InitializeRequestMessage puts this name into every request built above.
            Return "LoginService"
        End Function

#End Region

    End Class

End Namespace
