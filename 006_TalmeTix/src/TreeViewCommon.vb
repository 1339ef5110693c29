''' <summary>
''' Wraps a WinForms TreeView whose nodes carry TreeNodeItem tags, adding folder and data icons and
''' lookups by path or by name. The constructor loads the images, and setTreeView must run first,
''' because setImages and most searches read mTvw. Searches walk the tree depth-first from the root
''' nodes and compare TreeNodeItem.OriginalFullPath or OriginalName rather than the displayed Text.
''' Several of them report a miss as a new TreeNode with empty Text. selectSingleNodeByName and its
''' helper pass their results through the shared fields mFCnt and mFNode.
''' </summary>
Public Class TreeViewCommon
    Protected mTvw As System.Windows.Forms.TreeView
    Protected mImgL As New System.Windows.Forms.ImageList

    ''' <summary>
    ''' Match count for the current selectSingleNodeByName call; it is reset at the start and tested
    ''' at the end to tell a hit from a miss.
    ''' </summary>
    Private mFCnt As Integer
    Private mFNode As TreeNode

    ''' <summary>
    ''' Image keys registered by setImageList; the other members refer to the bitmaps only through
    ''' these keys.
    ''' </summary>
    Private Const IMAGE_FOLDER_OPEN As String = "FOLDER_OPEN"
    Private Const IMAGE_FOLDER_CLOSE As String = "FOLDER_CLOSE"
    Private Const IMAGE_DATA As String = "DATA"

    ''' <summary>
    ''' Only descendants of the root nodes receive keys, because setImagesRec sets keys on the
    ''' children of the node it is given. Each call subscribes another copy of both handlers.
    ''' </summary>
    Public Sub setImages()
        Dim vtn As TreeNode
        For Each vtn In mTvw.Nodes
            setImagesRec(vtn)
        Next
        AddHandler mTvw.AfterExpand, AddressOf TreeView_AfterExpand
        AddHandler mTvw.AfterCollapse, AddressOf TreeView_AfterCollapse

    End Sub

    Private Sub TreeView_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        e.Node.ImageKey = IMAGE_FOLDER_OPEN
        e.Node.SelectedImageKey = IMAGE_FOLDER_OPEN
    End Sub

    Private Sub TreeView_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        e.Node.ImageKey = IMAGE_FOLDER_CLOSE
        e.Node.SelectedImageKey = IMAGE_FOLDER_CLOSE
    End Sub

    ''' <summary>
    ''' Keys depend on the child count at call time: a node with children gets the closed folder and
    ''' a leaf gets the data image.
    ''' </summary>
    Public Sub setImagesRec(pN As TreeNode)
        Dim n2 As TreeNode

        For Each n2 In pN.Nodes
            If n2.Nodes.Count > 0 Then
                n2.SelectedImageKey = IMAGE_FOLDER_CLOSE
                n2.ImageKey = IMAGE_FOLDER_CLOSE
            Else
                n2.ImageKey = IMAGE_DATA
                n2.SelectedImageKey = IMAGE_DATA
            End If
            setImagesRec(n2)
        Next
    End Sub

    ''' <summary>
    ''' Attaching mImgL is what lets the string image keys set elsewhere resolve to the loaded
    ''' bitmaps.
    ''' </summary>
    Public Sub setTreeView(pTvw As System.Windows.Forms.TreeView)
        mTvw = pTvw
        mTvw.ImageList = mImgL
    End Sub
    ''' <summary>
    ''' Example: "/a/b/c" and "/a/b/d" split into "", a, b, c and "", a, b, d. The equal leading run
    ''' builds "a/b" (the empty first segment adds no slash), which becomes "/a/b" and is looked up
    ''' with checkIsInTree.
    ''' </summary>
    Public Function getCommonParentNode(pNode1 As String, pNode2 As String) As TreeNode
        ''''''''''''''''''' check pnode1 , pnode2's common ancestor 
        ''''''''''''''''''' return the common ancestor searching from the root orderware 
        Dim i As Integer
        Dim lFullCommonNodeName As String
        Dim lparray As Char()
        lparray = New Char(0) {"/"}

        If pNode1 = pNode2 Then
            Return checkIsInTree(pNode1)
        End If

        Dim lCnt As Integer
        Dim ldarray1 As String() = pNode1.Split(lparray)
        Dim ldarray2 As String() = pNode2.Split(lparray)

        lFullCommonNodeName = "" '' fullpath

        If ldarray1.Length > ldarray2.Length Then
            lCnt = ldarray2.Length
        Else
            lCnt = ldarray1.Length
        End If
        For i = 0 To lCnt - 1   ''' check 0 : root 
            If ldarray1(i) <> ldarray2(i) Then
                Exit For
            End If
            If lFullCommonNodeName.Length > 0 Then
                lFullCommonNodeName &= "/" & ldarray1(i)
            Else
                lFullCommonNodeName = ldarray1(i)
            End If
        Next

        ' Nothing means no non-empty segment was shared, e.g. "/a/x" and "/b/y". A shared prefix
        ' that is absent from the tree instead yields an empty-Text node, so callers must test for
        ' both.
        If lFullCommonNodeName.Length < 1 Then
            Return Nothing
        End If
        lFullCommonNodeName = "/" & lFullCommonNodeName

        Return checkIsInTree(lFullCommonNodeName)

    End Function
    ''' <summary>
    ''' Pre-order search for the first node whose OriginalFullPath equals pNodePath exactly. Nodes
    ''' with a Nothing Tag are skipped along with their subtrees. A miss returns a new empty-Text
    ''' TreeNode, so callers test Text.Length rather than Nothing.
    ''' </summary>
    Public Function checkIsInTree(pNodePath As String) As TreeNode

        Dim lOrigPath As String
        Dim vfound As New TreeNode
        vfound.Text = ""
        For Each tn As TreeNode In mTvw.Nodes
            If CType(tn.Tag, TreeNodeItem) IsNot Nothing Then
                ''''''''''''''''''' checks fullpath
                lOrigPath = CType(tn.Tag, TreeNodeItem).OriginalFullPath
                If lOrigPath = pNodePath Then
                    vfound = tn
                    Exit For
                End If

                ' A hit is recognised only by non-empty Text, so a matching node whose Text is
                ' empty counts as a miss.
                vfound = checkIsInTree_rec(pNodePath, tn)
                If vfound.Text.Length > 0 Then
                    Exit For
                End If
            End If
        Next
        Return vfound
    End Function
    Private Function checkIsInTree_rec(pNodePath As String, pNode As TreeNode) As TreeNode
        Dim lOrigPath As String
        Dim vfound As New TreeNode
        vfound.Text = ""
        For Each n As TreeNode In pNode.Nodes
            If CType(n.Tag, TreeNodeItem) IsNot Nothing Then
                ''''''''''''''''''' checks fullpath
                lOrigPath = CType(n.Tag, TreeNodeItem).OriginalFullPath
                If lOrigPath = pNodePath Then
                    vfound = n
                    Exit For
                End If

                vfound = checkIsInTree_rec(pNodePath, n)
                If vfound.Text.Length > 0 Then
                    Exit For
                End If
            End If
        Next
        Return vfound
    End Function

    ''' <summary>
    ''' Compares TreeNode.FullPath, which is built from displayed Text joined by the control's
    ''' PathSeparator with no leading separator, so results follow redrawTree's relabelling. A miss
    ''' returns Nothing.
    ''' </summary>
    Public Function isInTree_old(pNodePath As String) As TreeNode
        Dim tvnAcNode As TreeNode = Nothing

        For Each tvn As TreeNode In mTvw.Nodes
            If tvn.FullPath = pNodePath Then
                tvnAcNode = tvn
                Exit For
            End If

            tvnAcNode = isInTreeRec(tvn, pNodePath)

            If tvnAcNode IsNot Nothing Then
                Exit For
            End If
        Next

        Return tvnAcNode
    End Function
    Private Function isInTreeRec(n As TreeNode, pNodePath As String) As TreeNode
        Dim acnode As TreeNode = Nothing
        For Each tvn As TreeNode In n.Nodes
            If tvn.FullPath = pNodePath Then
                acnode = tvn
                Return acnode
            End If
            acnode = isInTreeRec(tvn, pNodePath)
            If acnode IsNot Nothing Then
                Return acnode
            End If
        Next
        Return acnode
    End Function
    Public Sub New()

        setImageList()

    End Sub
    ''' <summary>
    ''' Reading throws when a bitmap is missing, so constructing any derived class fails
    ''' without them; the files stay locked while the images live. Read through a FileStream,
    ''' which follows MONO_IOMAP for the "" paths (GDI+ loading from a file name does not).
    ''' </summary>
    Protected Sub setImageList()
        Dim vtbp As New TalmeTix.TBPath()
        mImgL.Images.Add(IMAGE_FOLDER_OPEN, System.Drawing.Image.FromStream(IO.File.OpenRead(vtbp.getIMGPath & "\" & "open.bmp")))
        mImgL.Images.Add(IMAGE_FOLDER_CLOSE, System.Drawing.Image.FromStream(IO.File.OpenRead(vtbp.getIMGPath & "\" & "closed.bmp")))
        mImgL.Images.Add(IMAGE_DATA, System.Drawing.Image.FromStream(IO.File.OpenRead(vtbp.getIMGPath & "\" & "data.bmp")))
    End Sub
    ''' <summary>
    ''' Counts OriginalName matches below the root nodes, or below rootnode's children (rootnode
    ''' itself is not tested). It returns mFNode, the last match recorded, or a new empty-Text node
    ''' when there is none. A matching top-level node is still searched: if root x has a child also
    ''' named x, the child is returned.
    ''' </summary>
    Public Function selectSingleNodeByName(pOrgName As String, Optional rootnode As TreeNode = Nothing) As TreeNode
        ''''''''''''''''''' it selects orginal name 

        Dim lFoundNode As New TreeNode
        lFoundNode.Text = ""
        mFCnt = 0
        mFNode = New TreeNode
        mFNode.Text = ""
        If rootnode Is Nothing Then
            For Each tn As TreeNode In mTvw.Nodes
                If CType(tn.Tag, TreeNodeItem) IsNot Nothing Then

                    If CType(tn.Tag, TreeNodeItem).OriginalName = pOrgName Then
                        lFoundNode = tn
                        mFNode = tn
                        mFCnt += 1
                    End If

                    lFoundNode = selectSingleNodeByName_rec(pOrgName, tn)

                End If
            Next
        Else
            For Each tn As TreeNode In rootnode.Nodes
                If CType(tn.Tag, TreeNodeItem) IsNot Nothing Then

                    If CType(tn.Tag, TreeNodeItem).OriginalName = pOrgName Then
                        lFoundNode = tn
                        mFNode = tn
                        mFCnt += 1
                    End If

                    lFoundNode = selectSingleNodeByName_rec(pOrgName, tn)

                End If
            Next

        End If
        If mFCnt < 1 Then
            Dim vtnn As New TreeNode
            vtnn.Text = ""
            Return vtnn
        End If

        Return mFNode

    End Function
    ''' <summary>
    ''' A match is recorded but not searched below. When a recursive call returns with mFCnt above
    ''' 1, this level stops. After a second match, every enclosing helper level therefore unwinds,
    ''' while selectSingleNodeByName moves on to its next top-level node. Exceptions end the walk
    ''' silently.
    ''' </summary>
    Public Function selectSingleNodeByName_rec(pOrgName As String, pNode As TreeNode) As TreeNode
        Dim lFoundNode As New TreeNode
        lFoundNode.Text = ""
        Try

            For Each n As TreeNode In pNode.Nodes
                If CType(n.Tag, TreeNodeItem) IsNot Nothing Then
                    If CType(n.Tag, TreeNodeItem).OriginalName = pOrgName Then
                        lFoundNode = n
                        mFNode = n
                        mFCnt += 1
                    Else
                        lFoundNode = selectSingleNodeByName_rec(pOrgName, n)
                        If mFCnt > 1 Then
                            Exit For
                        End If
                        ''''' 再帰なので level 1で検出してもbreakしない
                    End If
                End If

            Next

        Catch ex As Exception

        End Try
        Return lFoundNode

    End Function
    ''' <summary>
    ''' Returns the first node named pname that has, for each name in lchildren, some descendant at
    ''' any depth with that OriginalName. Example: for pname "a" and lchildren {"b", "c"}, a
    ''' candidate holding b but no c is rejected. An empty lchildren accepts the first candidate; if
    ''' no candidate is accepted, the result is an empty-Text node.
    ''' </summary>
    Public Function getForEachNodebyName(pname As String, lchildren As List(Of String)) As TreeNode
        ''' childrenの 子孫をall持つものは一つ、指定nameが複数ある場合は一つ
        ''' parentが複数あった場合は一つ目で戻す

        Dim lNodes As List(Of TreeNode) = selectNodesByName(pname)

        For Each ln As TreeNode In lNodes
            Dim bResult As Boolean = True
            For Each lch As String In lchildren
                Dim llchildnodes As New List(Of TreeNode)
                selectNodesByName_rec(lch, ln, llchildnodes)
                If llchildnodes.Count <= 0 Then
                    bResult = False
                    Exit For
                End If
            Next

            If bResult = True Then
                Return ln
            End If

        Next
        Dim vtnn As New TreeNode
        vtnn.Text = ""
        Return vtnn

    End Function
    ''' <summary>
    ''' Collects every match in pre-order, but a root node whose own OriginalName matches is not
    ''' included, because the helper only tests the children it is handed. Returns an empty list
    ''' when nothing matches.
    ''' </summary>
    Public Function selectNodesByName(pOrgName As String) As List(Of TreeNode)
        ''''''''''''''''''' it selects orginal name 
        ''''''''''''''''''' i use on Location.Name for treeview name search 

        Dim lResultNodes As New List(Of TreeNode)

        For Each tn As TreeNode In mTvw.Nodes
            If CType(tn.Tag, TreeNodeItem) IsNot Nothing Then

                selectNodesByName_rec(pOrgName, tn, lResultNodes)

            End If
        Next
        Return lResultNodes

    End Function
    ''' <summary>
    ''' Unlike selectSingleNodeByName_rec, it keeps descending below a match, so nested same-name
    ''' nodes are all added. Subtrees under a node with a Nothing Tag are not visited.
    ''' </summary>
    Protected Sub selectNodesByName_rec(pOrgName As String, pNode As TreeNode, ByRef pltn As List(Of TreeNode))
        For Each n As TreeNode In pNode.Nodes
            If CType(n.Tag, TreeNodeItem) IsNot Nothing Then
                If CType(n.Tag, TreeNodeItem).OriginalName = pOrgName Then
                    pltn.Add(n)
                End If
                selectNodesByName_rec(pOrgName, n, pltn)
            End If
        Next
    End Sub

End Class
