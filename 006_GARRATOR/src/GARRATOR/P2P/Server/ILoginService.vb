' Declares the login service contract for the RemObjects SDK. The synchronous interface covers
' authenticating, logging out and reporting errors. The matching asynchronous interface splits
' each operation into a Begin call that returns an IAsyncResult and an End call that takes that
' handle back and yields the result.
Imports RemObjects.SDK

Namespace GARRATOR.P2P.Server


	Public Interface ILoginService
		Inherits RemObjects.SDK.IROService

		Function Authenticate(Email As System.String, Password As System.String, Version As System.String, LicenseID As System.String, LogEvent As System.Boolean) As GARRATOR.P2P.Server.AuthenticationResult

		Sub Logout()

		Sub ReportError(Location As System.String, Broker As System.String, Message As System.String, AddittionalInfo As System.String, OperatingSystem As System.String, Memory As System.String, Username As System.String, Version As System.String)
	End Interface
	Public Interface ILoginService_Async
		Inherits RemObjects.SDK.IROService_Async


		''' <summary>
		''' The handle returned here must be passed to EndAuthenticate to get the
		''' AuthenticationResult. The callback and user-data arguments follow the standard .NET
		''' Begin/End asynchronous pattern.
		''' </summary>
		Function BeginAuthenticate(Email As System.String,Password As System.String,Version As System.String,LicenseID As System.String,LogEvent As System.Boolean, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
		Function EndAuthenticate(__AsyncResult As System.IAsyncResult) As GARRATOR.P2P.Server.AuthenticationResult

		Function BeginLogout(__Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
		Sub EndLogout(__AsyncResult As System.IAsyncResult)

		Function BeginReportError(Location As System.String,Broker As System.String,Message As System.String,AddittionalInfo As System.String,OperatingSystem As System.String,Memory As System.String,Username As System.String,Version As System.String, __Callback As System.AsyncCallback, __UserData As Object) As System.IAsyncResult
		Sub EndReportError(__AsyncResult As System.IAsyncResult)

	End Interface
End Namespace
