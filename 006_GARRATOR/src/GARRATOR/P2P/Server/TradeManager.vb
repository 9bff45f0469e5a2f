' Defines a settings record that the RemObjects SDK can carry between client and server: a name,
' four TP levels each with an enable flag and a percent, plus trailing-stop and break-even
' settings. Every property setter stores its value in a private backing field and then raises a
' change notification through the inherited TriggerPropertyChanged. WriteComplex and ReadComplex
' stream all eighteen values in one of two fixed orders chosen by the serializer's
' RecordStrictOrder flag. The two methods must keep matching orders and names for a round trip to
' work.
Namespace GARRATOR.P2P.Server
''' <summary>
''' The attribute registers the type as remotable and names TradeManager_Activator as its activator
''' class.
''' </summary>
<RemObjects.SDK.RemotableAttribute(ActivatorClass:=GetType(TradeManager_Activator))> _
Public Class TradeManager
    Inherits RemObjects.SDK.Types.ComplexType

    ''' <summary>
    ''' Backing fields hold raw values with no validation, so any Int64, including zero or a
    ''' negative number, is stored and streamed as is. A fresh instance starts with Name as Nothing,
    ''' every flag False and every number 0.
    ''' </summary>
    Private __Name As String
    Private __UseTP1 As Boolean
    Private __UseTP2 As Boolean
    Private __UseTP3 As Boolean
    Private __UseTP4 As Boolean
    Private __TP1 As Int64
    Private __TP2 As Int64
    Private __TP3 As Int64
    Private __TP4 As Int64
    Private __TP1Percent As Int64
    Private __TP2Percent As Int64
    Private __TP3Percent As Int64
    Private __TP4Percent As Int64
    Private __UseTrailingStop As Boolean
    Private __TrailingTrigger As Int64
    Private __TrailingStop As Int64
    Private __UseBreakEven As Boolean
    Private __BreakEvenTrigger As Int64

    ''' <summary>
    ''' Only calls the base constructor, so every field keeps the defaults above until a setter or
    ''' ReadComplex assigns it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

''' <summary>
''' Streams Name as an ANSI string, which matches the ReadAnsiString and WriteAnsiString calls
''' below; changing the format here means changing both serialization methods too.
''' </summary>
<RemObjects.SDK.StreamAs(RemObjects.SDK.StreamingFormat.AnsiString)> _
Public Overridable Property Name As String
    Get
        Return __Name
    End Get
    Set(ByVal value As String)
        __Name = value
        ' The setter does not compare against the old value, so the notification fires on every
        ' assignment, even when the value is unchanged.
        TriggerPropertyChanged("Name")
    End Set
End Property

''' <summary>
''' Each UseTP flag is stored separately from its TP value and percent, and nothing in this class
''' links them, so a TP value stays set even while its flag is False.
''' </summary>
Public Overridable Property UseTP1 As Boolean
    Get
        Return __UseTP1
    End Get
    Set(ByVal value As Boolean)
        __UseTP1 = value
        TriggerPropertyChanged("UseTP1")
    End Set
End Property

Public Overridable Property UseTP2 As Boolean
    Get
        Return __UseTP2
    End Get
    Set(ByVal value As Boolean)
        __UseTP2 = value
        TriggerPropertyChanged("UseTP2")
    End Set
End Property

Public Overridable Property UseTP3 As Boolean
    Get
        Return __UseTP3
    End Get
    Set(ByVal value As Boolean)
        __UseTP3 = value
        TriggerPropertyChanged("UseTP3")
    End Set
End Property

Public Overridable Property UseTP4 As Boolean
    Get
        Return __UseTP4
    End Get
    Set(ByVal value As Boolean)
        __UseTP4 = value
        TriggerPropertyChanged("UseTP4")
    End Set
End Property

''' <summary>
''' TP values are plain Int64 numbers with no ordering enforced between levels, so TP2 may be
''' smaller than TP1.
''' </summary>
Public Overridable Property TP1 As Int64
    Get
        Return __TP1
    End Get
    Set(ByVal value As Int64)
        __TP1 = value
        TriggerPropertyChanged("TP1")
    End Set
End Property

Public Overridable Property TP2 As Int64
    Get
        Return __TP2
    End Get
    Set(ByVal value As Int64)
        __TP2 = value
        TriggerPropertyChanged("TP2")
    End Set
End Property

Public Overridable Property TP3 As Int64
    Get
        Return __TP3
    End Get
    Set(ByVal value As Int64)
        __TP3 = value
        TriggerPropertyChanged("TP3")
    End Set
End Property

Public Overridable Property TP4 As Int64
    Get
        Return __TP4
    End Get
    Set(ByVal value As Int64)
        __TP4 = value
        TriggerPropertyChanged("TP4")
    End Set
End Property

