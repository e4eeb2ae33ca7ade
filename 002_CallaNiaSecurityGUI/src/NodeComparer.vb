Imports Infragistics.Win.UltraWinTree
Imports System.Collections
''' <summary>
''' Sort comparer used for sorting ultratreeview nodes
''' </summary>
Public Class NodeComparer
    Implements IComparer
    ''' <summary>
    ''' A Nothing argument sorts before any node.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        'check for null references
        If y Is Nothing Then
            Return 1
        ElseIf x Is Nothing Then
            Return -1
        End If
        ' Arguments that are not UltraTreeNode objects throw InvalidCastException here.
        Dim nodeX As UltraTreeNode = CType(x, UltraTreeNode)
        Dim nodeY As UltraTreeNode = CType(y, UltraTreeNode)
        ' The True flag ignores case, so "abc" and "ABC" compare equal.
        Return String.Compare(nodeX.Text, nodeY.Text, True)
    End Function
End Class
