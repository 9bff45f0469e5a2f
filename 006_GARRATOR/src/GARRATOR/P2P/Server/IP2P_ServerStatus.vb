Imports RemObjects.SDK


Namespace GARRATOR.P2P.Server


''' <summary>
''' GetServerHealth returns nothing, so success means the call completed without error.
''' </summary>
Public Interface IP2P_ServerStatus
	Inherits RemObjects.SDK.IROService


	' Wraps calls to the GetServerHealth method.
	Sub GetServerHealth()

End Interface
Public Interface IP2P_ServerStatus_Async
	Inherits RemObjects.SDK.IROService_Async


	' Wraps calls to the GetServerHealth method.
	Function BeginGetServerHealth(__Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
	''' <summary>
	''' End raises any error from the health call, so call it to learn the outcome.
	''' </summary>
	Sub EndGetServerHealth(__AsyncResult As System.IAsyncResult)

End Interface
End Namespace
