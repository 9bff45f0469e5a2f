' Client-side asynchronous proxy for the P2P_ServerStatus remote interface, exposing a single
' parameterless GetServerHealth call. BeginGetServerHealth builds and finalizes a request with no
' arguments and dispatches it through the client channel. EndGetServerHealth takes the returned
' IAsyncResult, recovers the response message and clears it without reading a value.
Imports System.Diagnostics.CodeAnalysis


Namespace GARRATOR.P2P.Server

    Public Class P2P_ServerStatus_AsyncProxy
        Inherits RemObjects.SDK.AsyncProxy
        Implements IP2P_ServerStatus_Async

        Public Sub New(aMessage As RemObjects.SDK.IMessage, aClientChannel As RemObjects.SDK.IClientChannel)
          MyBase.New(aMessage, aClientChannel)
        End Sub

        '  Message calls

#Region " --- Async Methods"

        Public Overridable Function BeginGetServerHealth(__Callback As AsyncCallback, __UserData As Object) As IAsyncResult Implements IP2P_ServerStatus_Async.BeginGetServerHealth
            REM  typically can be optimized if __Callback is null
            Dim __Msg As Global.RemObjects.SDK.IMessage
            __Msg = __GetMessage()
            __Msg.InitializeRequestMessage(__ClientChannel, __GetInterfaceName(), __GetActiveInterfaceName(), "GetServerHealth")
            __Msg.FinalizeMessage()
            Return __ClientChannel.AsyncDispatch(__Msg, __Callback, __UserData)
        End Function

        Public Overridable Sub EndGetServerHealth(__AsyncResult As IAsyncResult) Implements IP2P_ServerStatus_Async.EndGetServerHealth
            Dim __Msg As Global.RemObjects.SDK.IMessage
            ' DirectCast throws InvalidCastException for any IAsyncResult that is not the
            ' IClientAsyncResult from BeginGetServerHealth's dispatch.
            __Msg = DirectCast(__AsyncResult, Global.RemObjects.SDK.IClientAsyncResult).Message
            __Msg.Clear()
            REM  typically can be optimized to return directly from ClientChannel without calling Clear
        End Sub

        Protected Overrides Function __GetInterfaceName() As String
            ' Interface name written into each request that BeginGetServerHealth builds.
            Return "P2P_ServerStatus"
        End Function

#End Region

    End Class

End Namespace
