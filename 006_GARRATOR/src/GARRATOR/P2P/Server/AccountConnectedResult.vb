' Carries the result of an account connection across a RemObjects SDK remoting channel: an
' authorisation flag, four feature permission flags, an Int32 counter, an array of BrokerWebURL
' records and two ANSI strings. Each property setter stores its backing field and then raises a
' property-change notification. ReadComplex and WriteComplex stream the fields in one of two
' orders, chosen by the serializer's RecordStrictOrder flag. Each branch in one method must mirror
' the matching branch in the other, so that a record written by one side can be read back field
' for field.
Imports RemObjects.SDK
Imports RemObjects.SDK.Types

Namespace GARRATOR.P2P.Server
  ''' <summary>
  ''' The SDK uses this activator class to create instances of this type when a record arrives, so
  ''' the activator must exist alongside this class.
  ''' </summary>
  <Remotable(ActivatorClass:=GetType(AccountConnectedResult_Activator))> _
  Public Class AccountConnectedResult
    Inherits ComplexType

    Public Overridable Property IsAuthorised As Boolean
      Get
        Return __IsAuthorised
      End Get
      Set(value As Boolean)
        __IsAuthorised = value
        ' The notification fires on every assignment, even when the value is unchanged, and that
        ' includes the assignments ReadComplex makes while deserialising.
        TriggerPropertyChanged("IsAuthorised")
      End Set
    End Property
    Private __IsAuthorised As Boolean

    Public Overridable Property AllowAutoTrading As Boolean
      Get
        Return __AllowAutoTrading
      End Get
      Set(value As Boolean)
        __AllowAutoTrading = value
        TriggerPropertyChanged("AllowAutoTrading")
      End Set
    End Property
    Private __AllowAutoTrading As Boolean

    Public Overridable Property AllowGARRATORShop As Boolean
      Get
        Return __AllowGARRATORShop
      End Get
      Set(value As Boolean)
        __AllowGARRATORShop = value
        TriggerPropertyChanged("AllowGARRATORShop")
      End Set
    End Property
    Private __AllowGARRATORShop As Boolean

    Public Overridable Property AllowGARRATORFriends As Boolean
      Get
        Return __AllowGARRATORFriends
      End Get
      Set(value As Boolean)
        __AllowGARRATORFriends = value
        TriggerPropertyChanged("AllowGARRATORFriends")
      End Set
    End Property
    Private __AllowGARRATORFriends As Boolean

    Public Overridable Property AllowGARRATOREducation As Boolean
      Get
        Return __AllowGARRATOREducation
      End Get
      Set(value As Boolean)
        __AllowGARRATOREducation = value
        TriggerPropertyChanged("AllowGARRATOREducation")
      End Set
    End Property
    Private __AllowGARRATOREducation As Boolean


    Public Overridable Property LastTicketNumber As Int32
      Get
        Return __LastTicketNumber
      End Get
      Set(value As Int32)
        __LastTicketNumber = value
        TriggerPropertyChanged("LastTicketNumber")
      End Set
    End Property
    Private __LastTicketNumber As Int32

    ''' <summary>
    ''' The setter stores the array reference as given and does not copy it. Changing its elements
    ''' later raises no notification.
    ''' </summary>
    Public Overridable Property URLList As BrokerWebURL()
      Get
        Return __URLList
      End Get
      Set(value As BrokerWebURL())
        __URLList = value
        TriggerPropertyChanged("URLList")
      End Set
    End Property
    Private __URLList As BrokerWebURL()

    ''' <summary>
    ''' Streamed as an ANSI string, so this field must be read with ReadAnsiString and written with
    ''' WriteAnsiString on both sides.
    ''' </summary>
    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property ErrorMessage As String
      Get
        Return __ErrorMessage
      End Get
      Set(value As String)
        __ErrorMessage = value
        TriggerPropertyChanged("ErrorMessage")
      End Set
    End Property
    Private __ErrorMessage As String

    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property UseBrandedConsole As String
      Get
        Return __UseBrandedConsole
      End Get
      Set(value As String)
        __UseBrandedConsole = value
        TriggerPropertyChanged("UseBrandedConsole")
      End Set
    End Property
    Private __UseBrandedConsole As String

    Public Overrides Sub ReadComplex(aSerializer As Serializer)
      ' In strict order the fields follow declaration order, so IsAuthorised comes first.
      ' Otherwise they follow name order, so AllowAutoTrading comes first and UseBrandedConsole
      ' last. A new field must go at the same position in both branches here and in WriteComplex.
      If aSerializer.RecordStrictOrder Then
        Me.IsAuthorised = aSerializer.ReadBoolean("IsAuthorised")
        Me.AllowAutoTrading = aSerializer.ReadBoolean("AllowAutoTrading")
        Me.AllowGARRATORShop = aSerializer.ReadBoolean("AllowGARRATORShop")
        Me.AllowGARRATORFriends = aSerializer.ReadBoolean("AllowGARRATORFriends")
        Me.AllowGARRATOREducation = aSerializer.ReadBoolean("AllowGARRATOREducation")
        Me.LastTicketNumber = aSerializer.ReadInt32("LastTicketNumber")

        ' Passing the array type explicitly lets the serializer build each BrokerWebURL element
        ' using the default streaming format.
        Me.URLList = aSerializer.Read("URLList", GetType(BrokerWebURL()), StreamingFormat.Default)

        Me.ErrorMessage = aSerializer.ReadAnsiString("ErrorMessage")
        Me.UseBrandedConsole = aSerializer.ReadAnsiString("UseBrandedConsole")
      Else
        ' In ordinal name order "URLList" comes before "UseBrandedConsole", because uppercase R
        ' sorts before lowercase s.
        Me.AllowAutoTrading = aSerializer.ReadBoolean("AllowAutoTrading")
        Me.AllowGARRATOREducation = aSerializer.ReadBoolean("AllowGARRATOREducation")
        Me.AllowGARRATORFriends = aSerializer.ReadBoolean("AllowGARRATORFriends")
        Me.AllowGARRATORShop = aSerializer.ReadBoolean("AllowGARRATORShop")
        Me.ErrorMessage = aSerializer.ReadAnsiString("ErrorMessage")
        Me.IsAuthorised = aSerializer.ReadBoolean("IsAuthorised")
        Me.LastTicketNumber = aSerializer.ReadInt32("LastTicketNumber")

        Me.URLList = aSerializer.Read("URLList", GetType(BrokerWebURL()), StreamingFormat.Default)

        Me.UseBrandedConsole = aSerializer.ReadAnsiString("UseBrandedConsole")
      End If
    End Sub

    Public Overrides Sub WriteComplex(aSerializer As Serializer)
      ' This order must match the strict-order branch of ReadComplex exactly, because a
      ' strict-order reader takes the fields by position.
      If aSerializer.RecordStrictOrder Then
        aSerializer.WriteBoolean("IsAuthorised", Me.IsAuthorised)
        aSerializer.WriteBoolean("AllowAutoTrading", Me.AllowAutoTrading)
        aSerializer.WriteBoolean("AllowGARRATORShop", Me.AllowGARRATORShop)
        aSerializer.WriteBoolean("AllowGARRATORFriends", Me.AllowGARRATORFriends)
        aSerializer.WriteBoolean("AllowGARRATOREducation", Me.AllowGARRATOREducation)

        aSerializer.WriteInt32("LastTicketNumber", Me.LastTicketNumber)

        aSerializer.Write("URLList", Me.URLList, GetType(BrokerWebURL()), StreamingFormat.Default)

        aSerializer.WriteAnsiString("ErrorMessage", Me.ErrorMessage)
        aSerializer.WriteAnsiString("UseBrandedConsole", Me.UseBrandedConsole)
      Else
        ' Uses the same name order as the second branch of ReadComplex. ErrorMessage sits between
        ' the Allow flags and IsAuthorised because of that ordering.
        aSerializer.WriteBoolean("AllowAutoTrading", Me.AllowAutoTrading)
        aSerializer.WriteBoolean("AllowGARRATOREducation", Me.AllowGARRATOREducation)
        aSerializer.WriteBoolean("AllowGARRATORFriends", Me.AllowGARRATORFriends)
        aSerializer.WriteBoolean("AllowGARRATORShop", Me.AllowGARRATORShop)
        aSerializer.WriteAnsiString("ErrorMessage", Me.ErrorMessage)
        aSerializer.WriteBoolean("IsAuthorised", Me.IsAuthorised)

        aSerializer.WriteInt32("LastTicketNumber", Me.LastTicketNumber)

        aSerializer.Write("URLList", Me.URLList, GetType(BrokerWebURL()), StreamingFormat.Default)

        aSerializer.WriteAnsiString("UseBrandedConsole", Me.UseBrandedConsole)
      End If
    End Sub

  End Class

End Namespace
