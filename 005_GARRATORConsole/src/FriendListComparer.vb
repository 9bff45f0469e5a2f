Imports System.Collections.Generic
Imports Telerik.WinControls.UI

''' <summary>
''' Compares FriendList nodes for sorting
''' </summary>
Public Class FriendListComparer
    Implements IComparer(Of RadTreeNode)

    ''' <summary>
    ''' Compare two nodes based on the text labels
    ''' </summary>
    ''' <param name="Node1">First treenode</param>
    ''' <param name="Node2">Second treenode</param>
    ''' <returns>Integer</returns>
    Public Function Compare(ByVal Node1 As RadTreeNode, ByVal Node2 As RadTreeNode) As Integer _
     Implements IComparer(Of RadTreeNode).Compare

        ' Both nodes must not be Nothing, or reading Text throws.
        Dim TextNode1 As String = Node1.Text
        Dim TextNode2 As String = Node2.Text

        ' String.CompareTo uses the current culture, so the order can differ between machines.
        Return TextNode1.CompareTo(TextNode2)

    End Function

End Class
