' Stand-in for the P2P signal server of the trading console (its remoting services on port 5013):
' a plain server on 127.0.0.1 that speaks the wire format of the RemObjects stand-in
' (stubs/RemObjects). Start: mono P2PServer.exe [users-file] [port]; port 0 takes a free port. It
' prints "P2PServer ready on 127.0.0.1:PORT" when it accepts connections, then one line per call and
' per event it sends.
Imports System.Net
Imports System.Net.Sockets

Module Program

  Function Main(args As String()) As Integer
    Dim usersFile As String = Nothing
    Dim port = 5013
    For Each arg In args
      Dim number As Integer
      If Integer.TryParse(arg, number) Then port = number Else usersFile = arg
    Next
    If usersFile Is Nothing Then usersFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.txt")
    Dim server As New SignalServer(UserRecord.Load(usersFile))
    Dim listener As New TcpListener(IPAddress.Loopback, port)
    listener.Start()
    Console.WriteLine("P2PServer ready on 127.0.0.1:{0}", DirectCast(listener.LocalEndpoint, IPEndPoint).Port)
    Do
      Dim client = listener.AcceptTcpClient()
      Call New ClientConnection(server, client).Start()
    Loop
  End Function

End Module

''' <summary>One user of the users file.</summary>
Public Class UserRecord
  Public Email As String
  Public Password As String
  Public Authorised As Boolean
  Public ReceiveTradeMode As Integer = 1
  Public ReadOnly Friends As New List(Of String)

  ''' <summary>Reads "e-mail password [authorised] [mode=N] [friends=a,b]" lines; # starts a comment.</summary>
  Public Shared Function Load(aPath As String) As List(Of UserRecord)
    Dim users As New List(Of UserRecord)
    If Not File.Exists(aPath) Then
      Console.WriteLine("No users file at {0}: every login is refused.", aPath)
      Return users
    End If
    For Each line In File.ReadAllLines(aPath)
      Dim words = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
      If words.Length < 2 OrElse words(0).StartsWith("#") Then Continue For
      Dim user As New UserRecord With {.Email = words(0), .Password = words(1)}
      For Each word In words.Skip(2)
        If word = "authorised" Then
          user.Authorised = True
        ElseIf word.StartsWith("mode=") Then
          user.ReceiveTradeMode = CInt(word.Substring(5))
        ElseIf word.StartsWith("friends=") Then
          user.Friends.AddRange(word.Substring(8).Split(","c).Where(Function(f) f <> ""))
        End If
      Next
      users.Add(user)
    Next
    Return users
  End Function
End Class

''' <summary>One client's TCP connection: reads its requests in turn and sends replies and events.</summary>
Public Class ClientConnection
  Private ReadOnly mServer As SignalServer
  Private ReadOnly mClient As TcpClient
  Private ReadOnly mStream As Stream
  Private ReadOnly mWriteLock As New Object()

  ''' <summary>The logged-in user's e-mail, or Nothing (no session). Guarded by the server's lock.</summary>
  Public User As String

  Public Sub New(aServer As SignalServer, aClient As TcpClient)
    mServer = aServer
    mClient = aClient
    mStream = aClient.GetStream()
  End Sub

  Public Sub Start()
    Dim reader As New Thread(AddressOf Run) With {.IsBackground = True}
    reader.Start()
  End Sub

  Private Sub Run()
    Try
      Do
        Dim request As New RemObjects.SDK.BinMessage()
        If Not request.ReadFromStream(mStream) Then Exit Do
        Send(mServer.Handle(Me, request))
      Loop
    Catch ex As IOException
    Catch ex As Exception
      Console.WriteLine("Dropped a connection: {0}", ex.Message)
    Finally
      mServer.Disconnected(Me)
      mClient.Close()
    End Try
  End Sub

  Public Sub Send(aMessage As RemObjects.SDK.Message)
    SyncLock mWriteLock
      Try
        aMessage.WriteToStream(mStream)
      Catch ex As IOException
      Catch ex As ObjectDisposedException
      End Try
    End SyncLock
  End Sub
End Class
