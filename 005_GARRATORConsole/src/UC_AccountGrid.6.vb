' Attaches context menus to the account grid and builds their contents. InitContextMenu empties
' three RadContextMenu controls and fills each with ten items, each wired to its own click
' handler. When the grid is about to show a menu, Grid_ContextMenuOpening looks at the column of
' the data cell under the pointer and swaps in one of those menus. The menus must be built by
' InitContextMenu before the swap is useful, because the opening handler only passes the DropDown
' on and adds no items. Both methods log any exception and swallow it, so a failure never escapes
' to the grid.
Imports GARRATOR.Base
Imports GARRATOR.Console.BLL
Imports GARRATOR.Console.BLL.Convertors
Imports GARRATOR.Console.BLL.WCFClient
Imports GARRATOR.Console.DTO
Imports GARRATOR.Console.UI.Entities
Imports GARRATOR.Console.UI.FORMS
Imports GARRATOR.Console.WCF.Interface
Imports GARRATOR.Library
Imports GARRATOR.Library.Profiles
Imports GARRATOR.Library.UI
Imports GARRATOR.Library.Waiting
Imports Telerik.WinControls.UI
Imports System.Reflection

Partial Public Class UC_AccountGrid
    Inherits UserControl

    ''' <summary>
    ''' Runs each time the grid asks for a context menu, and replaces e.ContextMenu only for four
    ''' known columns; every other column keeps whatever menu the grid would show by default.
    ''' </summary>
    Private Sub Grid_ContextMenuOpening(sender As Object, e As ContextMenuOpeningEventArgs)
        Try
            ' TryCast yields Nothing for anything that is not a data cell, such as a header or
            ' filter cell. The If below then skips the swap and leaves the default menu in place.
            Dim c As GridDataCellElement = TryCast(e.ContextMenuProvider, GridDataCellElement)
            If c IsNot Nothing Then
                ' The cell's ColumnInfo.Name is matched against the literal column names below. A
                ' renamed column falls through with no Case and silently gets the default menu.
                Select Case DirectCast(c, GridDataCellElement).ColumnInfo.Name
                    ' Two boolean-style columns, IS_ENABLED here and IS_TRADING_BLOCKED below,
                    ' share the Enabled menu. Its items are the same whichever of the two columns
                    ' was clicked.
                    Case "IS_ENABLED"
                        e.ContextMenu = radContextMenu_Enabled.DropDown
                    ' IS_REAL and ACCOUNT_GROUP_ID both open the Group menu. For example,
                    ' right-clicking either column shows the same ten Group items.
                    Case "IS_REAL"
                        e.ContextMenu = radContextMenu_Group.DropDown
                    Case "ACCOUNT_GROUP_ID"
                        e.ContextMenu = radContextMenu_Group.DropDown
                    Case "IS_TRADING_BLOCKED"
                        e.ContextMenu = radContextMenu_Enabled.DropDown
                End Select
            End If
        Catch ex As Exception
            ' Errors are only logged, and the menu event goes on with whatever e.ContextMenu held
            ' before the failure.
            Log.Instance.LogError(ex, "Context menu", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds all three menus from scratch. It can be called again without doubling entries,
    ''' because every Items collection is cleared first.
    ''' </summary>
    Private Sub InitContextMenu()
        Try
            ' Clearing comes before any Add, so a repeated call ends with exactly ten items per
            ' menu rather than twenty. The handlers are attached to new RadMenuItem objects, so
            ' old ones are not reused.
            radContextMenu_EditAddRemRights.Items.Clear()
            radContextMenu_Enabled.Items.Clear()
            radContextMenu_Group.Items.Clear()

            ' Each RadMenuItem gets its own handler, from EditAddRemRights1_Click to
            ' EditAddRemRights10_Click. Items appear in the order they are added, so position n
            ' runs handler n.
            Dim menu_Rights1 As New RadMenuItem("Item 1")
            AddHandler menu_Rights1.Click, AddressOf EditAddRemRights1_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights1)
            Dim menu_Rights2 As New RadMenuItem("Item 2")
            AddHandler menu_Rights2.Click, AddressOf EditAddRemRights2_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights2)
            Dim menu_Rights3 As New RadMenuItem("Item 3")
            AddHandler menu_Rights3.Click, AddressOf EditAddRemRights3_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights3)
            Dim menu_Rights4 As New RadMenuItem("Item 4")
            AddHandler menu_Rights4.Click, AddressOf EditAddRemRights4_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights4)
            Dim menu_Rights5 As New RadMenuItem("Item 5")
            AddHandler menu_Rights5.Click, AddressOf EditAddRemRights5_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights5)
            Dim menu_Rights6 As New RadMenuItem("Item 6")
            AddHandler menu_Rights6.Click, AddressOf EditAddRemRights6_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights6)
            Dim menu_Rights7 As New RadMenuItem("Item 7")
            AddHandler menu_Rights7.Click, AddressOf EditAddRemRights7_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights7)
            Dim menu_Rights8 As New RadMenuItem("Item 8")
            AddHandler menu_Rights8.Click, AddressOf EditAddRemRights8_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights8)
            Dim menu_Rights9 As New RadMenuItem("Item 9")
            AddHandler menu_Rights9.Click, AddressOf EditAddRemRights9_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights9)
            Dim menu_Rights10 As New RadMenuItem("Item 10")
            AddHandler menu_Rights10.Click, AddressOf EditAddRemRights10_Click
            radContextMenu_EditAddRemRights.Items.Add(menu_Rights10)

            ' The Group menu follows the same pattern of ten items, each with a handler from
            ' Group1_Click to Group10_Click. The opening handler shows this menu for the IS_REAL
            ' and ACCOUNT_GROUP_ID columns.
            Dim menu_Group1 As New RadMenuItem("Item 1")
            AddHandler menu_Group1.Click, AddressOf Group1_Click
            radContextMenu_Group.Items.Add(menu_Group1)
            Dim menu_Group2 As New RadMenuItem("Item 2")
            AddHandler menu_Group2.Click, AddressOf Group2_Click
            radContextMenu_Group.Items.Add(menu_Group2)
            Dim menu_Group3 As New RadMenuItem("Item 3")
            AddHandler menu_Group3.Click, AddressOf Group3_Click
            radContextMenu_Group.Items.Add(menu_Group3)
            Dim menu_Group4 As New RadMenuItem("Item 4")
            AddHandler menu_Group4.Click, AddressOf Group4_Click
            radContextMenu_Group.Items.Add(menu_Group4)
            Dim menu_Group5 As New RadMenuItem("Item 5")
            AddHandler menu_Group5.Click, AddressOf Group5_Click
            radContextMenu_Group.Items.Add(menu_Group5)
            Dim menu_Group6 As New RadMenuItem("Item 6")
            AddHandler menu_Group6.Click, AddressOf Group6_Click
            radContextMenu_Group.Items.Add(menu_Group6)
            Dim menu_Group7 As New RadMenuItem("Item 7")
            AddHandler menu_Group7.Click, AddressOf Group7_Click
            radContextMenu_Group.Items.Add(menu_Group7)
            Dim menu_Group8 As New RadMenuItem("Item 8")
            AddHandler menu_Group8.Click, AddressOf Group8_Click
            radContextMenu_Group.Items.Add(menu_Group8)
            Dim menu_Group9 As New RadMenuItem("Item 9")
            AddHandler menu_Group9.Click, AddressOf Group9_Click
            radContextMenu_Group.Items.Add(menu_Group9)
            Dim menu_Group10 As New RadMenuItem("Item 10")
            AddHandler menu_Group10.Click, AddressOf Group10_Click
            radContextMenu_Group.Items.Add(menu_Group10)

            ' The Enabled menu gets ten items, each with a handler from Enabled1_Click to
            ' Enabled10_Click. The opening handler shows this menu for the IS_ENABLED and
            ' IS_TRADING_BLOCKED columns.
            Dim menu_Enabled1 As New RadMenuItem("Item 1")
            AddHandler menu_Enabled1.Click, AddressOf Enabled1_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled1)
            Dim menu_Enabled2 As New RadMenuItem("Item 2")
            AddHandler menu_Enabled2.Click, AddressOf Enabled2_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled2)
            Dim menu_Enabled3 As New RadMenuItem("Item 3")
            AddHandler menu_Enabled3.Click, AddressOf Enabled3_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled3)
            Dim menu_Enabled4 As New RadMenuItem("Item 4")
            AddHandler menu_Enabled4.Click, AddressOf Enabled4_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled4)
            Dim menu_Enabled5 As New RadMenuItem("Item 5")
            AddHandler menu_Enabled5.Click, AddressOf Enabled5_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled5)
            Dim menu_Enabled6 As New RadMenuItem("Item 6")
            AddHandler menu_Enabled6.Click, AddressOf Enabled6_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled6)
            Dim menu_Enabled7 As New RadMenuItem("Item 7")
            AddHandler menu_Enabled7.Click, AddressOf Enabled7_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled7)
            Dim menu_Enabled8 As New RadMenuItem("Item 8")
            AddHandler menu_Enabled8.Click, AddressOf Enabled8_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled8)
            Dim menu_Enabled9 As New RadMenuItem("Item 9")
            AddHandler menu_Enabled9.Click, AddressOf Enabled9_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled9)
            Dim menu_Enabled10 As New RadMenuItem("Item 10")
            AddHandler menu_Enabled10.Click, AddressOf Enabled10_Click
            radContextMenu_Enabled.Items.Add(menu_Enabled10)
        Catch ex As Exception
            ' A failure partway through leaves the menus partly filled. For example, an error
            ' while adding the Group items leaves the Rights menu complete, the Group menu short
            ' and the Enabled menu empty.
            Log.Instance.LogError(ex, "Context menu", "")
        End Try
    End Sub

End Class
