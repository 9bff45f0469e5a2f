' Holds one ticket's values as a remotable RemObjects SDK complex type so they can be streamed to
' another endpoint and rebuilt there as an object. Twenty-four properties each keep a private
' backing field, and every set raises a property-changed notification carrying that property's own
' name. ReadComplex fills the object from a serializer and WriteComplex streams it out. Both
' choose one of two field orders from the serializer's RecordStrictOrder flag, so a writer and
' reader that share that flag see the same sequence. Because reading assigns through the property
' setters, deserializing raises one change notification per field.
Imports RemObjects.SDK

Namespace GARRATOR.P2P.Server
  ''' <summary>
  ''' The Remotable attribute names Ticket_Activator as the activator class for this type, so
  ''' renaming either class means updating this GetType reference.
  ''' </summary>
  <Remotable(ActivatorClass:=GetType(Ticket_Activator))> _
  Public Class Ticket
    Inherits RemObjects.SDK.Types.ComplexType
    
    #Region " Class Members "
    
    ''' <summary>
    ''' Every property below uses the same backing-field pattern: the getter returns the field as is
    ''' and only the setter writes it, so writing a field directly skips the change notification.
    ''' </summary>
    Private __TicketNumber As Long
    
    Public Overridable Property TicketNumber() As Long
      Get
        Return __TicketNumber
      End Get
      Set
        __TicketNumber = value 
        ' Runs after the store, so a listener that reads the property sees the new value. It runs
        ' even when the value is unchanged, and the string must match the property name exactly or
        ' listeners keyed by name will not match it.
        Me.TriggerPropertyChanged("TicketNumber")
      End Set
    End Property 
    
    Private __Symbol As String
    
    ''' <summary>
    ''' Marks Symbol as an ANSI string on the wire, matching the ReadAnsiString and WriteAnsiString
    ''' calls used for it below. Comment and Message follow the same rule, so changing the attribute
    ''' or the calls on one side means changing the other.
    ''' </summary>
    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property Symbol() As String
      Get
        Return __Symbol
      End Get
      Set
        __Symbol = value 
        Me.TriggerPropertyChanged("Symbol")
      End Set
    End Property 
    
    Private __OpenPrice As Double
    
    Public Overridable Property OpenPrice() As Double
      Get
        Return __OpenPrice
      End Get
      Set
        __OpenPrice = value 
        Me.TriggerPropertyChanged("OpenPrice")
      End Set
    End Property 
    
    Private __IsOpen As Boolean
    
    Public Overridable Property IsOpen() As Boolean
      Get
        Return __IsOpen
      End Get
      Set
        __IsOpen = value 
        Me.TriggerPropertyChanged("IsOpen")
      End Set
    End Property 
    
    Private __AccountRiskPercent As Double
    
    Public Overridable Property AccountRiskPercent() As Double
      Get
        Return __AccountRiskPercent
      End Get
      Set
        __AccountRiskPercent = value 
        Me.TriggerPropertyChanged("AccountRiskPercent")
      End Set
    End Property 
    
    Private __CurrentPrice As Double
    
    Public Overridable Property CurrentPrice() As Double
      Get
        Return __CurrentPrice
      End Get
      Set
        __CurrentPrice = value 
        Me.TriggerPropertyChanged("CurrentPrice")
      End Set
    End Property 
    
    Private __TPPrice As Double
    
    Public Overridable Property TPPrice() As Double
      Get
        Return __TPPrice
      End Get
      Set
        __TPPrice = value 
        Me.TriggerPropertyChanged("TPPrice")
      End Set
    End Property 
    
    Private __SLPrice As Double
    
    Public Overridable Property SLPrice() As Double
      Get
        Return __SLPrice
      End Get
      Set
        __SLPrice = value 
        Me.TriggerPropertyChanged("SLPrice")
      End Set
    End Property 
    
    Private __Magic As Long
    
    Public Overridable Property Magic() As Long
      Get
        Return __Magic
      End Get
      Set
        __Magic = value 
        Me.TriggerPropertyChanged("Magic")
      End Set
    End Property 
    
    Private __Comment As String
    
    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property Comment() As String
      Get
        Return __Comment
      End Get
      Set
        __Comment = value 
        Me.TriggerPropertyChanged("Comment")
      End Set
    End Property 
    
    Private __TPPips As Long
    
    Public Overridable Property TPPips() As Long
      Get
        Return __TPPips
      End Get
      Set
        __TPPips = value 
        Me.TriggerPropertyChanged("TPPips")
      End Set
    End Property 
    
    Private __SLPips As Long
    
    Public Overridable Property SLPips() As Long
      Get
        Return __SLPips
      End Get
      Set
        __SLPips = value 
        Me.TriggerPropertyChanged("SLPips")
      End Set
    End Property 
    
    Private __Message As String
    
    <StreamAs(StreamingFormat.AnsiString)> _
    Public Overridable Property Message() As String
      Get
        Return __Message
      End Get
      Set
        __Message = value 
        Me.TriggerPropertyChanged("Message")
      End Set
    End Property 
    
    Private __LotSize As Double
    
    Public Overridable Property LotSize() As Double
      Get
        Return __LotSize
      End Get
      Set
        __LotSize = value 
        Me.TriggerPropertyChanged("LotSize")
      End Set
    End Property 
    
    ''' <summary>
    ''' OrderType is an enum and has no typed serializer call, so ReadComplex and WriteComplex pass
    ''' its type to the generic Read and Write with the default format.
    ''' </summary>
    Private __OrderType As enTradeType
    
    Public Overridable Property OrderType() As enTradeType
      Get
        Return __OrderType
      End Get
      Set
        __OrderType = value 
        Me.TriggerPropertyChanged("OrderType")
      End Set
    End Property 
    
    Private __OpenDateTime As Date
    
    Public Overridable Property OpenDateTime() As Date
      Get
        Return __OpenDateTime
      End Get
      Set
        __OpenDateTime = value 
        Me.TriggerPropertyChanged("OpenDateTime")
      End Set
    End Property 
    
    Private __Profit As Double
    
    Public Overridable Property Profit() As Double
      Get
        Return __Profit
      End Get
      Set
        __Profit = value 
        Me.TriggerPropertyChanged("Profit")
      End Set
    End Property 
    
    Private __Commission As Double
    
    Public Overridable Property Commission() As Double
      Get
        Return __Commission
      End Get
      Set
        __Commission = value 
        Me.TriggerPropertyChanged("Commission")
      End Set
    End Property 
    
    Private __Swap As Double
    
    Public Overridable Property Swap() As Double
      Get
        Return __Swap
      End Get
      Set
        __Swap = value 
        Me.TriggerPropertyChanged("Swap")
      End Set
    End Property 
    
    Private __Taxes As Double
    
    Public Overridable Property Taxes() As Double
      Get
        Return __Taxes
      End Get
      Set
        __Taxes = value 
        Me.TriggerPropertyChanged("Taxes")
      End Set
    End Property 
    
    ''' <summary>
    ''' OpenedMinsAgo is the only Integer property and is streamed with ReadInt32 and WriteInt32,
    ''' while the Long properties use the Int64 calls. Widening it to Long would require switching
    ''' those calls in all four branches.
    ''' </summary>
    Private __OpenedMinsAgo As Integer
    
    Public Overridable Property OpenedMinsAgo() As Integer
      Get
        Return __OpenedMinsAgo
      End Get
      Set
        __OpenedMinsAgo = value 
        Me.TriggerPropertyChanged("OpenedMinsAgo")
      End Set
    End Property 
    
    Private __PipsProfit As Decimal
    
    ''' <summary>
    ''' PipsProfit is the only Decimal property, and this format matches the ReadDecimal and
    ''' WriteDecimal calls that carry it.
    ''' </summary>
    <StreamAs(StreamingFormat.Decimal)> _
    Public Overridable Property PipsProfit() As Decimal
      Get
        Return __PipsProfit
      End Get
      Set
        __PipsProfit = value 
        Me.TriggerPropertyChanged("PipsProfit")
      End Set
    End Property 
    
    Private __ClosePrice As Double
    
    Public Overridable Property ClosePrice() As Double
      Get
        Return __ClosePrice
      End Get
      Set
        __ClosePrice = value 
        Me.TriggerPropertyChanged("ClosePrice")
      End Set
    End Property 
    
    Private __CloseDateTime As Date
    
    Public Overridable Property CloseDateTime() As Date
      Get
        Return __CloseDateTime
      End Get
      Set
        __CloseDateTime = value 
        Me.TriggerPropertyChanged("CloseDateTime")
      End Set
    End Property 
    
    #End Region
    
    #Region " Reading "
    
    ''' <summary>
    ''' Fills every property from the serializer by name and type. Each assignment goes through the
    ''' setter, so a full read raises 24 change notifications, one per property, in the order the
    ''' fields are read.
    ''' </summary>
    Public Overrides Sub ReadComplex(ByVal aSerializer As RemObjects.SDK.Serializer)
      ' The strict branch reads fields in declaration order, and the other branch reads them
      ' sorted by name ignoring case, so TicketNumber precedes TPPips because 'i' sorts before
      ' 'p'. Each branch must mirror the matching branch of WriteComplex field for field, or an
      ' ordered stream will put values into the wrong properties.
      If aSerializer.RecordStrictOrder Then
        Me.TicketNumber = aSerializer.ReadInt64("TicketNumber")
        Me.Symbol = aSerializer.ReadAnsiString("Symbol")
        Me.OpenPrice = aSerializer.ReadDouble("OpenPrice")
        Me.IsOpen = aSerializer.ReadBoolean("IsOpen")
        Me.AccountRiskPercent = aSerializer.ReadDouble("AccountRiskPercent")
        Me.CurrentPrice = aSerializer.ReadDouble("CurrentPrice")
        Me.TPPrice = aSerializer.ReadDouble("TPPrice")
        Me.SLPrice = aSerializer.ReadDouble("SLPrice")
        Me.Magic = aSerializer.ReadInt64("Magic")
        Me.Comment = aSerializer.ReadAnsiString("Comment")
        Me.TPPips = aSerializer.ReadInt64("TPPips")
        Me.SLPips = aSerializer.ReadInt64("SLPips")
        Me.Message = aSerializer.ReadAnsiString("Message")
        Me.LotSize = aSerializer.ReadDouble("LotSize")
        ' Read returns a boxed object that is cast back to enTradeType; if the value is not of
        ' that type, the CType throws.
        Me.OrderType = CType(aSerializer.Read("OrderType", GetType(enTradeType), StreamingFormat.Default), enTradeType)
        Me.OpenDateTime = aSerializer.ReadDateTime("OpenDateTime")
        Me.Profit = aSerializer.ReadDouble("Profit")
        Me.Commission = aSerializer.ReadDouble("Commission")
        Me.Swap = aSerializer.ReadDouble("Swap")
        Me.Taxes = aSerializer.ReadDouble("Taxes")
        Me.OpenedMinsAgo = aSerializer.ReadInt32("OpenedMinsAgo")
        Me.PipsProfit = aSerializer.ReadDecimal("PipsProfit")
        Me.ClosePrice = aSerializer.ReadDouble("ClosePrice")
        Me.CloseDateTime = aSerializer.ReadDateTime("CloseDateTime")
      Else
        ' The order here is alphabetical without regard to case: OpenDateTime comes before
        ' OpenedMinsAgo ('D' against 'e'), and OpenedMinsAgo before OpenPrice ('e' against 'P').
        Me.AccountRiskPercent = aSerializer.ReadDouble("AccountRiskPercent")
        Me.CloseDateTime = aSerializer.ReadDateTime("CloseDateTime")
        Me.ClosePrice = aSerializer.ReadDouble("ClosePrice")
        Me.Comment = aSerializer.ReadAnsiString("Comment")
        Me.Commission = aSerializer.ReadDouble("Commission")
        Me.CurrentPrice = aSerializer.ReadDouble("CurrentPrice")
        Me.IsOpen = aSerializer.ReadBoolean("IsOpen")
        Me.LotSize = aSerializer.ReadDouble("LotSize")
        Me.Magic = aSerializer.ReadInt64("Magic")
        Me.Message = aSerializer.ReadAnsiString("Message")
        Me.OpenDateTime = aSerializer.ReadDateTime("OpenDateTime")
        Me.OpenedMinsAgo = aSerializer.ReadInt32("OpenedMinsAgo")
        Me.OpenPrice = aSerializer.ReadDouble("OpenPrice")
        Me.OrderType = CType(aSerializer.Read("OrderType", GetType(enTradeType), StreamingFormat.Default), enTradeType)
        Me.PipsProfit = aSerializer.ReadDecimal("PipsProfit")
        Me.Profit = aSerializer.ReadDouble("Profit")
        Me.SLPips = aSerializer.ReadInt64("SLPips")
        Me.SLPrice = aSerializer.ReadDouble("SLPrice")
        Me.Swap = aSerializer.ReadDouble("Swap")
        Me.Symbol = aSerializer.ReadAnsiString("Symbol")
        Me.Taxes = aSerializer.ReadDouble("Taxes")
        Me.TicketNumber = aSerializer.ReadInt64("TicketNumber")
        Me.TPPips = aSerializer.ReadInt64("TPPips")
        Me.TPPrice = aSerializer.ReadDouble("TPPrice")
      End If
    End Sub
    
    #End Region
    
    #Region " Writing "
    
    ''' <summary>
    ''' Writes all 24 properties with the same names, types and formats that ReadComplex expects. A
    ''' new property must be added to both branches here and to both branches of ReadComplex, at the
    ''' same relative position in each.
    ''' </summary>
    Public Overrides Sub WriteComplex(ByVal aSerializer As RemObjects.SDK.Serializer)
      ' Strict order follows the property declarations, so keep this list in the same sequence as
      ' the strict list in ReadComplex.
      If aSerializer.RecordStrictOrder Then
        aSerializer.WriteInt64("TicketNumber", Me.TicketNumber)
        aSerializer.WriteAnsiString("Symbol", Me.Symbol)
        aSerializer.WriteDouble("OpenPrice", Me.OpenPrice)
        aSerializer.WriteBoolean("IsOpen", Me.IsOpen)
        aSerializer.WriteDouble("AccountRiskPercent", Me.AccountRiskPercent)
        aSerializer.WriteDouble("CurrentPrice", Me.CurrentPrice)
        aSerializer.WriteDouble("TPPrice", Me.TPPrice)
        aSerializer.WriteDouble("SLPrice", Me.SLPrice)
        aSerializer.WriteInt64("Magic", Me.Magic)
        aSerializer.WriteAnsiString("Comment", Me.Comment)
        aSerializer.WriteInt64("TPPips", Me.TPPips)
        aSerializer.WriteInt64("SLPips", Me.SLPips)
        aSerializer.WriteAnsiString("Message", Me.Message)
        aSerializer.WriteDouble("LotSize", Me.LotSize)
        ' The enum is written through the generic Write with its declared type, so the reader can
        ' rebuild it by passing the same type to Read.
        aSerializer.Write("OrderType", Me.OrderType, GetType(enTradeType), StreamingFormat.Default)
        aSerializer.WriteDateTime("OpenDateTime", Me.OpenDateTime)
        aSerializer.WriteDouble("Profit", Me.Profit)
        aSerializer.WriteDouble("Commission", Me.Commission)
        aSerializer.WriteDouble("Swap", Me.Swap)
        aSerializer.WriteDouble("Taxes", Me.Taxes)
        aSerializer.WriteInt32("OpenedMinsAgo", Me.OpenedMinsAgo)
        aSerializer.WriteDecimal("PipsProfit", Me.PipsProfit)
        aSerializer.WriteDouble("ClosePrice", Me.ClosePrice)
        aSerializer.WriteDateTime("CloseDateTime", Me.CloseDateTime)
      Else
        ' Name-sorted order, ignoring case, matching the non-strict branch of ReadComplex. For
        ' example, Comment precedes Commission because 'e' sorts before 'i' at the sixth letter.
        aSerializer.WriteDouble("AccountRiskPercent", Me.AccountRiskPercent)
        aSerializer.WriteDateTime("CloseDateTime", Me.CloseDateTime)
        aSerializer.WriteDouble("ClosePrice", Me.ClosePrice)
        aSerializer.WriteAnsiString("Comment", Me.Comment)
        aSerializer.WriteDouble("Commission", Me.Commission)
        aSerializer.WriteDouble("CurrentPrice", Me.CurrentPrice)
        aSerializer.WriteBoolean("IsOpen", Me.IsOpen)
        aSerializer.WriteDouble("LotSize", Me.LotSize)
        aSerializer.WriteInt64("Magic", Me.Magic)
        aSerializer.WriteAnsiString("Message", Me.Message)
        aSerializer.WriteDateTime("OpenDateTime", Me.OpenDateTime)
        aSerializer.WriteInt32("OpenedMinsAgo", Me.OpenedMinsAgo)
        aSerializer.WriteDouble("OpenPrice", Me.OpenPrice)
        aSerializer.Write("OrderType", Me.OrderType, GetType(enTradeType), StreamingFormat.Default)
        aSerializer.WriteDecimal("PipsProfit", Me.PipsProfit)
        aSerializer.WriteDouble("Profit", Me.Profit)
        ' SLPips and SLPrice sort before Swap because their second letter 'L' is compared with 'w'
        ' without regard to case.
        aSerializer.WriteInt64("SLPips", Me.SLPips)
        aSerializer.WriteDouble("SLPrice", Me.SLPrice)
        aSerializer.WriteDouble("Swap", Me.Swap)
        aSerializer.WriteAnsiString("Symbol", Me.Symbol)
        aSerializer.WriteDouble("Taxes", Me.Taxes)
        aSerializer.WriteInt64("TicketNumber", Me.TicketNumber)
        aSerializer.WriteInt64("TPPips", Me.TPPips)
        aSerializer.WriteDouble("TPPrice", Me.TPPrice)
      End If
    End Sub
    
    #End Region
    
  End Class
  
End Namespace
