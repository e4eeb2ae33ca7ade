' Helpers that flatten an UltraTree into one list and search that list for the first node whose
' Tag equals a given object.
Imports Infragistics.Win.UltraWinTree

Friend Class TreeUtilities

    ' Get a collection of all nodes in the control
    Friend Shared Function AllNodes(ByRef Tree As UltraTree) As List(Of UltraTreeNode)

        Dim l As New List(Of UltraTreeNode)

        RecurseNodes(Tree.Nodes, l)

        Return l

    End Function

    ''' <summary>
    ''' Pre-order walk: each node is added before its children, so a parent precedes its descendants
    ''' and sibling order is kept.
    ''' </summary>
    Private Shared Sub RecurseNodes(ByVal Nodes As TreeNodesCollection, ByRef NodeList As List(Of UltraTreeNode))

        For Each nde As UltraTreeNode In Nodes
            NodeList.Add(nde)
            If nde.Nodes.Count > 0 Then
                RecurseNodes(nde.Nodes, NodeList)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the full node list on each call, then returns the first match in pre-order, or
    ''' Nothing when no tag matches; untagged nodes are skipped.
    ''' </summary>
    Public Shared Function FindNodeByTag(ByRef Tree As UltraTree, ByRef obj As Object) As UltraTreeNode

        For Each nde As UltraTreeNode In AllNodes(Tree)

            If Not nde.Tag Is Nothing Then
                If nde.Tag.Equals(obj) Then
                    Return nde
                End If
            End If

        Next

        Return Nothing

    End Function

End Class
