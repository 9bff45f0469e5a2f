' Uploads each matching file from the reporting folder to the P2P service, one at a time, and
' deletes it afterwards. The file's creation timestamp is rebuilt from two parts of its name. Each
' send blocks until the server answers. Any exception ends the whole loop silently, which leaves
' the remaining files for a later call.
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

Imports RemObjects.SDK

Imports GARRATOR.Base

Namespace GARRATOR.P2P
Partial Public Class clsReportLogFiles


#Region "Properties"


#End Region


#Region "Methods"

    Sub New(ByVal Server As Server.GARRATOR_P2PService_AsyncProxy)
        o_Server = Server
    End Sub

    Sub ReportLogFiles()
        If erc_LicenseError.esyp8l3JB(8) Then Exit Sub
        Try
            Dim oDI As System.IO.DirectoryInfo = New IO.DirectoryInfo(Globals.GetReportingPath)
            Dim FI As IO.FileInfo
            For Each FI In oDI.GetFiles(erc_LicenseError.eGh4IvgxS(38))
                Dim CreationDate As String = Split(FI.Name, erc_LicenseError.eGh4IvgxS(52))(0).Replace(erc_LicenseError.eGh4IvgxS(58), erc_LicenseError.eGh4IvgxS(64))
                Dim CreationTime As String = Split(FI.Name, erc_LicenseError.eGh4IvgxS(70))(1).Replace(erc_LicenseError.eGh4IvgxS(76), erc_LicenseError.eGh4IvgxS(82)).Replace(erc_LicenseError.eGh4IvgxS(88), "")
                ' CDate parses using the current culture, so a name that doesn't give a valid date
                ' throws and stops the loop.
                Dim CreationDateTime As DateTime = CDate(CreationDate & erc_LicenseError.eGh4IvgxS(100) & CreationTime)
                Dim FileContent As String = IO.File.ReadAllText(FI.FullName)
                ' EndReportLogFile is called straight after BeginReportLogFile, which makes the
                ' upload synchronous.
                o_Server.EndReportLogFile(o_Server.BeginReportLogFile(CreationDateTime, FileContent, My.Application.Info.Version.ToString, Nothing, Nothing))
                ' The file is deleted once the server has taken it; a failed send throws above and
                ' keeps it for the next run.
                FI.Delete()
                ' Waits a minute between uploads, so five files take about five minutes.
                Thread.Sleep(60000)
            Next

        Catch SocketException As SocketException
        Catch FileNotFoundException As FileNotFoundException
        Catch IOException As IOException
        Catch SuperChannelException As SuperChannelException
        Catch ex As Exception
        End Try

    End Sub


#End Region


End Class
End Namespace
