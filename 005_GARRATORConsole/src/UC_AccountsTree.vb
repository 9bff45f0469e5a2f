' Shows one trading account as a three-level tree of Accounts, then company, then account, with a
' "No account" placeholder until Initialise runs from any thread.
Imports GARRATOR.Base

Public Class UC_AccountsTree
    Public Sub New()
        InitializeComponent()
        Dim EmptyNode As New Telerik.WinControls.UI.RadTreeNode
        EmptyNode.Text = "No account"
        Me.treeAccounts.Nodes.Add(EmptyNode)
    End Sub

    Public Delegate Sub Initialise_Delegate(ByVal AccountName As String, ByVal AccountNumber As Integer, ByVal AccountCompany As String, ByVal IsDemo As Boolean)
    Public Sub Initialise(ByVal AccountName As String, ByVal AccountNumber As Integer, ByVal AccountCompany As String, ByVal IsDemo As Boolean)
        ' Off the UI thread, the call is queued with BeginInvoke and returns at once, before the
        ' tree is rebuilt.
        If Me.InvokeRequired Then Me.BeginInvoke(New Initialise_Delegate(AddressOf Initialise), New Object() {AccountName, AccountNumber, AccountCompany, IsDemo}) : Exit Sub
        Try
            ' Clearing first means each call replaces the placeholder or the previous tree.
            Me.treeAccounts.Nodes.Clear()
            Dim TypeNode As New Telerik.WinControls.UI.RadTreeNode
            TypeNode.ImageIndex = 0
            TypeNode.Text = "Accounts"
            Dim CompanyNode As New Telerik.WinControls.UI.RadTreeNode
            CompanyNode.Text = AccountCompany
            Dim AccountNode As New Telerik.WinControls.UI.RadTreeNode
            ' For name "Main" and number 123, demo gives "Main(123 )" and live gives "Main 123".
            If IsDemo Then
                AccountNode.Text = AccountName & "(" & AccountNumber & " )"
            Else
                AccountNode.Text = AccountName & " " & AccountNumber
            End If
            CompanyNode.Nodes.Add(AccountNode)
            TypeNode.Nodes.Add(CompanyNode)

            Me.treeAccounts.Nodes.Add(TypeNode)
            Me.treeAccounts.ExpandAll()
        Catch ex As Exception
            ' Errors are only logged, so a failure after Clear can leave the tree empty.
            Log.Instance.LogError(ex, "UC_AccountsTree.Initialise", "")
        End Try
    End Sub
End Class