''' <summary>
''' Percents are whole Int64 numbers with no range check, and nothing limits their sum. For example,
''' 60, 60, 0 and 0 are all accepted.
''' </summary>
Public Overridable Property TP1Percent As Int64
    Get
        Return __TP1Percent
    End Get
    Set(ByVal value As Int64)
        __TP1Percent = value
        TriggerPropertyChanged("TP1Percent")
    End Set
End Property

Public Overridable Property TP2Percent As Int64
    Get
        Return __TP2Percent
    End Get
    Set(ByVal value As Int64)
        __TP2Percent = value
        TriggerPropertyChanged("TP2Percent")
    End Set
End Property

Public Overridable Property TP3Percent As Int64
    Get
        Return __TP3Percent
    End Get
    Set(ByVal value As Int64)
        __TP3Percent = value
        TriggerPropertyChanged("TP3Percent")
    End Set
End Property

Public Overridable Property TP4Percent As Int64
    Get
        Return __TP4Percent
    End Get
    Set(ByVal value As Int64)
        __TP4Percent = value
        TriggerPropertyChanged("TP4Percent")
    End Set
End Property

''' <summary>
''' The trailing-stop flag, trigger and stop are three independent values, and the setters do not
''' check them against each other.
''' </summary>
Public Overridable Property UseTrailingStop As Boolean
    Get
        Return __UseTrailingStop
    End Get
    Set(ByVal value As Boolean)
        __UseTrailingStop = value
        TriggerPropertyChanged("UseTrailingStop")
    End Set
End Property

Public Overridable Property TrailingTrigger As Int64
    Get
        Return __TrailingTrigger
    End Get
    Set(ByVal value As Int64)
        __TrailingTrigger = value
        TriggerPropertyChanged("TrailingTrigger")
    End Set
End Property

Public Overridable Property TrailingStop As Int64
    Get
        Return __TrailingStop
    End Get
    Set(ByVal value As Int64)
        __TrailingStop = value
        TriggerPropertyChanged("TrailingStop")
    End Set
End Property

