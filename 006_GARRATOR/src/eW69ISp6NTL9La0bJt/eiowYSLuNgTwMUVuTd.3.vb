Imports System.IO
Imports System.Management

Namespace eW69ISp6NTL9La0bJt
Partial Friend Class eiowYSLuNgTwMUVuTd
    Inherits System.ComponentModel.LicenseProvider

    ''' <summary>
    ''' Access flag passed when the licence file is opened for writing.
    ''' </summary>
    Private Const efuDYdJ3cC As UInteger = &H40000000UI
    ''' <summary>
    ''' Access flag passed when the licence file is opened for reading.
    ''' </summary>
    Private Const e1pDIucLmf As UInteger = &H80000000UI

    Friend Shared eAtD207Ah2 As Object

    Friend Shared em1DwYiGcr As Object
    Friend Shared Function e1qWWUdxh() As String
        eQJ66vrpt3ZMwoniYBm()
        em1DwYiGcr = e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21352)
        ' eAtD207Ah2 is combined with the text only when the check on it returns a positive value.
        If ewSAPP86DOZq9ULBRx8(eAtD207Ah2) > 0 Then
            em1DwYiGcr = ejyokarFffs9ogGy3xR(eAtD207Ah2, em1DwYiGcr)
        End If

        em1DwYiGcr = ettS7Cr2vuu3LV9wc6d(em1DwYiGcr)

        Dim hash As Byte() = CType(ewjbqK8aCe4PfMd72e0(ex1pMNreGS17wQWVweG(), em1DwYiGcr), Byte())
        em1DwYiGcr = ""
        ' Exactly bytes 0 to 15 are read. A hash shorter than 16 bytes throws
        ' IndexOutOfRangeException, and any bytes past the sixteenth are ignored.
        For index As Integer = 0 To 16 - 1
            em1DwYiGcr = ejyokarFffs9ogGy3xR(em1DwYiGcr, hash(index).ToString(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21436)))
        Next

        em1DwYiGcr = eZynnE8RJKpg7RehxoX(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21444), em1DwYiGcr, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21450))
        ' Each insertion position counts the text as it stands after the earlier insertions, so
        ' these four calls must stay in ascending order. Reordering them or changing one index
        ' shifts where every later separator lands.
        em1DwYiGcr = e5mJHery0IREBKxyWbh(em1DwYiGcr, 9, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21456))
        em1DwYiGcr = e5mJHery0IREBKxyWbh(em1DwYiGcr, 14, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21462))
        em1DwYiGcr = e5mJHery0IREBKxyWbh(em1DwYiGcr, 19, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21468))
        em1DwYiGcr = e5mJHery0IREBKxyWbh(em1DwYiGcr, 24, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21474))

        Return DirectCast(em1DwYiGcr, String)
    End Function

    Friend Shared eGuD8DsgLh As Object
    Friend Shared Function eajGB7vMP() As String
        eGuD8DsgLh = ""

        ' Three sources are tried in turn, and each is used only if the one before it threw. If
        ' all three fail, the text starts empty, but a key is still produced from the suffix and
        ' the hash.
        Try
            eGuD8DsgLh = e65cF8rX2hSfWFes4R5()
        Catch
            Try
                eGuD8DsgLh = ekGVhjr1oTD0LmeqCYQ()
            Catch
                Try
                    eGuD8DsgLh = e2RdbEr0f8Xt2RLird1()
                Catch
                    eGuD8DsgLh = ""
                End Try
            End Try
        End Try

        eGuD8DsgLh = ejyokarFffs9ogGy3xR(eGuD8DsgLh, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21480))
        ' eAtD207Ah2 takes part only when its check is positive, the same rule as in the other key
        ' builder.
        If ewSAPP86DOZq9ULBRx8(eAtD207Ah2) > 0 Then
            eGuD8DsgLh = ejyokarFffs9ogGy3xR(eAtD207Ah2, eGuD8DsgLh)
        End If

        eGuD8DsgLh = ettS7Cr2vuu3LV9wc6d(eGuD8DsgLh)

        Dim hash As Byte() = CType(ewjbqK8aCe4PfMd72e0(ex1pMNreGS17wQWVweG(), eGuD8DsgLh), Byte())
        eGuD8DsgLh = ""
        ' Only the first 16 hash bytes are formatted. A hash shorter than that throws here.
        For index As Integer = 0 To 16 - 1
            eGuD8DsgLh = ejyokarFffs9ogGy3xR(eGuD8DsgLh, hash(index).ToString(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21564)))
        Next

        eGuD8DsgLh = eZynnE8RJKpg7RehxoX(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21572), eGuD8DsgLh, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21578))
        ' Same insertion order as the other key builder. Positions 9, 14, 19 and 24 apply to the
        ' text as already extended, so the order of these calls matters.
        eGuD8DsgLh = e5mJHery0IREBKxyWbh(eGuD8DsgLh, 9, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21584))
        eGuD8DsgLh = e5mJHery0IREBKxyWbh(eGuD8DsgLh, 14, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21590))
        eGuD8DsgLh = e5mJHery0IREBKxyWbh(eGuD8DsgLh, 19, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21596))
        eGuD8DsgLh = e5mJHery0IREBKxyWbh(eGuD8DsgLh, 24, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21602))

        Return DirectCast(eGuD8DsgLh, String)
    End Function

    Friend Shared Function e62EbwOEo(folder As Object, fileName As Object, data As Object) As UInteger
        Try
            ' Any failure is reported as 0, which callers cannot tell apart from zero bytes
            ' written.
            Return eN4GtfrkNVAyPCnmvYN(data, folder, fileName)
        Catch
            Return 0UI
        End Try
    End Function

    Friend Shared Function ergJym73e(folder As Object, fileName As Object) As String
        Try
            ' Any failure gives "", the same result as a file with no content.
            Return DirectCast(epqAiHrPLY3xFkaDR3g(folder, fileName), String)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns a new instance that is filled from value before it is returned.
    ''' </summary>
    Friend Shared Function e1Y7FfmLs(value As Object) As eiowYSLuNgTwMUVuTd.eZ0JLKowTAbiWxTj6I
        Dim result As New eiowYSLuNgTwMUVuTd.eZ0JLKowTAbiWxTj6I()
        efx86ZrwLMNnG5VXoJH(result, value)
        Return result
    End Function

    Friend Shared Function ehhbv2MVx(folder As Object, fileName As Object, data As Object) As Boolean
        Return eMIRiFrVI95lhZNhylk(folder, fileName, eRiiTdrjJD6qSjT7jnt(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21608)), data)
    End Function

    Friend Shared Function eLmY42Aky(fileName As Object) As Byte()
        Dim buffer As Byte()
        Dim fs As New FileStream(DirectCast(fileName, String), FileMode.Open, FileAccess.Read, FileShare.Read)
        Try
            Dim offset As Integer = 0
            Dim size As Long = e3F3eGrDdrd5JcHxhLx(fs)
            ' CInt throws OverflowException for files larger than Integer.MaxValue bytes, so only
            ' files under 2 GB can be read.
            Dim count As Integer = CInt(size)
            buffer = New Byte(count - 1) {}
            ' A read may return fewer bytes than asked for, so the loop keeps going until the
            ' whole reported size has been read.
            Do While count > 0
                Dim read As Integer = euVxNerRMDbcmLgJE6a(fs, buffer, offset, count)
                offset += read
                count -= read
            Loop

        Finally
            ' The stream is closed in every case, including when a read throws.
            If fs IsNot Nothing Then
                eJ2jNSrcVod290dDHkc(fs)
            End If
        End Try
        Return buffer
    End Function

    Public Shared Sub eDlIm8Lt5(fileName As Object, data As Object)
        ' FileMode.Create truncates an existing file. FileShare.Read still lets other readers open
        ' it while it is being written.
        Dim fs As New FileStream(DirectCast(fileName, String), FileMode.Create, FileAccess.Write, FileShare.Read)
        Try
            ' data must be an array. Anything else throws InvalidCastException from DirectCast.
            e8UWWqr6Hk1phRZw0kE(fs, data, 0, DirectCast(data, Array).Length)
        Finally
            If fs IsNot Nothing Then
                eJ2jNSrcVod290dDHkc(fs)
            End If
        End Try
    End Sub

    Private Shared Function eGMdvRdhD(folder As Object, fileName As Object) As String
        Dim handle As UInteger = ewlUFExxp(DirectCast(eZynnE8RJKpg7RehxoX(folder, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21618), fileName), String), e1pDIucLmf, 1UI, IntPtr.Zero, 3UI, 0UI, IntPtr.Zero)

        ' A handle of UInteger.MaxValue means the open failed. The exception then carries only the
        ' folder text.
        If handle <> UInteger.MaxValue Then
            Dim size As UInteger = eMTiIycAZ(handle, IntPtr.Zero)
            Dim buffer As Byte() = New Byte(CLng(size) - 1) {}
            Dim bytesRead As UInteger = 0UI

            ' The handle is closed before decoding, so it is released even if the decoding step
            ' throws.
            eZVv96CY2(handle, buffer, size, bytesRead, IntPtr.Zero)
            eD6l9Q275(handle)

            Return DirectCast(ee82KJrao9hZ9ja1IMc(eBRoBGrNJ88isrhxsou(), buffer, 0, buffer.Length), String)
        End If
        Throw New Exception(DirectCast(folder, String))
    End Function

    Private Shared Function emy6eojqA(data As Object, folder As Object, fileName As Object) As UInteger
        Dim bytes As Byte() = CType(ewjbqK8aCe4PfMd72e0(eBRoBGrNJ88isrhxsou(), data), Byte())
        Dim bytesWritten As UInteger = 0UI
        Dim handle As UInteger = ewlUFExxp(DirectCast(eZynnE8RJKpg7RehxoX(folder, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21624), fileName), String), efuDYdJ3cC, 2UI, IntPtr.Zero, 2UI, 0UI, IntPtr.Zero)
        ' The handle is closed whether the write succeeded or not. Only after that is a failure
        ' turned into a Win32Exception.
        Dim success As Boolean = eZZyamD6g(handle, bytes, CUInt(bytes.Length), bytesWritten, IntPtr.Zero)
        eD6l9Q275(handle)
        If Not success Then
            Throw New System.ComponentModel.Win32Exception(eGI3cDrSLiSco62Kfo2())
        End If
        Return bytesWritten
    End Function

    Private Shared eDtDzLqI8l As Object
    Private Shared e2xKm5vqAx As Boolean
    Private Shared Function eg1TVew0j() As String
        ' The flag is set after the Try block, so a query that throws still counts as done and is
        ' never repeated.
        If Not e2xKm5vqAx Then
            Try
                Dim serial As String = String.Empty
                Dim wmiClass As New ManagementClass(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21630))
                Dim instances As ManagementObjectCollection = CType(enM4wurYlSuBrOtYiYh(wmiClass), ManagementObjectCollection)
                Dim item As ManagementObject
                Dim enumerator As ManagementObjectCollection.ManagementObjectEnumerator = CType(e9XHZTrGhEEkwWSjwof(instances), ManagementObjectCollection.ManagementObjectEnumerator)

                Try
                    While eOlTRRrEvMZyaT5HPxX(enumerator)
                        item = CType(ewOAHRrUyhMwL30DTl4(enumerator), ManagementObject)
                        ' Per-instance failures are swallowed, so one bad instance does not stop
                        ' the scan. The first non-empty value ends it.
                        If eCYtgIri21pWxQ97nHe(serial, String.Empty) Then
                            Try
                                serial = e7slourBJ4NkChcInU2(eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(item), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21664))).ToString()
                                If ewSAPP86DOZq9ULBRx8(serial) = 0 Then
                                    serial = String.Empty
                                Else
                                    Exit While
                                End If
                            Catch
                            End Try
                        End If
                    End While
                Finally
                    If enumerator IsNot Nothing Then
                        eJ2jNSrcVod290dDHkc(enumerator)
                    End If
                End Try

                eDtDzLqI8l = serial
            Catch
            End Try

            e2xKm5vqAx = True
        End If
        If eCYtgIri21pWxQ97nHe(eDtDzLqI8l, String.Empty) Then
            eDtDzLqI8l = ""
        End If
        Return DirectCast(eDtDzLqI8l, String)
    End Function

    Private Shared ejEKp2XW8H As Object
    Private Shared eYdK4CjPhh As Boolean
    Private Shared Function ekBeL2YHK() As String
        ' The flag is set before the query runs. If it throws, later calls return whatever value
        ' is cached instead of retrying.
        If Not eYdK4CjPhh Then
            'No need to run the query more than once
            eYdK4CjPhh = True

            Try
                Dim instances As ManagementObjectCollection = CType(eKSuGar5y5QkNhhuKWM(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21690)), ManagementObjectCollection)
                ejEKp2XW8H = eZynnE8RJKpg7RehxoX(eLFYwdrmfhEBnqxMPJL(instances, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21724)), eLFYwdrmfhEBnqxMPJL(instances, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21742)), eLFYwdrmfhEBnqxMPJL(instances, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21770)))
            Catch
            End Try

            If eCYtgIri21pWxQ97nHe(ejEKp2XW8H, String.Empty) Then
                ejEKp2XW8H = ""
            End If
        End If
        Return DirectCast(ejEKp2XW8H, String)
    End Function

    Private Shared eZwKDm85eZ As Object
    Private Shared efEKKqKHev As Boolean
    Private Shared Function ee4RAEUtf() As String
        If Not efEKKqKHev Then
            'No need to run the query more than once
            Try
                Dim address As String = DirectCast(emP1eOr3wETK5roMygj(), String)

                ' WMI is queried only when the first source gives empty text.
                If ewSAPP86DOZq9ULBRx8(address) = 0 Then
                    address = String.Empty

                    Dim wmiClass As New ManagementClass(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21798))
                    Dim instances As ManagementObjectCollection = CType(enM4wurYlSuBrOtYiYh(wmiClass), ManagementObjectCollection)
                    Dim item As ManagementObject
                    Dim enumerator As ManagementObjectCollection.ManagementObjectEnumerator = CType(e9XHZTrGhEEkwWSjwof(instances), ManagementObjectCollection.ManagementObjectEnumerator)

                    Try
                        While eOlTRRrEvMZyaT5HPxX(enumerator)
                            item = CType(ewOAHRrUyhMwL30DTl4(enumerator), ManagementObject)

                            ' The check sits at the top of each pass, so the loop stops on the
                            ' pass after an address is found.
                            If Not eCYtgIri21pWxQ97nHe(address, String.Empty) Then Exit While

                            Try
                                ' An instance counts only when every one of these property checks
                                ' passes. Otherwise it is skipped silently.
                                If e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21868)) IsNot Nothing AndAlso DirectCast(e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21890)), Boolean) AndAlso e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21912)) IsNot Nothing AndAlso ewSAPP86DOZq9ULBRx8(e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21936)).ToString()) > 0 Then
                                    address = DirectCast(eCHxVJrLLIv46yQf6o9(e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21960)).ToString()), String)
                                    address = DirectCast(ejkAdt8GSDi10SLiyo0(address, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21984), ""), String)
                                End If
                            Catch
                            End Try
                        End While
                    Finally
                        If enumerator IsNot Nothing Then
                            eJ2jNSrcVod290dDHkc(enumerator)
                        End If
                    End Try
                End If

                eZwKDm85eZ = address
            Catch
            End Try

            ' Set after the Try block, so a failure is also cached and not retried.
            efEKKqKHev = True
        End If
        If eCYtgIri21pWxQ97nHe(eZwKDm85eZ, String.Empty) Then
            eZwKDm85eZ = ""
        End If
        Return DirectCast(eZwKDm85eZ, String)
    End Function

    Friend Shared Function eKJtDqseu(className As Object, propertyName As Object) As String
        Dim result As String = ""
        Try
            Dim wmiClass As New ManagementClass(DirectCast(className, String))
            Dim instances As ManagementObjectCollection = CType(enM4wurYlSuBrOtYiYh(wmiClass), ManagementObjectCollection)
            Dim item As ManagementObject
            Dim enumerator As ManagementObjectCollection.ManagementObjectEnumerator = CType(e9XHZTrGhEEkwWSjwof(instances), ManagementObjectCollection.ManagementObjectEnumerator)

            Try
                While eOlTRRrEvMZyaT5HPxX(enumerator)
                    item = CType(ewOAHRrUyhMwL30DTl4(enumerator), ManagementObject)

                    If eCYtgIri21pWxQ97nHe(result, "") Then
                        Try
                            ' Exit While runs whenever the property converts, even if its text is
                            ' empty. A value that fails to convert, such as a missing one, falls
                            ' into the Catch and the next instance is tried.
                            result = e1A8Yarx34fuSGQeOfx(item, propertyName).ToString()
                            Exit While
                        Catch
                            result = ""
                        End Try
                    End If
                End While
            Finally
                If enumerator IsNot Nothing Then
                    eJ2jNSrcVod290dDHkc(enumerator)
                End If
            End Try

        Catch
            result = ""
        End Try

        Return result
    End Function

    Friend Shared Function e3HP0mQsU(instances As Object, propertyName As Object) As String
        Dim result As String = ""
        Try
            Dim item As ManagementObject
            Dim enumerator As ManagementObjectCollection.ManagementObjectEnumerator = CType(e9XHZTrGhEEkwWSjwof(instances), ManagementObjectCollection.ManagementObjectEnumerator)

            Try
                While eOlTRRrEvMZyaT5HPxX(enumerator)
                    item = CType(ewOAHRrUyhMwL30DTl4(enumerator), ManagementObject)
                    If eCYtgIri21pWxQ97nHe(result, "") Then
                        Try
                            ' Returns the first instance's property that converts to text.
                            ' Conversion failures move on to the next instance, and enumeration
                            ' failures give "".
                            result = e1A8Yarx34fuSGQeOfx(item, propertyName).ToString()
                            Exit While
                        Catch
                            result = ""
                        End Try
                    End If
                End While
            Finally
                If enumerator IsNot Nothing Then
                    eJ2jNSrcVod290dDHkc(enumerator)
                End If
            End Try

        Catch
            result = ""
        End Try

        Return result
    End Function

    Friend Shared Function eGJSA5sNC(className As Object) As ManagementObjectCollection
        Dim wmiClass As New ManagementClass(DirectCast(className, String))
        ' There is no Try here, so WMI errors propagate to the caller.
        Dim instances As ManagementObjectCollection = CType(enM4wurYlSuBrOtYiYh(wmiClass), ManagementObjectCollection)
        Return instances
    End Function

    Private Shared eeNKZUtGyV As Object
    Private Shared evHKc0sxPa As Boolean
    Private Shared Function epJqhDZqd() As String
        If Not evHKc0sxPa Then
            'No need to run the query more than once

            Try
                ' The flag is set first inside the Try. If the query throws, "" is cached and
                ' later calls do not retry.
                evHKc0sxPa = True
                Dim instances As ManagementObjectCollection = CType(eKSuGar5y5QkNhhuKWM(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(21990)), ManagementObjectCollection)
                eeNKZUtGyV = ehiC85rhOeRsJjI5ODQ(eLFYwdrmfhEBnqxMPJL(instances, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22014)), eLFYwdrmfhEBnqxMPJL(instances, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22042)), eLFYwdrmfhEBnqxMPJL(instances, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22080)), eLFYwdrmfhEBnqxMPJL(instances, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22106)))
            Catch
                eeNKZUtGyV = ""
            End Try
        End If
        Return DirectCast(eeNKZUtGyV, String)
    End Function

    Private Shared e6dKnZ1llO As Object
    Private Shared eUvKBboVSG As Boolean
    Private Shared Function eJZ0kc1XW() As String
        If Not eUvKBboVSG Then
            'No need to run the query more than once

            Try
                ' Same caching rule: the flag is set before the lookup, and a failure leaves ""
                ' for all later calls.
                eUvKBboVSG = True
                e6dKnZ1llO = e8yZKRr4OqE9c6FKKUB(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22124), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22170))
            Catch
                e6dKnZ1llO = ""
            End Try
        End If
        Return DirectCast(e6dKnZ1llO, String)
    End Function

    Private Shared ekXKFjAMQX As Object
    Private Shared e8TKhRCNEQ As Boolean

    ''' <summary>
    ''' A cached result is returned without querying again. The flag is set before the query, so a
    ''' failed lookup is not retried on later calls.
    ''' </summary>
    Private Shared Function eh1MMhojS() As String
        If e8TKhRCNEQ Then
            Return DirectCast(ekXKFjAMQX, String)
        End If
        'No need to run the query more than once
        e8TKhRCNEQ = True

        Try
            Dim diskIds As New ArrayList()
            Dim searcher As New ManagementObjectSearcher(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22198))
            Dim enumerator As ManagementObjectCollection.ManagementObjectEnumerator = CType(e9XHZTrGhEEkwWSjwof(eaSh1HrIqXY46WUktwj(searcher)), ManagementObjectCollection.ManagementObjectEnumerator)

            Try
                While eOlTRRrEvMZyaT5HPxX(enumerator)
                    Dim item As ManagementObject = CType(ewOAHRrUyhMwL30DTl4(enumerator), ManagementObject)

                    ' First pass: collect the ID of every instance that passes all four property
                    ' checks. The second pass below looks up serials only for these IDs.
                    If e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22260)) IsNot Nothing AndAlso e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22280)) IsNot Nothing AndAlso ebQWksrOZcUdTq8xiFL(e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22310)).ToString(), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22340)) AndAlso ebQWksrOZcUdTq8xiFL(e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22350)).ToString(), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22380)) Then
                        eHnHjcr9nopLddZMQwy(diskIds, e1A8Yarx34fuSGQeOfx(item, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22392)).ToString())
                    End If
                End While
            Finally
                If enumerator IsNot Nothing Then
                    eJ2jNSrcVod290dDHkc(enumerator)
                End If
            End Try

            searcher = New ManagementObjectSearcher(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22412))
            Dim disks As ManagementObjectCollection = CType(eaSh1HrIqXY46WUktwj(searcher), ManagementObjectCollection)

            Dim idEnumerator As IEnumerator = CType(efM7tKrzgeC7YGrOH3f(diskIds), IEnumerator)
            Try
                While ePti0KZHBBjY2ywEjyo(idEnumerator)
                    Dim diskID As String = DirectCast(eHt4wFZdkA7YewDuacq(idEnumerator), String)

                    ' The second query's collection is enumerated again for every ID, so each ID
                    ' is matched against all of its instances.
                    Dim diskEnumerator As ManagementObjectCollection.ManagementObjectEnumerator = CType(e9XHZTrGhEEkwWSjwof(disks), ManagementObjectCollection.ManagementObjectEnumerator)
                    Try
                        While eOlTRRrEvMZyaT5HPxX(diskEnumerator)
                            Dim disk As ManagementObject = CType(ewOAHRrUyhMwL30DTl4(diskEnumerator), ManagementObject)
                            If e1A8Yarx34fuSGQeOfx(disk, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22482)) IsNot Nothing Then
                                Dim name As String = e1A8Yarx34fuSGQeOfx(disk, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22492)).ToString()
                                If eCYtgIri21pWxQ97nHe(name, diskID) AndAlso e1A8Yarx34fuSGQeOfx(disk, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22502)) IsNot Nothing Then
                                    Dim serial As Object = e1A8Yarx34fuSGQeOfx(disk, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22530))

                                    ' A missing, empty or rejected serial leaves only the inner
                                    ' scan for this ID. The outer loop then moves on to the next
                                    ' collected ID instead of failing the whole lookup.
                                    If serial Is Nothing OrElse eCYtgIri21pWxQ97nHe(serial.ToString(), String.Empty) OrElse e6ufF2ZiIsR72HLlpnT(serial.ToString(), 0) = eyFJgMZtVsKt9UpKjjH(31) Then
                                        Exit While
                                    End If
                                    ' The first acceptable serial is cached and returned at once,
                                    ' which skips the disposal of the outer enumerator's remaining
                                    ' items. The Finally blocks still run.
                                    ekXKFjAMQX = emAYStZWa51gqIREdpx(serial.ToString())
                                    Return DirectCast(ekXKFjAMQX, String)
                                End If
                            End If
                        End While
                    Finally
                        If diskEnumerator IsNot Nothing Then
                            eJ2jNSrcVod290dDHkc(diskEnumerator)
                        End If
                    End Try
                End While
            Finally
                Dim disposable As IDisposable = TryCast(idEnumerator, IDisposable)
                If disposable IsNot Nothing Then
                    eJ2jNSrcVod290dDHkc(disposable)
                End If
            End Try
        Catch
            ekXKFjAMQX = ""
        End Try
        Return ""
    End Function

    Private Shared efDKNAkLDv As Object
    Private Shared enuKCq6yyX As Boolean
    Private Shared Function eN2uAdX1S() As String
        If Not enuKCq6yyX Then
            'No need to run the query more than once
            enuKCq6yyX = True
            Try
                Dim result As String = String.Empty
                Dim wmiClass As New ManagementClass(e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22558))
                Dim instances As ManagementObjectCollection = CType(enM4wurYlSuBrOtYiYh(wmiClass), ManagementObjectCollection)

                Dim objMOD As ManagementObject
                Dim objArr() As String
                Dim enumerator As ManagementObjectCollection.ManagementObjectEnumerator = CType(e9XHZTrGhEEkwWSjwof(instances), ManagementObjectCollection.ManagementObjectEnumerator)

                Try
                    While eOlTRRrEvMZyaT5HPxX(enumerator)
                        objMOD = CType(ewOAHRrUyhMwL30DTl4(enumerator), ManagementObject)
                        Try
                            If eCYtgIri21pWxQ97nHe(result, String.Empty) AndAlso eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(objMOD), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22592)) IsNot Nothing AndAlso e7slourBJ4NkChcInU2(eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(objMOD), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22618))) IsNot Nothing Then
                                result = e7slourBJ4NkChcInU2(eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(objMOD), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22644))).ToString()
                                If ewSAPP86DOZq9ULBRx8(result) > 0 Then
                                    ' A value that matches this check, or either equality check
                                    ' below, is cleared. Scanning then continues with the next
                                    ' instance.
                                    If e2Byn7ZAZmTFoMme0K1(result, e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22670)) >= 0 Then
                                        result = ""
                                    End If
                                End If

                                If eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(objMOD), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22688)) IsNot Nothing AndAlso e7slourBJ4NkChcInU2(eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(objMOD), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22718))) IsNot Nothing Then
                                    If eCYtgIri21pWxQ97nHe(e7slourBJ4NkChcInU2(eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(objMOD), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22748))).ToString(), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22778)) Then
                                        result = ""
                                    End If

                                    If eCYtgIri21pWxQ97nHe(e7slourBJ4NkChcInU2(eFwnjqrCiiWrUZTiDev(eHUS9fr7YXopwNktfpo(objMOD), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22788))).ToString(), e9Fw2jHq0F0Gxw4HJt.ecvJC9PC7GqKosHgkW.eGh4IvgxS(22818)) Then
                                        result = ""
                                    End If
                                End If

                                ' An empty result keeps the scan going, and the first non-empty
                                ' result ends it.
                                If ewSAPP86DOZq9ULBRx8(result) = 0 Then
                                    result = String.Empty
                                Else
                                    Exit While
                                End If
                            End If
                        Catch
                        End Try
                    End While
                Finally
                    If enumerator IsNot Nothing Then
                        eJ2jNSrcVod290dDHkc(enumerator)
                    End If
                End Try

                If eCYtgIri21pWxQ97nHe(result, String.Empty) Then
                    result = ""
                End If
                efDKNAkLDv = result

                If ewSAPP86DOZq9ULBRx8(efDKNAkLDv) > 0 Then
                    ' Only the last element of the split array is kept. For example, if the split
                    ' yields {"A", "B", "C"}, the cached value becomes "C". Text with no backslash
                    ' is kept whole.
                    objArr = CType(eKu9UOZfMFEJw7U5HPU(efDKNAkLDv, New Char() {"\"c}), String())
                    efDKNAkLDv = objArr(objArr.Length - 1)
                End If

            Catch
                efDKNAkLDv = ""
            End Try
        End If
        Return DirectCast(efDKNAkLDv, String)
    End Function
End Class
End Namespace
