''' <summary>
''' The console's string resources that UC_LogGrid reads by key. Each key is the text it names:
''' the message-details caption and the log grid's column headers.
''' </summary>
Friend NotInheritable Class SR
    Friend Const c_MessageDetails As String = "Message details"
    Friend Const c_ColumnType As String = "Type"
    Friend Const c_ColumnMessage As String = "Message"
    Friend Const c_ColumnTime As String = "Time"

    Friend Shared Function GetString(ByVal name As String) As String
        Return name
    End Function
End Class