''' <summary>
''' UseBreakEven and BreakEvenTrigger are stored without any link, like the TP pairs.
''' </summary>
Public Overridable Property UseBreakEven As Boolean
    Get
        Return __UseBreakEven
    End Get
    Set(ByVal value As Boolean)
        __UseBreakEven = value
        TriggerPropertyChanged("UseBreakEven")
    End Set
End Property

Public Overridable Property BreakEvenTrigger As Int64
    Get
        Return __BreakEvenTrigger
    End Get
    Set(ByVal value As Int64)
        __BreakEvenTrigger = value
        TriggerPropertyChanged("BreakEvenTrigger")
    End Set
End Property

''' <summary>
''' Assigns through the properties rather than the fields, so each of the eighteen reads raises a
''' change notification. Listeners can observe a partly filled object while the read is in progress.
''' </summary>
Public Overrides Sub ReadComplex(ByVal aSerializer As RemObjects.SDK.Serializer)
   ' In strict order the values are read in declaration order, which must match the strict branch
   ' of WriteComplex field by field.
   If aSerializer.RecordStrictOrder Then
       Me.Name = aSerializer.ReadAnsiString("Name")
       Me.UseTP1 = aSerializer.ReadBoolean("UseTP1")
       Me.UseTP2 = aSerializer.ReadBoolean("UseTP2")
       Me.UseTP3 = aSerializer.ReadBoolean("UseTP3")
       Me.UseTP4 = aSerializer.ReadBoolean("UseTP4")
       Me.TP1 = aSerializer.ReadInt64("TP1")
       Me.TP2 = aSerializer.ReadInt64("TP2")
       Me.TP3 = aSerializer.ReadInt64("TP3")
       Me.TP4 = aSerializer.ReadInt64("TP4")
       Me.TP1Percent = aSerializer.ReadInt64("TP1Percent")
       Me.TP2Percent = aSerializer.ReadInt64("TP2Percent")
       Me.TP3Percent = aSerializer.ReadInt64("TP3Percent")
       Me.TP4Percent = aSerializer.ReadInt64("TP4Percent")
       Me.UseTrailingStop = aSerializer.ReadBoolean("UseTrailingStop")
       Me.TrailingTrigger = aSerializer.ReadInt64("TrailingTrigger")
       Me.TrailingStop = aSerializer.ReadInt64("TrailingStop")
       Me.UseBreakEven = aSerializer.ReadBoolean("UseBreakEven")
       Me.BreakEvenTrigger = aSerializer.ReadInt64("BreakEvenTrigger")
   Else
       ' Otherwise values come in alphabetical order of their names, ignoring case. For example,
       ' TP4Percent precedes TrailingStop because "p" sorts before "r". This sequence must mirror
       ' the non-strict branch of WriteComplex.
       Me.BreakEvenTrigger = aSerializer.ReadInt64("BreakEvenTrigger")
       Me.Name = aSerializer.ReadAnsiString("Name")
       Me.TP1 = aSerializer.ReadInt64("TP1")
       Me.TP1Percent = aSerializer.ReadInt64("TP1Percent")
       Me.TP2 = aSerializer.ReadInt64("TP2")
       Me.TP2Percent = aSerializer.ReadInt64("TP2Percent")
       Me.TP3 = aSerializer.ReadInt64("TP3")
       Me.TP3Percent = aSerializer.ReadInt64("TP3Percent")
       Me.TP4 = aSerializer.ReadInt64("TP4")
       Me.TP4Percent = aSerializer.ReadInt64("TP4Percent")
       Me.TrailingStop = aSerializer.ReadInt64("TrailingStop")
       Me.TrailingTrigger = aSerializer.ReadInt64("TrailingTrigger")
       Me.UseBreakEven = aSerializer.ReadBoolean("UseBreakEven")
       Me.UseTP1 = aSerializer.ReadBoolean("UseTP1")
       Me.UseTP2 = aSerializer.ReadBoolean("UseTP2")
       Me.UseTP3 = aSerializer.ReadBoolean("UseTP3")
       Me.UseTP4 = aSerializer.ReadBoolean("UseTP4")
       Me.UseTrailingStop = aSerializer.ReadBoolean("UseTrailingStop")
   End If
End Sub

''' <summary>
''' Reads each value through its overridable property getter, so a subclass that overrides a
''' property changes what gets streamed.
''' </summary>
Public Overrides Sub WriteComplex(ByVal aSerializer As RemObjects.SDK.Serializer)
    ' The strict branch writes in declaration order, matching the strict branch of ReadComplex; a
    ' new field must be added at the same position in both.
    If aSerializer.RecordStrictOrder Then
        aSerializer.WriteAnsiString("Name", Me.Name)
        aSerializer.WriteBoolean("UseTP1", Me.UseTP1)
        aSerializer.WriteBoolean("UseTP2", Me.UseTP2)
        aSerializer.WriteBoolean("UseTP3", Me.UseTP3)
        aSerializer.WriteBoolean("UseTP4", Me.UseTP4)
        aSerializer.WriteInt64("TP1", Me.TP1)
        aSerializer.WriteInt64("TP2", Me.TP2)
        aSerializer.WriteInt64("TP3", Me.TP3)
        aSerializer.WriteInt64("TP4", Me.TP4)
        aSerializer.WriteInt64("TP1Percent", Me.TP1Percent)
        aSerializer.WriteInt64("TP2Percent", Me.TP2Percent)
        aSerializer.WriteInt64("TP3Percent", Me.TP3Percent)
        aSerializer.WriteInt64("TP4Percent", Me.TP4Percent)
        aSerializer.WriteBoolean("UseTrailingStop", Me.UseTrailingStop)
        aSerializer.WriteInt64("TrailingTrigger", Me.TrailingTrigger)
        aSerializer.WriteInt64("TrailingStop", Me.TrailingStop)
        aSerializer.WriteBoolean("UseBreakEven", Me.UseBreakEven)
        aSerializer.WriteInt64("BreakEvenTrigger", Me.BreakEvenTrigger)
    Else
        ' The non-strict branch writes in the same alphabetical sequence that ReadComplex expects.
        ' A new field has to be inserted at its alphabetical spot here and in ReadComplex, or the
        ' read and write orders will no longer match.
        aSerializer.WriteInt64("BreakEvenTrigger", Me.BreakEvenTrigger)
        aSerializer.WriteAnsiString("Name", Me.Name)
        aSerializer.WriteInt64("TP1", Me.TP1)
        aSerializer.WriteInt64("TP1Percent", Me.TP1Percent)
        aSerializer.WriteInt64("TP2", Me.TP2)
        aSerializer.WriteInt64("TP2Percent", Me.TP2Percent)
        aSerializer.WriteInt64("TP3", Me.TP3)
        aSerializer.WriteInt64("TP3Percent", Me.TP3Percent)
        aSerializer.WriteInt64("TP4", Me.TP4)
        aSerializer.WriteInt64("TP4Percent", Me.TP4Percent)
        aSerializer.WriteInt64("TrailingStop", Me.TrailingStop)
        aSerializer.WriteInt64("TrailingTrigger", Me.TrailingTrigger)
        aSerializer.WriteBoolean("UseBreakEven", Me.UseBreakEven)
        aSerializer.WriteBoolean("UseTP1", Me.UseTP1)
        aSerializer.WriteBoolean("UseTP2", Me.UseTP2)
        aSerializer.WriteBoolean("UseTP3", Me.UseTP3)
        aSerializer.WriteBoolean("UseTP4", Me.UseTP4)
        aSerializer.WriteBoolean("UseTrailingStop", Me.UseTrailingStop)
    End If
End Sub

End Class
End Namespace
