' Nested helpers of LicenseProvider fetch license details asynchronously over SOAP and run
' timer-driven license checks. ActivationService starts the web call, and its completion callback
' wraps the protocol's result in GetLicenseDetailsCompletedEventArgs before raising the completed
' event. ExpiryCheck, PeriodicCheck and LicenseVerificationCheck are timer targets that share
' state through their shared Instance or ActiveTimer fields and through
' LicenseManager.CurrentLicense. ExpiryCheck and LicenseVerificationCheck can each arm a
' PeriodicCheck timer that later revalidates the license. LicenseVerificationCheck writes the
' encrypted record to three stores under LicenseProvider.SyncRoot, then counts verification ticks
' until the license status is updated.
Namespace Licensing
Partial Friend Class LicenseProvider
    Inherits System.ComponentModel.LicenseProvider

    Partial Friend Class ActivationService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Created on the first async call and reused afterwards, so every GetLicenseDetailsAsync
        ''' call completes through the same delegate.
        ''' </summary>
        Private GetLicenseDetailsOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Returns without waiting; the result arrives through the GetLicenseDetailsCompleted
        ''' event, and userState tells concurrent calls apart and is the key CancelAsync uses.
        ''' </summary>
        Public Overloads Sub GetLicenseDetailsAsync(ByVal SerialNumber As Byte(), ByVal userState As Object)
            If (Me.GetLicenseDetailsOperationCompleted Is Nothing) Then
                Me.GetLicenseDetailsOperationCompleted = AddressOf Me.OnGetLicenseDetailsOperationCompleted
            End If
            ' The operation name and the one-element argument array must match the web method's
            ' signature; SerialNumber is sent as its only parameter.
            Me.InvokeAsync("GetLicenseDetails", New Object() {SerialNumber}, Me.GetLicenseDetailsOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs when the protocol finishes the call; the untyped argument is always the protocol's
        ''' InvokeCompletedEventArgs, whose Results array is passed on so Result can read element 0.
        ''' </summary>
        Private Sub OnGetLicenseDetailsOperationCompleted(ByVal arg As Object)
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetLicenseDetailsCompleted(Me, New GetLicenseDetailsCompletedEventArgs(CType(invokeArgs.Results, Object()), CType(invokeArgs.Error, System.Exception), invokeArgs.Cancelled, invokeArgs.UserState))
        End Sub

        ''' <summary>
        ''' Exposes the base cancellation by userState; a cancelled call still completes, with
        ''' Cancelled set on the event args.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42"), System.ComponentModel.DesignerCategoryAttribute("code"), System.Diagnostics.DebuggerStepThroughAttribute()> _
    Partial Friend Class GetLicenseDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw return values of the web call; the returned byte array is element 0.
        ''' </summary>
        Private results() As Object

        Public ReadOnly Property Result() As Byte()
            Get
                ' Throws the stored error, wrapped, when the call failed, or an
                ' InvalidOperationException when it was cancelled, so no result is read from a
                ' failed call.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Byte())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Timer target that runs once the license expires.
    ''' </summary>
    Private Class ExpiryCheck

        ''' <summary>
        ''' Shared handle to the active expiry check; Stop clears it.
        ''' </summary>
        Friend Shared Instance As Object
        Friend CheckTimer As System.Threading.Timer
        Private _options As LicenseOptions
        Private _assembly As System.Reflection.Assembly

        Public Sub New(ByVal options As LicenseOptions, ByVal licensedAssembly As System.Reflection.Assembly)
            Me._assembly = licensedAssembly
            Me._options = options
        End Sub

        ''' <summary>
        ''' Tolerates a timer that was never assigned, and clears Instance so a new check can be
        ''' registered.
        ''' </summary>
        Public Sub [Stop]()
            If Not Me.CheckTimer Is Nothing Then
                Me.CheckTimer.Dispose()
            End If
            Instance = Nothing
        End Sub

        ''' <summary>
        ''' Disposes its own timer first so the expiry work runs only once; a disposal failure is
        ''' ignored.
        ''' </summary>
        Friend Sub OnTimer(ByVal state As Object)
            Try
                Me.CheckTimer.Dispose()
            Catch
            End Try

            Try
                ' The status is reset to never verified and copied into the per-location field for
                ' HDD or Volatile licenses; for any other location only the main status changes.
                LicenseManagement.LicenseManager.CurrentLicense.LicenseStatus = LicenseStatusTypes.StatusKind.LicenseWasNeverVerified
                If LicenseManagement.LicenseManager.CurrentLicense.LicenseLocation = LicenseLocationTypes.LocationKind.HDD Then
                    LicenseManagement.LicenseManager.CurrentLicense.LicenseStatus_HDD = LicenseManagement.LicenseManager.CurrentLicense.LicenseStatus
                End If
                If LicenseManagement.LicenseManager.CurrentLicense.LicenseLocation = LicenseLocationTypes.LocationKind.Volatile Then
                    LicenseManagement.LicenseManager.CurrentLicense.LicenseStatus_ExternalAssembly = LicenseManagement.LicenseManager.CurrentLicense.LicenseStatus
                End If
                If Me._options.RecheckOnExpiry Then
                    ' Arms a PeriodicCheck timer with a due time of 90,000 ms (1.5 minutes) and a
                    ' period of 30,000 ms; PeriodicCheck disposes it on its first callback.
                    PeriodicCheck.ActiveTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf (New PeriodicCheck).OnTimer), Nothing, (CInt(TimeSpan.FromMinutes(1.5).TotalMilliseconds)), (CInt(TimeSpan.FromSeconds(30).TotalMilliseconds)))
                    If Me._options.UseLicenseDialog Then
                        Try
                            ' The dialog is anchored to the process main window, which is
                            ' IntPtr.Zero when the process has none.
                            LicenseProvider.ShowLicenseDialog(Process.GetCurrentProcess().MainWindowHandle, False)
                        Catch
                        End Try
                    End If

                    Dim message As String = CType(Me._options.ExpiredMessage, String)
                    LicenseProvider.ShowMessage(message)
                End If
                ' This revalidation runs whenever the dialog option is set, even when
                ' RecheckOnExpiry is false; the outer Catch swallows any error.
                If Me._options.UseLicenseDialog Then
                    Try
                        LicenseProvider.ValidateLicense(LicenseProvider.GetLicensedInstance(), 1)
                    Catch
                    End Try
                End If
            Catch
            End Try
        End Sub

    End Class

    ''' <summary>
    ''' Follow-up timer target that revalidates the license after the delay set by its creator.
    ''' </summary>
    Private Class PeriodicCheck

        ''' <summary>
        ''' Shared so that the callback, bound to a newly created instance, can reach the timer that
        ''' was stored here.
        ''' </summary>
        Friend Shared ActiveTimer As System.Threading.Timer

        Public Sub New()
        End Sub

        Friend Sub OnTimer(ByVal state As Object)
            ' Disposes whatever timer ActiveTimer holds at this moment, which stops the 30-second
            ' period from repeating.
            ActiveTimer.Dispose()
            Try
                LicenseProvider.ValidateLicense(LicenseProvider.GetLicensedInstance(), 1)
            Catch
            End Try
        End Sub
    End Class

    Partial Private Class LicenseVerificationCheck

        Friend Shared Instance As Object
        Friend CheckTimer As System.Threading.Timer
        ''' <summary>
        ''' Number of counted ticks needed before continuous verification completes.
        ''' </summary>
        Friend RequiredCount As Integer
        ''' <summary>
        ''' Incremented on each tick where CompareCheckDates holds.
        ''' </summary>
        Friend VerifiedCount As Integer
        Private _options As LicenseOptions
        Private _record As LicenseRecord
        Private _licensedType As System.Type
        ''' <summary>
        ''' Empty until the constructor replaces it; passed with the salt to each Encrypt call.
        ''' </summary>
        Private _keyBytes As Byte() = New Byte(-1) {}
        Private _saltBytes As Byte() = New Byte(-1) {}

        Public Sub New(ByVal options As LicenseOptions, ByVal record As LicenseRecord, ByVal licensedType As System.Type, ByVal keyBytes As Byte(), ByVal saltBytes As Byte())
            Me._options = options
            Me._record = record
            Me._licensedType = licensedType
            Me._keyBytes = keyBytes
            Me._saltBytes = saltBytes
        End Sub

        Public Sub [Stop]()
            If Not Me.CheckTimer Is Nothing Then
                Me.CheckTimer.Dispose()
            End If
            Instance = Nothing
        End Sub

        ''' <summary>
        ''' Each tick saves the record when its check time has come, then counts the tick toward
        ''' verification.
        ''' </summary>
        Friend Sub OnTimer(ByVal state As Object)
            Dim keyBase, keyName As String
            Dim rootKey, licenseKey As Microsoft.Win32.RegistryKey
            Dim fileStream As System.IO.FileStream
            Dim fileData As Byte()
            Dim message As String
            ' Holding SyncRoot stops code that takes the same lock from running while the record
            ' and its stores are being written.
            SyncLock LicenseProvider.SyncRoot
                ' Runs only when NextCheck is now or earlier: with NextCheck 09:00 and a tick at
                ' 09:05, Compare returns 1 and NextCheck becomes 09:05 before the record is saved.
                If DateTime.Compare(DateTime.Now, Me._record.NextCheck) >= 0 Then
                    Me._record.NextCheck = DateTime.Now

                    Try
                        keyBase = CType(LicenseProvider.LicenseSettings.RegistryPath, String)
                        ' The key is looked up under CurrentUser, or under LocalMachine when
                        ' IsPerMachine is true, and is created if it is missing.
                        keyName = LicenseProvider.RegistryProductName & EncodedStrings.StringStore.GetString(28660)
                        rootKey = Microsoft.Win32.Registry.CurrentUser
                        If LicenseProvider.IsPerMachine() = True Then
                            rootKey = Microsoft.Win32.Registry.LocalMachine
                        End If
                        licenseKey = CType(rootKey.OpenSubKey(keyBase & keyName, False), Microsoft.Win32.RegistryKey)
                        If licenseKey Is Nothing Then
                            rootKey = Microsoft.Win32.Registry.CurrentUser
                            If LicenseProvider.IsPerMachine() = True Then
                                rootKey = Microsoft.Win32.Registry.LocalMachine
                            End If
                            licenseKey = CType(rootKey.CreateSubKey(keyBase & keyName), Microsoft.Win32.RegistryKey)
                        End If

                        rootKey = Microsoft.Win32.Registry.CurrentUser
                        If LicenseProvider.IsPerMachine() = True Then
                            rootKey = Microsoft.Win32.Registry.LocalMachine
                        End If

                        ' Opened again with write access because the first handle was opened
                        ' read-only; any registry failure is swallowed and the file copies below
                        ' are still attempted.
                        licenseKey = CType(rootKey.OpenSubKey(keyBase & keyName, True), Microsoft.Win32.RegistryKey)
                        If Not licenseKey Is Nothing Then
                            ' Stores the record encrypted with this instance's key and salt.
                            licenseKey.SetValue(EncodedStrings.StringStore.GetString(28666), Me._record.Encrypt(Me._keyBytes, Me._saltBytes))

                            licenseKey.Close()
                        End If

                    Catch
                    End Try

                    Try
                        ' A second copy goes beside the licensed assembly, but only when its
                        ' location is non-empty and exists.
                        If GetTextLength(EncodedStrings.StringStore.GetAssemblyLocation(Me._licensedType.Assembly).ToString()) > 0 AndAlso PathExists(EncodedStrings.StringStore.GetAssemblyLocation(Me._licensedType.Assembly).ToString()) Then
                            SaveLicenseCopy(GetDirectoryName(EncodedStrings.StringStore.GetAssemblyLocation(Me._licensedType.Assembly).ToString()), LicenseProvider.ProductId, Me._record.Encrypt(Me._keyBytes, Me._saltBytes))
                        End If
                    Catch
                    End Try

                    Try
                        ' A third copy goes under CommonApplicationData; FileMode.Create replaces
                        ' any existing file.
                        fileStream = New System.IO.FileStream(CType(BuildFilePath(GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), LicenseProvider.LicenseSettings.LicenseFileName, LicenseProvider.ProductId), String), System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite)
                        fileData = CType(ToBytes(GetEncoding(), Me._record.Encrypt(Me._keyBytes, Me._saltBytes)), Byte())

                        WriteToStream(fileStream, fileData, 0, fileData.Length)

                        CloseStream(fileStream)
                    Catch
                    End Try
                End If

                ' Counting does not depend on whether the save block above ran.
                If CompareCheckDates(Me._record.NextCheck, Me._options.VerificationDate) Then

                    ' The license monitor's counter goes up only when a monitor instance exists.
                    If Not LicenseProvider.LicenseMonitor.Instance Is Nothing Then
                        Dim monitorShortcut As LicenseProvider.LicenseMonitor = LicenseProvider.LicenseMonitor.Instance
                        monitorShortcut.VerificationCount = monitorShortcut.VerificationCount + 1
                    End If
                    Me.VerifiedCount += 1
                    ' In continuous mode this completes only when VerifiedCount equals
                    ' RequiredCount exactly, for example on the third counted tick when
                    ' RequiredCount is 3; otherwise the first counted tick completes it.
                    If (Me._options.ContinuousLicenseVerification AndAlso Me.RequiredCount = Me.VerifiedCount) OrElse ((Not Me._options.ContinuousLicenseVerification AndAlso Me.VerifiedCount > 0)) Then
                        Try
                            SetLicenseStatus(GetCurrentLicense(), LicenseStatusTypes.StatusKind.LicenseWasNeverVerified)
                            If GetLicenseLocation(GetCurrentLicense()) = LicenseLocationTypes.LocationKind.HDD Then
                                SetHddStatus(GetCurrentLicense(), GetLicenseStatus(GetCurrentLicense()))
                            End If
                            If GetLicenseLocation(GetCurrentLicense()) = LicenseLocationTypes.LocationKind.Volatile Then
                                SetExternalAssemblyStatus(GetCurrentLicense(), GetLicenseStatus(GetCurrentLicense()))
                            End If
                            ' Stops further ticks once verification completes.
                            Me.CheckTimer.Dispose()
                            If Me._options.ShowVerifiedMessage Then
                                message = CType(Me._options.VerifiedMessage, String)
                                ' Replaces the date and now tokens in the configured message with
                                ' the verification date and the current time.
                                message = CType(ReplaceText(message, LicenseProvider.LicenseSettings.DateToken, Me._options.VerificationDate.ToString()), String)
                                message = CType(ReplaceText(message, LicenseProvider.LicenseSettings.NowToken, DateTime.Now.ToString()), String)
                                If Me._options.UseLicenseDialog Then

                                    ' Same 90-second PeriodicCheck timer as ExpiryCheck uses.
                                    PeriodicCheck.ActiveTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf (New PeriodicCheck).OnTimer), Nothing, (CInt(TimeSpan.FromMinutes(1.5).TotalMilliseconds)), (CInt(TimeSpan.FromSeconds(30).TotalMilliseconds)))
                                    Try
                                        LicenseProvider.ShowLicenseDialog(GetMainWindowHandle(GetProcess()), False)
                                    Catch
                                    End Try
                                End If
                                DisplayMessage(message)

                            End If
                            If Me._options.UseLicenseDialog Then
                                Try
                                    LicenseProvider.ValidateLicense(LicenseProvider.GetLicensedInstance(), 1)
                                Catch
                                End Try
                                ' Returning from inside SyncLock still releases the lock.
                                Return
                            End If
                        Catch
                        End Try
                    End If
                End If
            End SyncLock
        End Sub

    End Class

End Class

End Namespace
