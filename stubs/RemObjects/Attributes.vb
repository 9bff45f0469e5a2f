' Stand-in for RemObjects SDK (a commercial remoting library): the attributes and the format enum
' that the P2P data types and event sink are declared with.
Namespace RemObjects.SDK

  ''' <summary>How a value is streamed. This stand-in streams every format the same way.</summary>
  Public Enum StreamingFormat
    [Default] = 0
    Binary = 1
    Native = 2
    AnsiString = 3
    [Decimal] = 4
  End Enum

  <AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field Or AttributeTargets.Parameter)>
  Public NotInheritable Class StreamAsAttribute
    Inherits Attribute
    Public ReadOnly Property Format As StreamingFormat
    Public Sub New(aFormat As StreamingFormat)
      Format = aFormat
    End Sub
  End Class

  ''' <summary>Marks a type that travels over the wire.</summary>
  <AttributeUsage(AttributeTargets.Class Or AttributeTargets.Enum)>
  Public NotInheritable Class RemotableAttribute
    Inherits Attribute
    Public Property ActivatorClass As Type
  End Class

  ''' <summary>Names an event sink as the server sends it, and the invoker that reads its events.</summary>
  <AttributeUsage(AttributeTargets.Interface)>
  Public NotInheritable Class EventSinkAttribute
    Inherits Attribute
    Public Property Name As String
    Public Property InvokerClass As Type
  End Class

End Namespace
