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
                Case GARRATOR.Base.LogItemType.Connected : Return My.Resources.about
                Case GARRATOR.Base.LogItemType.Disconnected : Return My.Resources.about
                Case GARRATOR.Base.LogItemType.Error : Return My.Resources.warning

                Case GARRATOR.Base.LogItemType.StartStrategy : Return My.Resources.media_play_green
                Case GARRATOR.Base.LogItemType.StopStrategy : Return My.Resources.media_stop_red
                Case GARRATOR.Base.LogItemType.PauseStrategy : Return My.Resources.media_pause

                Case GARRATOR.Base.LogItemType.Info : Return My.Resources.businessmen
                Case GARRATOR.Base.LogItemType.Warning : Return My.Resources.check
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
                Case GARRATOR.Base.LogItemType.Connected : Return "Connected"
                Case GARRATOR.Base.LogItemType.Disconnected : Return "Disconnected"
                Case GARRATOR.Base.LogItemType.Error : Return "Error"

                Case GARRATOR.Base.LogItemType.StartStrategy : Return "StartStrategy"
                Case GARRATOR.Base.LogItemType.StopStrategy : Return "StopStrategy"
                Case GARRATOR.Base.LogItemType.PauseStrategy : Return "PauseStrategy"
                Case GARRATOR.Base.LogItemType.Info : Return "Info"

                Case GARRATOR.Base.LogItemType.Warning : Return "Warning"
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
