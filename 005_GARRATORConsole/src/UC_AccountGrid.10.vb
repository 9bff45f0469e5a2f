' Declares delegate types nested in the account grid control: two parameterless ones, one taking a
' log item type and text, and one taking two tickets and a symbol.
Option Strict Off

Imports GARRATOR.Base
Imports GARRATOR.Base.Globals
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports GARRATOR.Console.Globals

Partial Public Class UC_AccountGrid : Inherits UserControl

    Public Delegate Sub Enable_Delegate()
    Public Delegate Sub Disable_Delegate()

    Public Delegate Sub LogItemEntityEventHandler(ByVal Type As LogItemType, ByVal LogText As String)

    Public Delegate Sub DeleteOCOEventHandler(ByVal Ticket1 As Integer, ByVal Ticket2 As Integer, ByVal Symbol As String)

End Class
