Imports RemObjects.SDK
Imports RemObjects.SDK.Types

Namespace GARRATOR.P2P.Server

  ''' <summary>
  ''' A peer in the friends lists (GetOnlinePeers, GetOfflinePeers, GetPendingPeers). PeerID is the
  ''' peer's login e-mail, the name RemoveFriend takes.
  ''' </summary>
  <Remotable()> _
  Public Class PeerUser
    Inherits ComplexType

    Private __PeerID As String

    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property PeerID As String
      Get
        Return __PeerID
      End Get
      Set(value As String)
        __PeerID = value
        TriggerPropertyChanged("PeerID")
      End Set
    End Property

    Public Overrides Sub ReadComplex(aSerializer As Serializer)
      Me.PeerID = aSerializer.ReadAnsiString("PeerID")
    End Sub

    Public Overrides Sub WriteComplex(aSerializer As Serializer)
      aSerializer.WriteAnsiString("PeerID", Me.PeerID)
    End Sub
  End Class

  ''' <summary>The answer to LoginService.Authenticate.</summary>
  <Remotable()> _
  Public Class AuthenticationResult
    Inherits ComplexType

    Private __Success As Boolean

    Public Overridable Property Success As Boolean
      Get
        Return __Success
      End Get
      Set(value As Boolean)
        __Success = value
        TriggerPropertyChanged("Success")
      End Set
    End Property

    Public Overrides Sub ReadComplex(aSerializer As Serializer)
      Me.Success = aSerializer.ReadBoolean("Success")
    End Sub

    Public Overrides Sub WriteComplex(aSerializer As Serializer)
      aSerializer.WriteBoolean("Success", Me.Success)
    End Sub

    Public Overrides Function ToString() As String
      Return "AuthenticationResult: Success=" & Me.Success.ToString()
    End Function
  End Class

  ''' <summary>A broker web site listed in AccountConnectedResult.URLList.</summary>
  <Remotable()> _
  Public Class BrokerWebURL
    Inherits ComplexType

    Private __WebURL As String
    Private __ProviderName As String

    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property WebURL As String
      Get
        Return __WebURL
      End Get
      Set(value As String)
        __WebURL = value
        TriggerPropertyChanged("WebURL")
      End Set
    End Property

    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property ProviderName As String
      Get
        Return __ProviderName
      End Get
      Set(value As String)
        __ProviderName = value
        TriggerPropertyChanged("ProviderName")
      End Set
    End Property

    Public Overrides Sub ReadComplex(aSerializer As Serializer)
      If aSerializer.RecordStrictOrder Then
        Me.WebURL = aSerializer.ReadAnsiString("WebURL")
        Me.ProviderName = aSerializer.ReadAnsiString("ProviderName")
      Else
        Me.ProviderName = aSerializer.ReadAnsiString("ProviderName")
        Me.WebURL = aSerializer.ReadAnsiString("WebURL")
      End If
    End Sub

    Public Overrides Sub WriteComplex(aSerializer As Serializer)
      If aSerializer.RecordStrictOrder Then
        aSerializer.WriteAnsiString("WebURL", Me.WebURL)
        aSerializer.WriteAnsiString("ProviderName", Me.ProviderName)
      Else
        aSerializer.WriteAnsiString("ProviderName", Me.ProviderName)
        aSerializer.WriteAnsiString("WebURL", Me.WebURL)
      End If
    End Sub
  End Class

  ''' <summary>The answer to GenerateLicense; the program reads no field of it.</summary>
  <Remotable()> _
  Public Class ActivationReceipt
    Inherits ComplexType
  End Class

  ''' <summary>The answer to GetBrokerLogo; the program reads no field of it.</summary>
  <Remotable()> _
  Public Class BrandedConsole
    Inherits ComplexType
  End Class

  ''' <summary>The data of the AdvertisingChanged event; the program reads no field of it.</summary>
  <Remotable()> _
  Public Class AdvertisingPacket
    Inherits ComplexType
  End Class

  ''' <summary>The data of the NewsAlert event; the program reads no field of it.</summary>
  <Remotable()> _
  Public Class NewsAlert
    Inherits ComplexType
  End Class

  ''' <summary>Named by Ticket's Remotable attribute; the serializer makes Ticket instances itself.</summary>
  Public Class Ticket_Activator
  End Class

  ''' <summary>Named by TradeManager's Remotable attribute; the serializer makes TradeManager instances itself.</summary>
  Public Class TradeManager_Activator
  End Class

  ''' <summary>Named by AccountConnectedResult's Remotable attribute; the serializer makes its instances itself.</summary>
  Public Class AccountConnectedResult_Activator
  End Class

End Namespace
