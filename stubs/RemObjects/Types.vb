' Stand-in for RemObjects SDK (a commercial remoting library): the base of the P2P data types, the
' untyped record that the stand-in server reads them into, and the disposer the event invoker uses.
Imports System.ComponentModel

Namespace RemObjects.SDK.Types

  ''' <summary>A data type that streams itself field by field through ReadComplex and WriteComplex.</summary>
  Public Class ComplexType
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
    End Sub

    Public Overridable Sub ReadComplex(aSerializer As Serializer)
    End Sub

    Public Overridable Sub WriteComplex(aSerializer As Serializer)
    End Sub

    Protected Sub TriggerPropertyChanged(aPropertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(aPropertyName))
    End Sub

    ''' <summary>The type name written ahead of the fields.</summary>
    Friend Overridable ReadOnly Property WireName As String
      Get
        Return Me.GetType().Name
      End Get
    End Property
  End Class

  ''' <summary>
  ''' A complex value read without its type (Read with GetType(Object)): its type name and its
  ''' fields in wire order. Written back, it streams the same fields in the same order.
  ''' </summary>
  Public Class ComplexRecord
    Inherits ComplexType

    Private ReadOnly mTypeName As String
    Public ReadOnly Names As New List(Of String)
    Public ReadOnly Values As New List(Of Object)

    Public Sub New(aTypeName As String)
      mTypeName = aTypeName
    End Sub

    Public ReadOnly Property TypeName As String
      Get
        Return mTypeName
      End Get
    End Property

    Friend Overrides ReadOnly Property WireName As String
      Get
        Return mTypeName
      End Get
    End Property

    Public Sub Add(aName As String, aValue As Object)
      Names.Add(aName)
      Values.Add(aValue)
    End Sub

    ''' <summary>The field of that name, or Nothing.</summary>
    Default Public ReadOnly Property Item(aName As String) As Object
      Get
        Dim i = Names.IndexOf(aName)
        Return If(i < 0, Nothing, Values(i))
      End Get
    End Property

    Public Overrides Sub WriteComplex(aSerializer As Serializer)
      For i = 0 To Values.Count - 1
        aSerializer.Write(Names(i), Values(i), GetType(Object), StreamingFormat.Default)
      Next
    End Sub
  End Class

End Namespace

Namespace RemObjects.SDK

  ''' <summary>Disposes, at its own Dispose, the objects added to it that are disposable.</summary>
  Public Class ObjectDisposer
    Implements IDisposable

    Private ReadOnly mItems As List(Of Object)

    Public Sub New(aCapacity As Integer)
      mItems = New List(Of Object)(aCapacity)
    End Sub

    Public Sub Add(aItem As Object)
      mItems.Add(aItem)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
      For Each item In mItems
        If TypeOf item Is IDisposable Then DirectCast(item, IDisposable).Dispose()
      Next
      mItems.Clear()
    End Sub
  End Class

End Namespace
