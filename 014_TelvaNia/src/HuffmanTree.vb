' Builds a Huffman code tree for token counts out of WinForms TreeNode objects, each tagged with a
' HuffmanTreeNode that holds the token and its weight. createTree must run first. createLeafs
' makes one leaf per token and records it in leafMapping, then balanceTree repeatedly merges the
' two lightest nodes until one root remains. getPathForToken encodes a token as the child indexes
' from root to leaf. navigatePaths decodes a string of such digits back into concatenated tokens.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports System.Windows.Forms

Public Class HuffmanTree

    ''' <summary>
    ''' Nothing until createTree runs; navigatePaths and getRoot read it.
    ''' </summary>
    Dim root As TreeNode

    ''' <summary>
    ''' Maps each token to its leaf. It is never cleared, so Add throws for a token already mapped
    ''' by an earlier createTree.
    ''' </summary>
    Dim leafMapping As New Dictionary(Of String, TreeNode)

    Public Sub New()
        root = Nothing
    End Sub

    Public Function navigatePaths(ByVal binaryString As String) As String
        Dim buff As New StringBuilder
        Dim current As TreeNode = root
        For i = 0 To binaryString.Length - 1
            Dim c As Char = binaryString(i)
            ' Every parent has exactly two children, so each digit must be 0 or 1; other digits
            ' make Item throw.
            Dim nextNode As TreeNode = current.Nodes.Item(Integer.Parse(c.ToString()))
            ' After emitting a leaf's token, decoding restarts at the root. With counts a=5, b=2,
            ' c=1 the codes are a="1", c="00" and b="01", so "1001" decodes to "aca".
            If nextNode.Nodes.Count = 0 Then
                Dim huffNode As HuffmanTreeNode = CType(nextNode.Tag, HuffmanTreeNode)
                buff.Append(huffNode.getName())
                current = root
            Else
                current = nextNode
            End If
        Next
        navigatePaths = buff.ToString()
    End Function
    ' For navigating the tree, zero means step into the first node in children collection
    ' one means step into the second node, etc

    Public Function getPathForToken(ByVal token As String) As String
        Dim path As String = ""
        ' Throws KeyNotFoundException for a token that has no leaf.
        Dim child As TreeNode = leafMapping(token)
        Dim parentNode As TreeNode = child.Parent
        ' Climbs to the root, prepending each child's index. When only one token exists, the leaf
        ' is the root and the path is empty.
        While parentNode Is Nothing = False
            path = CStr(parentNode.Nodes.IndexOf(child)) & path
            child = parentNode
            parentNode = child.Parent
        End While
        getPathForToken = path
    End Function

    Public Function getRoot() As TreeNode
        Dim rootNode As TreeNode = root
        getRoot = rootNode
    End Function

    Public Sub createTree(ByVal tokenCounts As Dictionary(Of String, Integer))

        Dim leafs As List(Of TreeNode) = Me.createLeafs(tokenCounts)
        root = Me.balanceTree(leafs)

    End Sub

    Public Function removeLightestNode(ByVal nodeList As List(Of TreeNode)) As TreeNode
        Dim searchedNode As TreeNode = Nothing
        Dim searchedWeight As Integer = Integer.MaxValue
        For Each aNode As TreeNode In nodeList
            Dim huffNode As HuffmanTreeNode = CType(aNode.Tag, HuffmanTreeNode)
            Dim currentWeight As Integer = huffNode.getWeight()
            ' The strict comparison means ties go to the node that appears earliest in the list.
            If (currentWeight < searchedWeight) Then
                searchedWeight = currentWeight
                searchedNode = aNode
            End If
        Next
        nodeList.Remove(searchedNode)
        removeLightestNode = searchedNode
    End Function

    Public Function balanceTree(ByVal nodeList As List(Of TreeNode)) As TreeNode

        ' An empty list falls to the else branch, where removeLightestNode returns Nothing and
        ' reading node1.Tag throws.
        If (nodeList.Count = 1) Then
            balanceTree = nodeList.Item(0)
        Else
            Dim node1 As TreeNode = Me.removeLightestNode(nodeList)
            Dim node2 As TreeNode = Me.removeLightestNode(nodeList)
            Dim huff1 As HuffmanTreeNode = CType(node1.Tag, HuffmanTreeNode)
            Dim huff2 As HuffmanTreeNode = CType(node2.Tag, HuffmanTreeNode)
            Dim weight As Integer = huff1.getWeight() + huff2.getWeight()
            Dim newNode As New TreeNode("Parent")
            newNode.Tag = New HuffmanTree.HuffmanTreeNode("Parent", weight)
            newNode.Nodes.Add(node1)
            newNode.Nodes.Add(node2)
            ' The merged node goes back into the pool, so n leaves need n-1 recursive merges.
            nodeList.Add(newNode)
            balanceTree = Me.balanceTree(nodeList)
        End If
    End Function


    '  Create a treenode for each of the tokens
    '  For navigating the tree, zero means step into the first node in children collection
    '  one means step into the second node, etc
    Public Function createLeafs(ByVal tokenCounts As Dictionary(Of String, Integer)) As List(Of TreeNode)
        Dim leafList As New List(Of TreeNode)
        Dim aString As String
        For Each aString In tokenCounts.Keys
            Dim aCount As Integer = tokenCounts(aString)
            Dim displayStr As String
            If aString.Length = 1 Then
                ' Single-character tokens show their character code, e.g. "A" displays as
                ' ascii(65). The Tag still keeps the raw token.
                displayStr = "ascii(" & Asc(aString) & ")"
            Else
                displayStr = aString
            End If
            Dim aNode As TreeNode = New TreeNode(displayStr)
            aNode.Tag = New HuffmanTreeNode(aString, aCount)
            leafList.Add(aNode)
            leafMapping.Add(aString, aNode)
        Next
        createLeafs = leafList
    End Function

    Public Class HuffmanTreeNode ' For wraping a token being placed as node in the Huffman tree

        Dim name As String  ' the token
        ''' <summary>
        ''' The count for a leaf, or the sum of both children's weights for a merged parent.
        ''' </summary>
        Dim weight As Integer

        Public Sub New(ByVal aName As String, ByVal aWeight As Integer)
            name = aName
            weight = aWeight
        End Sub

        Public Function getName() As String
            getName = name
        End Function

        Public Function getWeight() As Integer
            getWeight = weight
        End Function

    End Class

End Class
