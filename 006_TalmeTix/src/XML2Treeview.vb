' Builds a TreeView from an XML file, turning each distinct element path and each attribute into
' one node tagged with a TreeNodeItem, so repeated same-path elements merge into one node. An
' optional label file named by BVFile supplies label and type attributes. parseBV ties these to
' data-document nodes through XPath queries, and getTreeNodeItem copies them onto new tree items.
' draw loads the data, parses the label file into _bvList, builds nodes with parseNode, expands
' all, and lets redrawTree choose labels or original names as display text. Both documents and
' _bvList are dropped when draw ends, so label lookup happens only inside draw.
Imports System.Xml
Public Class XML2Treeview
    Inherits TreeViewCommon
    ''' <summary>
    ''' When True, getDisplayStr turns underscore-separated names into spaced, capitalised words;
    ''' otherwise names display unchanged.
    ''' </summary>
    Protected mChangeDisplay As Boolean = False ''' display name = original name
    Protected _bvFile As String = ""
    Protected _bvDoc As XmlDocument = Nothing
    Protected _doc As New XmlDocument
#Region "Enclosed Class"
    ''' <summary>
    ''' Links one data-document node to a label-file element's label and type attributes; each
    ''' string stays empty when its attribute is absent.
    ''' </summary>
    Public Class BvItem
        Public node As XmlNode
        Public label As String = ""
        Public type As String = ""
    End Class
#End Region
    ''' <summary>
    ''' Filled by parseBV before the tree is built. getTreeNodeItem removes each item it uses, so a
    ''' data node is labelled at most once.
    ''' </summary>
    Protected _bvList As New List(Of BvItem)
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub setDispalyChange(pFlg As Boolean)
        mChangeDisplay = pFlg
    End Sub
    ''' <summary>
    ''' Every node must carry a TreeNodeItem Tag. With pBvflg set, a labelled node shows its label
    ''' with the original name as tooltip. Otherwise the original name (through getDisplayStr) is
    ''' shown and any label becomes the tooltip. pTtflg is ByRef so that any tooltip assignment
    ''' reaches redrawTree.
    ''' </summary>
    Private Sub redrawTree_rec(n As TreeNode, pBvflg As Boolean, ByRef pTtflg As Boolean)
        Dim tnode As TreeNode
        Dim lBVLabel As String = CType(n.Tag, TreeNodeItem).Label
        Dim lOrgName As String = CType(n.Tag, TreeNodeItem).OriginalName

        If pBvflg Then ''' bv mode
            If lBVLabel.Length > 0 Then ''' bv mode
                n.Text = lBVLabel
                n.ToolTipText = lOrgName
                pTtflg = True
            Else
                n.Text = getDisplayStr(lOrgName)
            End If
        Else
            n.Text = getDisplayStr(lOrgName)
            If lBVLabel.Length > 0 Then ''' bv mode
                n.ToolTipText = lBVLabel
                pTtflg = True
            End If
        End If

        For Each tnode In n.Nodes
            redrawTree_rec(tnode, pBvflg, pTtflg)
        Next
    End Sub
    Public Sub redrawTree(pBvflg As Boolean)
        Dim tnode As TreeNode
        Dim lTtflg As Boolean = False

        For Each tnode In mTvw.Nodes
            redrawTree_rec(tnode, pBvflg, lTtflg)
        Next

        mTvw.ShowNodeToolTips = lTtflg
    End Sub
    ''' <summary>
    ''' XmlDocument.Load throws on a missing or malformed file. The control's existing nodes are not
    ''' cleared, so drawing again adds another root.
    ''' </summary>
    Public Sub draw(pFilePath As String, pTvw As TreeView, Optional bvflg As Boolean = True)
        Me.setTreeView(pTvw)

        _doc = New XmlDocument
        _doc.Load(pFilePath)

        ' Parsed before parseNode runs, because getTreeNodeItem takes labels from _bvList while
        ' nodes are created.
        If _bvFile.Length > 0 And System.IO.File.Exists(_bvFile) Then
            _bvDoc = New XmlDocument
            _bvDoc.Load(_bvFile)
            _bvList.Clear()
            parseBV(_bvDoc.DocumentElement, "")
        End If

        Dim xtnode As XmlNode = CType(_doc.DocumentElement, XmlNode)
        ' A parent with empty Text tells parseNode to add the document element as a new root node.
        Dim vtParent As New TreeNode
        vtParent.Text = ""
        vtParent.Tag = Nothing
        parseNode(xtnode, vtParent)
        mTvw.ExpandAll()
        redrawTree(bvflg)
        ' _doc is set to Nothing here and created again at the start of the next draw.
        _doc = Nothing
        _bvDoc = Nothing
        _bvList.Clear()
    End Sub
    ''' <summary>
    ''' Walks the label file's elements, building a descendant-axis path from their names and
    ''' querying the data document with it. Example: a label file &lt;a&gt;&lt;b
    ''' label="X"/&gt;&lt;/a&gt; yields "a" and then "a//b". The first data node selected by "a//b"
    ''' (a b at any depth below a) gets a BvItem with label "X". Every matching label element adds
    ''' an item, even one without label or type attributes.
    ''' </summary>
    Private Sub parseBV(pXNode As XmlNode, pPath As String)
        ''' only lavelled & Typeしかみない。。。

        If pXNode.NodeType <> XmlNodeType.Element Then
            Exit Sub
        End If

        Dim xCNode As XmlNode
        Dim xpath As String

        If pPath.Length > 0 Then
            xpath = pPath & "//" & pXNode.Name
        Else
            xpath = pXNode.Name
        End If
        Dim xlist As XmlNodeList = _doc.SelectNodes(xpath)
        If xlist.Count > 0 Then ''' get node!, the first only
            Try
                Dim lbvitem As New BvItem
                lbvitem.node = xlist(0)    ''' the first one???
                Dim xxnode As XmlNode
                Try
                    xxnode = pXNode.Attributes.GetNamedItem("label")
                    If xxnode IsNot Nothing Then
                        lbvitem.label = xxnode.Value
                    End If
                Catch ex As Exception
                End Try
                Try
                    xxnode = pXNode.Attributes.GetNamedItem("type")
                    If xxnode IsNot Nothing Then
                        lbvitem.type = xxnode.Value
                    End If
                Catch ex As Exception
                End Try
                _bvList.Add(lbvitem)
                _isbvActive = True
            Catch ex As Exception
            End Try
        End If
        For Each xCNode In pXNode.ChildNodes
            parseBV(xCNode, xpath)
        Next
    End Sub

    ''' <summary> xmlnode内容返還 </summary>
    Private Sub parseNode(pXNode As XmlNode, pVParentNode As TreeNode)
        ''' pXnode----xmlparentnode
        ''' pVparentNode---- tree parentnode
        If pXNode.NodeType <> XmlNodeType.Element Then
            Exit Sub
        End If
        Dim xCNode As XmlNode
        Dim xAttrb As XmlAttribute
        Dim vtn As TreeNode

        If pVParentNode.Text.Length < 1 Then ''' the first time
            vtn = mTvw.Nodes.Add(getDisplayStr(pXNode.LocalName.ToString))
            vtn.Tag = getTreeNodeItem(pXNode)
        Else
            Dim vFoundNode As New TreeNode
            vFoundNode.Text = ""

            If pVParentNode.Tag IsNot Nothing Then
                ' Tree nodes are merged by path: two <item> siblings under /root both give
                ' "/root/item", so the second reuses the first's node and its children merge
                ' there.
                vFoundNode = checkIsInTree(CType(pVParentNode.Tag, TreeNodeItem).OriginalFullPath & "/" & pXNode.LocalName.ToString)
            End If

            If vFoundNode.Text.Length < 1 Then
                vtn = pVParentNode.Nodes.Add(getDisplayStr(pXNode.LocalName.ToString))
                Dim vtnitem As TreeNodeItem = getTreeNodeItem(pXNode, pVParentNode)
                ' Attributes are not in ChildNodes, so one child usually means a lone text node
                ' and InnerText is the element's own text. A single child element also passes this
                ' test.
                If pXNode.ChildNodes.Count = 1 Then ''' count cnode + attr
                    vtnitem.Value = pXNode.InnerText
                End If
                vtn.Tag = vtnitem
            Else
                Try
                    ' For a merged node the first non-empty text wins, because Value is filled
                    ' only while it is still Nothing or blank. Errors are ignored.
                    If CType(vFoundNode.Tag, TreeNodeItem).Value Is Nothing And pXNode.InnerText <> "" And pXNode.ChildNodes.Count = 1 Then  ''inner attrが有るため チェック

                        CType(vFoundNode.Tag, TreeNodeItem).Value = pXNode.InnerText

                    ElseIf CType(vFoundNode.Tag, TreeNodeItem).Value.Trim = "" And pXNode.InnerText <> "" And pXNode.ChildNodes.Count = 1 Then

                        CType(vFoundNode.Tag, TreeNodeItem).Value = pXNode.InnerText
                    End If
                Catch ex As Exception
                End Try
                vtn = vFoundNode
            End If
        End If

        ' Attributes become "@name" children of vtn, carrying the attribute text as Value, and are
        ' merged by path like elements. The lookup is guarded by the parent's Tag, so the document
        ' element's attributes always get new nodes: its parent is the Tag-less empty-Text node
        ' from draw.
        For Each xAttrb In pXNode.Attributes
            Dim embedStr As String = "@" & xAttrb.LocalName.ToString
            Dim vFoundNode As New TreeNode
            vFoundNode.Text = ""
            If pVParentNode.Tag IsNot Nothing Then
                vFoundNode = checkIsInTree(CType(vtn.Tag, TreeNodeItem).OriginalFullPath & "/" & embedStr)
            End If
            If vFoundNode.Text.Length < 1 Then
                vFoundNode = vtn.Nodes.Add(embedStr)
                Dim vttvn As TreeNodeItem = getTreeNodeItem(CType(xAttrb, XmlNode), vtn)
                vttvn.Value = xAttrb.InnerText
                vFoundNode.Tag = vttvn
            End If
            Try
                If CType(vFoundNode.Tag, TreeNodeItem).Value Is Nothing And xAttrb.InnerText <> "" Then
                    CType(vFoundNode.Tag, TreeNodeItem).Value = xAttrb.InnerText
                ElseIf CType(vFoundNode.Tag, TreeNodeItem).Value.Trim = "" And xAttrb.InnerText <> "" Then
                    CType(vFoundNode.Tag, TreeNodeItem).Value = xAttrb.InnerText
                End If
            Catch ex As Exception
            End Try
        Next

        For Each xCNode In pXNode.ChildNodes
            parseNode(xCNode, vtn)
        Next
    End Sub
    ''' <summary>
    ''' Both builders make a root-style item from a name alone: "/" plus the name as full path, with
    ''' no label, type or prefix. The overload ignores pParent.
    ''' </summary>
    Private Function getTreeNodeItemZ(pNode As XmlNode) As TreeNodeItem
        getTreeNodeItemZ = New TreeNodeItem
        getTreeNodeItemZ.OriginalFullPath = "/" & pNode.LocalName.ToString
        getTreeNodeItemZ.OriginalName = pNode.LocalName.ToString
    End Function
    Private Function getTreeNodeItem(pParent As TreeNode, pName As String) As TreeNodeItem
        getTreeNodeItem = New TreeNodeItem
        getTreeNodeItem.OriginalFullPath = "/" & pName
        getTreeNodeItem.OriginalName = pName
    End Function
    Private Function getTreeNodeItem(pNode As XmlNode, Optional pParent As TreeNode = Nothing) As TreeNodeItem
        Dim lparentOrgPath As String = ""
        Dim lparentBvPath As String = ""
        If pParent IsNot Nothing Then
            lparentOrgPath = CType(pParent.Tag, TreeNodeItem).OriginalFullPath
            lparentBvPath = CType(pParent.Tag, TreeNodeItem).BvFullPath
        End If

        Dim lresult As New TreeNodeItem
        If _bvDoc IsNot Nothing Then
            For Each lbvitem As BvItem In _bvList
                ' Reference identity matches only the exact node that parseBV selected from _doc.
                ' The removal inside For Each is followed at once by Exit For, so the enumerator
                ' is not advanced after the list changes.
                If lbvitem.node Is pNode Then
                    Try
                        lresult.Label = lbvitem.label
                    Catch ex As Exception
                    End Try
                    Try
                        lresult.Type = lbvitem.type
                    Catch ex As Exception
                    End Try
                    _bvList.Remove(lbvitem)
                    Exit For
                End If
            Next
        End If

        Dim ltmpat As String = ""
        If pNode.NodeType = XmlNodeType.Attribute Then
            ltmpat = "@"
        End If


        If pParent Is Nothing Then
            lresult.OriginalFullPath = "/" & pNode.LocalName.ToString
            lresult.OriginalName = pNode.LocalName.ToString
            If lresult.Label.Length > 0 Then
                lresult.BvFullPath = "/" & lresult.Label '' full path from root
            Else
                lresult.BvFullPath = lresult.OriginalFullPath
            End If

        Else
            lresult.OriginalFullPath = lparentOrgPath & "/" & ltmpat & pNode.LocalName.ToString
            lresult.OriginalName = ltmpat & pNode.LocalName.ToString
            If lresult.Label.Length > 0 Then
                lresult.BvFullPath = lparentBvPath & "/" & ltmpat & lresult.Label  '' full path from root
            Else
                lresult.BvFullPath = lparentBvPath & "/" & ltmpat & pNode.LocalName.ToString '' full path from root
            End If
        End If

        lresult.Prefix = pNode.Prefix

        Return lresult
    End Function

    ''' <summary>
    ''' Example with mChangeDisplay on: "ORDER_ITEM" becomes " Order Item". Each piece is prefixed
    ''' with a space, so the result starts with one.
    ''' </summary>
    Protected Function getDisplayStr(pStr As String) As String
        Dim lresStr As String = ""
        If mChangeDisplay Then
            Dim xstr As String()
            xstr = pStr.Split("_")
            For Each lstr As String In xstr
                lresStr &= " " & chageCase(lstr)
            Next
        Else
            lresStr = pStr
        End If
        Return lresStr
    End Function
    Protected Function chageCase(pStr As String) As String
        If pStr.Length > 1 Then
            Return pStr.Substring(0, 1).ToUpper & pStr.Substring(1).ToLower
        Else
            Return pStr.ToUpper
        End If
    End Function

    Private _isbvActive As Boolean = False
    Public ReadOnly Property isbvActive() As Boolean
        Get
            Return _isbvActive
        End Get
    End Property
    Public Property BVFile() As String
        Get
            Return _bvFile
        End Get
        Set(ByVal value As String)
            _bvFile = value
        End Set
    End Property
End Class
