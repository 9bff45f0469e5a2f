Imports GARRATOR.Base
Imports System.ComponentModel
Imports System.Web

''' <summary>
''' Log entry shown in the console. TypeImage and TypeString are worked out from Type on every read,
''' so setting Type changes both.
''' </summary>
Public Class EventLogItem


    Private _type As GARRATOR.Base.LogItemType
    Public Property Type() As GARRATOR.Base.LogItemType
        Get
            Return _type
        End Get
        Set(ByVal value As GARRATOR.Base.LogItemType)
            _type = value
        End Set
    End Property
    ''' <summary>
    ''' Several kinds share one icon. A kind not listed here returns Nothing, so a bound image cell
    ''' stays empty for it.
    ''' </summary>
    Public ReadOnly Property TypeImage() As System.Drawing.Image
        Get
            Select Case Me._type
                Case GARRATOR.Base.LogItemType.ClientConnected : Return My.Resources.about
                Case GARRATOR.Base.LogItemType.ClientDisconnected : Return My.Resources.about
                Case GARRATOR.Base.LogItemType.Error : Return My.Resources.warning
                Case GARRATOR.Base.LogItemType.FatalError : Return My.Resources.delete
                Case GARRATOR.Base.LogItemType.Server : Return My.Resources.about

                Case GARRATOR.Base.LogItemType.ServerStarted : Return My.Resources.media_play_green
                Case GARRATOR.Base.LogItemType.ServerStopped : Return My.Resources.media_stop_red
                Case GARRATOR.Base.LogItemType.ServerStopping : Return My.Resources.media_pause

                Case GARRATOR.Base.LogItemType.Information : Return My.Resources.businessmen
                Case GARRATOR.Base.LogItemType.Warning : Return My.Resources.check
                Case GARRATOR.Base.LogItemType.Debug : Return My.Resources.delete
                Case Else : Return Nothing
            End Select
        End Get
    End Property
    ''' <summary>
    ''' A kind not listed here returns an empty string rather than Nothing.
    ''' </summary>
    Public ReadOnly Property TypeString() As String
        Get
            Select Case Me._type
                Case GARRATOR.Base.LogItemType.ClientConnected : Return "ClientConnected"
                Case GARRATOR.Base.LogItemType.ClientDisconnected : Return "ClientDisconnected"
                Case GARRATOR.Base.LogItemType.Error : Return "Error"
                Case GARRATOR.Base.LogItemType.FatalError : Return "FatalError"
                Case GARRATOR.Base.LogItemType.Server : Return "FatalError"

                Case GARRATOR.Base.LogItemType.ServerStarted : Return "ServerStarted"
                Case GARRATOR.Base.LogItemType.ServerStopped : Return "ServerStopped"
                Case GARRATOR.Base.LogItemType.ServerStopping : Return "ServerStopping"

                Case GARRATOR.Base.LogItemType.Warning : Return "Warning"
                Case GARRATOR.Base.LogItemType.Debug : Return "Debug"
                Case Else : Return ""
            End Select
        End Get
    End Property
    Private _Message As String
    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
        End Set
    End Property
    Private _DateTimeStamp As Date
    Public Property DateTimeStamp() As Date
        Get
            Return _DateTimeStamp
        End Get
        Set(ByVal value As Date)
            _DateTimeStamp = value
        End Set
    End Property

    ''' <summary>
    ''' This constructor leaves Message as Nothing and DateTimeStamp at the default Date, so callers
    ''' must set both.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal Type As GARRATOR.Base.LogItemType, ByVal Message As String)
        Me._type = Type
        Me._Message = Message
        ' The stamp is local time taken when the entry is created, not when it is shown.
        Me._DateTimeStamp = Now()
    End Sub

End Class
