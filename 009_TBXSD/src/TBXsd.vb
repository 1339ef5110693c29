' Builds a WinForms TreeView outline of an XML Schema and then resolves the schema's
' cross-references inside that tree. SetTreeNode walks the schema and adds a node for each named
' element, attribute, complexType, simpleType, group and attributeGroup under one TOPKEY node.
' Each node's Tag is an XSDTreeNodeItem holding a running index, a type string and maxOccurs.
' setNodes then rewrites the tree in a fixed order: named complex types are copied into the
' elements using them, ref targets into their referencing nodes, groups and attribute groups
' inlined, and simple types reduced to base/length text, after which the helper nodes are removed.
' The type string also works as a marker: "=" means a named type still to resolve, "+" a ref, and
' TB_DELETE a node to drop. setRoots and removeOtherRoots then let a ComboBox pick one top-level
' root and discard the rest.
Imports System.Windows.Forms
Imports TalmeTix
Imports TelvaNia.tbxsd

Public Class TBXsd
    ''' <summary>
    ''' One entry per top-level node, rebuilt by setRoots and read by removeOtherRoots.
    ''' </summary>
    Dim _Roots As New List(Of RootNodes)
    Public _RootsCnt As Integer = 0
    ''' <summary>
    ''' Next ComboBox position to hand out; only roots with child nodes receive one.
    ''' </summary>
    Dim _ListboxIndexCnt As Integer = 0
    ''' <summary>
    ''' key is the root's FullPath (for example "TOPKEY\Order"), which removeRoot matches;
    ''' listboxindex is the ComboBox position, or 9999 for a root with no children.
    ''' </summary>
    Private Class RootNodes
        Public key As String = ""
        Public name As String = ""
        Public listboxindex As Integer = 0
    End Class
    Const preRef As String = "+"
    ''' <summary>
    ''' Type value that marks a node for removal by removeRefed or removeDELETE.
    ''' </summary>
    Const DELETE As String = "TB_DELETE"
    ''' <summary>
    ''' Built-in XSD type names; a type attribute matching neither this list nor the next one gets
    ''' the "=" marker so it can later be matched against a named complexType or simpleType.
    ''' </summary>
    Dim _primitiveDatatypes() As String = {"string", "boolean", "decimal", "float", "double", "duration", "dateTime", "time", "date", "gYearMonth", "gYear", "gMonthDay", "gDay", "gMonth", "hexBinary", "base64Binary", "anyURI", "QName", "NOTATION"}
    Dim _derivedDatatypes() = {"normalizedString", "token", "language", "NMTOKEN", "NMTOKENS", "Name", "NCName", "ID", "IDREF", "IDREFS", "ENTITY", "ENTITIES", "integer", "nonPositiveInteger", "negativeInteger", "long", "int", "short", "byte", "nonNegativeInteger", "unsignedLong", "unsignedInt", "unsignedShort", "unsignedByte", "positiveInteger"}
    ''' <summary>
    ''' Marker currently being resolved; ChildNodeCopy compares copied nodes against it to stop at a
    ''' self-reference, and each resolver clears it when done.
    ''' </summary>
    Dim CRefName As String
    Dim _Tvw As TreeView
    ''' <summary>
    ''' Running counter behind getCnt; after each node is added, its value is that node's
    ''' XSDTreeNodeItem index.
    ''' </summary>
    Dim _Cnt As Integer = 0
    ''' <summary>
    ''' Text prefixes given to top-level type, group and attributeGroup definitions, so later passes
    ''' can find those helper nodes by their text.
    ''' </summary>
    Const preCPT As String = "TB_CPT"
    Const preST As String = "TB_ST"
    Const preGP As String = "TB_GP"
    Const preATGP As String = "TB_ATGP"
    ''' <summary>
    ''' Namespace prefix of the schema element; when it is non-empty, elements with another prefix
    ''' are not turned into nodes.
    ''' </summary>
    Dim _Prefix As String = ""
    ''' <summary>
    ''' Rebuilds the whole tree from cNode and always returns True; cNode is expected to be the
    ''' schema element, because top-level nodes are only created for children of a node named
    ''' "schema".
    ''' </summary>
    Public Function setNodes(ByVal cNode As System.Xml.XmlNode, ByVal tvw As TreeView) As Boolean

        If cNode.LocalName = "schema" Then
            _Prefix = cNode.Prefix
        End If
        _Tvw = tvw
        _Tvw.Nodes.Clear()
        ' Every later lookup starts from this key, so it must stay the single root of the view.
        Dim kNode As TreeNode = _Tvw.Nodes.Add("TOPKEY", "TOPKEY")
        kNode.Tag = New XSDTreeNodeItem
        CType(kNode.Tag, XSDTreeNodeItem).index = _Cnt
        Application.DoEvents()


        ' Empty key and cnt 0 mean "no enclosing tree node yet".
        SetTreeNode(cNode, "", 0)

        If tvw.Nodes.Count <= 1 Then
        End If
        kNode.Expand()

        ' The order matters: concateNodes needs the TB_CPT nodes and the "=" markers, setSPTypes
        ' must read the TB_ST nodes before removeST deletes them, and removeType_setTag strips the
        ' prefixes that the earlier passes match on.
        concateNodes()
        setSPTypes()
        removeST()
        removeType_setTag()
        Return True
    End Function
    ''' <summary>
    ''' Returns Nothing if the add throws; on success the key also becomes the tooltip, and DoEvents
    ''' keeps the form responsive during long builds.
    ''' </summary>
    Public Function addTreeNode(ByVal parentNode As TreeNode, ByVal key As String, ByVal text As String) As TreeNode
        Dim rtnNode As TreeNode
        Try
            rtnNode = parentNode.Nodes.Add(key, text)
            rtnNode.ToolTipText = key
            rtnNode.Expand()
            Application.DoEvents()
            Return rtnNode
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Roots without children carry 9999, so they are removed along with every root whose ComboBox
    ''' position differs from pIndex.
    ''' </summary>
    Public Sub removeOtherRoots(ByVal pIndex As Integer)
        Dim node As RootNodes
        For Each node In _Roots
            If node.listboxindex <> pIndex Then
                removeRoot(node.key)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes only a direct child of TOPKEY whose FullPath equals pKey; an empty key does nothing.
    ''' </summary>
    Private Sub removeRoot(ByVal pKey As String)
        If pKey = "" Then Exit Sub
        Dim node As TreeNode
        For Each node In _Tvw.Nodes("TOPKEY").Nodes
            If pKey = node.FullPath Then
                node.Remove()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only roots with children go into the ComboBox, and SelectedIndex is reset to the first entry
    ''' on each add.
    ''' </summary>
    Private Sub addRoot(ByVal pNode As TreeNode)
        Dim nn As New RootNodes
        nn.name = pNode.Text
        nn.key = pNode.FullPath
        nn.listboxindex = 9999
        If pNode.Nodes.Count > 0 Then
            _rootCombo.Items.Add(New ComboItem(_ListboxIndexCnt, pNode.Text))
            _rootCombo.SelectedIndex = 0
            nn.listboxindex = _ListboxIndexCnt
            _ListboxIndexCnt += 1
        End If
        _Roots.Add(nn)
    End Sub
    Dim _rootCombo As New System.Windows.Forms.ComboBox
    ''' <summary>
    ''' When there is at most one top-level node, exits with the default False and leaves the combo
    ''' untouched; otherwise clears and refills both the combo and _Roots.
    ''' </summary>
    Public Function setRoots(ByRef pCombo As ComboBox) As Boolean
        If _Tvw.Nodes("TOPKEY").Nodes.Count <= 1 Then Exit Function
        _rootCombo = pCombo
        _rootCombo.Items.Clear()
        _Roots.Clear()
        _ListboxIndexCnt = 0
        Dim node As TreeNode
        For Each node In _Tvw.Nodes("TOPKEY").Nodes
            addRoot(node)

        Next
    End Function
    ''' <summary>
    ''' False before any tree is built or when there are several top-level nodes; True for one node
    ''' or none.
    ''' </summary>
    Public Function isOneTree() As Boolean
        If _Tvw Is Nothing Then Exit Function
        If _Tvw.Nodes("TOPKEY").Nodes.Count > 1 Then Exit Function
        Return True
    End Function
    ''' <summary>
    ''' Final display cleanup, for example "TB_GPAddr" becomes "Addr" and any text is cut at its
    ''' first "=".
    ''' </summary>
    Private Sub removeType_setTag()
        Dim p As Integer
        For Each node As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            p = InStr(node.Text, "=")
            If p > 0 Then
                node.Text = Left(node.Text, p - 1)
            ElseIf InStr(node.Text, preGP) <> 0 Then
                node.Text = Right(node.Text, Len(node.Text) - Len(preGP))
            ElseIf InStr(node.Text, preATGP) <> 0 Then
                node.Text = Right(node.Text, Len(node.Text) - Len(preATGP))
            End If
        Next

    End Sub
    ''' <summary>
    ''' Restarts from a fresh node list after each removal, so nodes already removed with an
    ''' ancestor are never visited again; ends when no TB_ST node remains.
    ''' </summary>
    Private Sub removeST()
        For Each node As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If Left(node.Text, Len(preST)) = preST Then
                node.Remove()
                removeST()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes every TB_CPT node, whether it was used or not, including those renamed
    ''' "TB_CPTTB_DELETE".
    ''' </summary>
    Private Sub removeCPT()
        For Each node As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If Left(node.Text, Len(preCPT)) = preCPT Then
                node.Remove()
                removeCPT()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example: simpleType "Code" with restriction base xs:string and length 3 has type "
    ''' base=xs:string length=3"; every node whose type is "=Code", copied nodes included, receives
    ''' that text.
    ''' </summary>
    Private Sub setSPTypes()
        For Each pNode As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If Left(pNode.Text, Len(preST)) = preST Then
                Dim simpleName As String = "=" & Right(pNode.Text, Len(pNode.Text) - Len(preST))
                Dim cNode As TreeNode
                For Each cNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
                    Dim xsdItem As XSDTreeNodeItem = cNode.Tag
                    If simpleName = xsdItem.type Then
                        Dim newType As String = CType(pNode.Tag, XSDTreeNodeItem).type
                        CType(cNode.Tag, XSDTreeNodeItem).type = newType
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Resolves complex types first, so ref and group targets already carry their expanded children
    ''' when they are copied.
    ''' </summary>
    Private Sub concateNodes()
        For Each pNode As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If Left(pNode.Text, Len(preCPT)) = preCPT Then
                concatenateType(pNode)
            End If
        Next
        removeCPT()


        Dim node As TreeNode
        ' Ordinary top-level elements and attributes are copied under each node that refs them;
        ' groups are handled separately because they are inlined into the referencing node's
        ' parent.
        For Each node In _Tvw.Nodes("TOPKEY").Nodes
            Dim text As String = node.Text
            If Not Left(text, Len(preGP)) = preGP And Not Left(text, Len(preATGP)) = preATGP Then
                concatenateRef(node)
            End If
        Next

        ' Only top-level definitions that were actually referenced are dropped; unreferenced ones
        ' stay as roots.
        removeRefed()

        For Each pNode As TreeNode In _Tvw.Nodes("TOPKEY").Nodes
            If Left(pNode.Text, Len(preGP)) = preGP Then
                concatenateGPRef(pNode)
            End If
        Next
        removeRefed()

        For Each pNode As TreeNode In _Tvw.Nodes("TOPKEY").Nodes
            If Left(pNode.Text, Len(preATGP)) = preATGP Then
                concatenateGPRef(pNode)
            End If
        Next
        removeRefed()

        ' Removes, anywhere in the tree, the group-ref nodes marked by concatenateGPRef.
        removeDELETE()
    End Sub
    ''' <summary>
    ''' Example: group "Addr" is the top-level node "TB_GPAddr", and a ref="x:Addr" to it carries
    ''' type "+TB_GPAddr". Its children are copied beside the ref node as siblings, the ref node is
    ''' marked DELETE, and the group itself is marked DELETE only when at least one ref was found.
    ''' </summary>
    Private Sub concatenateGPRef(ByVal pNode As TreeNode)
        Dim goodToGo As Boolean = False
        Dim cNode As TreeNode
        For Each cNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            Dim xsdItem As String = CType(cNode.Tag, XSDTreeNodeItem).type
            If xsdItem = preRef & pNode.Text Then
                CRefName = preRef & pNode.Text
                goodToGo = True
                If pNode.Nodes.Count > 0 Then
                    For Each chiNode As TreeNode In pNode.Nodes
                        ChildNodeCopy(chiNode, cNode.Parent)
                    Next

                End If
                CType(cNode.Tag, XSDTreeNodeItem).type = DELETE
            End If
        Next
        If goodToGo Then CType(pNode.Tag, XSDTreeNodeItem).type = DELETE
        CRefName = ""
    End Sub

    ''' <summary>
    ''' Example: a top-level element "Item" of type xs:string has type "string"; each node typed
    ''' "+Item" takes "string" as its type and receives copies of Item's children.
    ''' </summary>
    Private Sub concatenateRef(ByVal pNode As TreeNode)
        Dim goodToGo As Boolean = False
        Dim listNode As List(Of TreeNode) = TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
        For Each node As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If CType(node.Tag, XSDTreeNodeItem).type = preRef & pNode.Text Then
                CRefName = preRef & pNode.Text
                Dim newType As String = CType(pNode.Tag, XSDTreeNodeItem).type
                CType(node.Tag, XSDTreeNodeItem).type = newType
                goodToGo = True
                If pNode.Nodes.Count > 0 Then
                    For Each cNode As TreeNode In pNode.Nodes
                        ChildNodeCopy(cNode, node)
                    Next
                End If
            End If
        Next
        If goodToGo Then CType(pNode.Tag, XSDTreeNodeItem).type = DELETE
        CRefName = ""
    End Sub

    ''' <summary>
    ''' Same restart-after-removal pattern as removeST, but it matches on the DELETE type at any
    ''' depth.
    ''' </summary>
    Private Sub removeDELETE()
        For Each node As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If DELETE = CType(node.Tag, XSDTreeNodeItem).type Then
                node.Remove()
                removeDELETE()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Looks only at direct children of TOPKEY.
    ''' </summary>
    Private Sub removeRefed()
        For Each node As TreeNode In _Tvw.Nodes("TOPKEY").Nodes
            If DELETE = CType(node.Tag, XSDTreeNodeItem).type Then
                node.Remove()
                removeRefed()
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Example: "TB_CPTAddrType" yields "=AddrType"; each node with that type gets copies of the
    ''' complexType's children and an empty type. The renamed text still starts with TB_CPT, so
    ''' removeCPT deletes it.
    ''' </summary>
    Private Sub concatenateType(ByVal pNode As TreeNode)
        If pNode.Text = "TB_CPTRelatedUnitType" Then
        End If
        Dim typeName As String = "=" & Right(pNode.Text, Len(pNode.Text) - Len(preCPT))
        For Each node As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If CType(node.Tag, XSDTreeNodeItem).type = typeName Then
                pNode.Text = "TB_CPTTB_DELETE"
                CType(node.Tag, XSDTreeNodeItem).type = ""
                CRefName = typeName
                If pNode.Nodes.Count > 0 Then
                    For Each chiNode As TreeNode In pNode.Nodes
                        ChildNodeCopy(chiNode, node)
                    Next
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Pre-increments, so the first issued value is 1, while TOPKEY keeps index 0.
    ''' </summary>
    Private Function getCnt() As Integer
        _Cnt += 1
        Return _Cnt
    End Function
    Dim _tpCnt As Integer = 0
    ''' <summary>
    ''' Recursive builder. pKey is the key of the nearest enclosing tree node, and cnt is 0 until a
    ''' node has been created on this path; both are passed by value, so siblings do not affect each
    ''' other.
    ''' </summary>
    Private Sub SetTreeNode(ByVal cNode As System.Xml.XmlNode, ByVal pKey As String, ByVal cnt As Long)

        Dim nodeName As String
        Dim parentName As String
        Dim drNode As TreeNode

        Dim keyStr As String = pKey
        Dim nodeType As System.Xml.XmlNodeType
        Dim typeNum As Byte
        Dim cNodeList As System.Xml.XmlNodeList



        Dim att As String = ""
        nodeType = cNode.NodeType




        If nodeType = System.Xml.XmlNodeType.Element Then
            ' If the prefix item is not "" then limit the total list to items with that prefix.
            ' For some reason the CollapseWhiteSpace prefix was being processed.
            If _Prefix = "" OrElse cNode.Prefix = _Prefix Then
                nodeName = cNode.LocalName
            Else
                GoTo NoPrefixMatch
            End If
            ' Each handled kind gets a text prefix: "@" for attributes, the TB_ prefixes for
            ' definitions and none for elements. Other schema elements (sequence, choice and so
            ' on) create no node, but their children are still walked.
            Select Case nodeName
                Case "element"
                    typeNum = 0
                Case "attribute"
                    typeNum = 1
                    att = "@"
                Case "complexType"
                    typeNum = 2
                    att = preCPT
                Case "simpleType"
                    typeNum = 3
                    att = preST
                Case "group"
                    typeNum = 4
                    att = preGP
                Case "attributeGroup"
                    typeNum = 5
                    att = preATGP
                Case Else
                    typeNum = 99
                    GoTo NoPrefixMatch
            End Select

            parentName = cNode.ParentNode.LocalName


            Dim textStr As String = ""
            Dim tag As String = ""
            Dim maxOccurse As String = ""

            ' An item without attributes creates no node, and keyStr stays pKey, so its children
            ' attach to the enclosing node.
            If cNode.Attributes.Count > 0 Then
                Dim nnm As Xml.XmlNamedNodeMap = cNode.Attributes
                Dim p As Integer
                Dim aName As String
                Dim r As String
                Dim t As Integer
                For p = 0 To nnm.Count - 1
                    aName = nnm.Item(p).LocalName
                    If aName = "name" Then
                        textStr = att & nnm.Item(p).Value
                    ElseIf aName = "ref" Then
                        If typeNum = 1 Then
                            textStr = att & nnm.Item(p).Value
                        Else
                            textStr = nnm.Item(p).Value
                        End If
                        ' The namespace prefix is stripped, and in that case the text loses its
                        ' "@" or TB_ prefix; the tag keeps it, for example "+TB_GPAddr".
                        r = nnm.Item(p).Value
                        t = InStr(r, ":")
                        If t > 0 Then
                            r = Right(r, Len(r) - t)
                            textStr = r
                        End If
                        tag = preRef & att & r

                    ElseIf aName = "type" Then
                        ' Example: type="xs:int" gives "int" and stays as is; type="tns:AddrType"
                        ' becomes "=AddrType".
                        tag = nnm.Item(p).Value
                        t = InStr(tag, ":")
                        If t > 0 Then
                            tag = Right(tag, Len(tag) - t)
                        End If
                        Dim p1 As Boolean = False
                        Dim q As Byte
                        For q = 0 To UBound(_primitiveDatatypes)
                            If tag = _primitiveDatatypes(q) Then
                                p1 = True
                                Exit For
                            End If
                        Next
                        For q = 0 To UBound(_derivedDatatypes)
                            If tag = _derivedDatatypes(q) Then
                                p1 = True
                                Exit For
                            End If
                        Next
                        If p1 = False Then
                            tag = "=" & tag
                        End If
                    ElseIf aName = "maxOccurs" Then
                        maxOccurse = nnm.Item(p).Value
                    End If
                Next


                ' Children of schema always become roots, even when reached with a non-zero cnt.
                If cNode.ParentNode.LocalName = "schema" Then
                    cnt = 0
                End If

                If cnt = 0 Then
                    If _Tvw.Nodes.Count Then
                    End If
                    ' The counter prefix makes keys unique, for example "4Order"; a child then
                    ' gets "5" & "4Order" & "/" & "@id" = "54Order/@id".
                    keyStr = getCnt() & textStr

                    Dim drNode1 As TreeNode
                    drNode1 = addTreeNode(_Tvw.Nodes.Find("TOPKEY", True)(0), keyStr, textStr)
                    Application.DoEvents()
                    drNode1.Tag = New XSDTreeNodeItem(_Cnt, tag, maxOccurse, "")
                    cnt = cnt + 1
                Else
                    ' An unnamed nested item, such as an anonymous complexType, creates no node;
                    ' its children are walked with the parent's key.
                    If pKey = "" Then Exit Sub
                    If Len(textStr) < 1 Then GoTo NoPrefixMatch
                    keyStr = getCnt() & pKey & "/" & textStr
                    ' Find on the unique key relocates the parent created earlier in this same
                    ' recursion.
                    drNode = addTreeNode(_Tvw.Nodes.Find(pKey, True)(0), keyStr, textStr)
                    Application.DoEvents()
                    drNode.Tag = New XSDTreeNodeItem(_Cnt, tag, maxOccurse, "")
                    drNode.Parent.Expand()
                    cnt = cnt + 1
                End If
                ' A simpleType's facets are folded into its own type by setSimpleType, so its
                ' children are not added as nodes.
                If typeNum = 3 Then 'if simpleType....then set values
                    setSimpleType(cNode, _Cnt)
                    Exit Sub
                End If
            End If
        End If

NoPrefixMatch:

        If Not cNode.HasChildNodes Then Exit Sub
        cNodeList = cNode.ChildNodes
        Dim cNode2 As System.Xml.XmlNode

        For Each cNode2 In cNodeList

            If cNode.HasChildNodes Then
                SetTreeNode(cNode2, keyStr, cnt)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Appends " tagName=value" to the type of the node with index pIndex, using only the first
    ''' attribute whose local name is pAtName.
    ''' </summary>
    Private Sub setTagForSimpleType(ByVal pNode As System.Xml.XmlNode, ByVal pIndex As Integer, ByVal pAtName As String, ByVal tagName As String)
        If pNode.Attributes.Count < 1 Then Exit Sub

        Dim nnm As Xml.XmlNamedNodeMap = pNode.Attributes
        Dim p As Integer
        Dim aName As String
        Dim tag As String
        For p = 0 To nnm.Count - 1
            aName = nnm.Item(p).LocalName
            If aName = pAtName Then
                tag = CType(getNodeFromIndex(pIndex).Tag, XSDTreeNodeItem).type & " " & tagName & "=" & nnm.Item(p).Value
                CType(getNodeFromIndex(pIndex).Tag, XSDTreeNodeItem).type = tag
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Linear search over the nodes under TOPKEY; returns Nothing when no node has that index.
    ''' </summary>
    Public Function getNodeFromIndex(ByVal pInd As Integer) As TreeNode
        For Each node As TreeNode In TBXsdCommon.getAllNodes(_Tvw.Nodes("TOPKEY").Nodes)
            If CType(node.Tag, XSDTreeNodeItem).index = pInd Then
                Return node
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Walks every descendant of the simpleType; totalDigits is recorded under the label "length",
    ''' the same as length.
    ''' </summary>
    Private Sub setSimpleType(ByVal cNode As System.Xml.XmlNode, ByVal pIndex As Integer)
        If Not cNode.HasChildNodes Then Exit Sub

        Dim cNodeList As System.Xml.XmlNodeList
        cNodeList = cNode.ChildNodes

        Dim cNode2 As System.Xml.XmlNode
        For Each cNode2 In cNodeList
            Select Case cNode2.LocalName
                Case "restriction"
                    setTagForSimpleType(cNode2, pIndex, "base", "base")
                Case "length"
                    setTagForSimpleType(cNode2, pIndex, "value", "length")
                Case "totalDigits"
                    setTagForSimpleType(cNode2, pIndex, "value", "length")
            End Select

            If cNode.HasChildNodes Then
                setSimpleType(cNode2, pIndex)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deep-copies fNode under tNode. It does nothing when both have the same index or when tNode's
    ''' path contains fNode's path, because copying a node into its own subtree would recurse into
    ''' its new copies.
    ''' </summary>
    Private Sub ChildNodeCopy(ByVal fNode As TreeNode, ByVal tNode As TreeNode)
        If fNode Is Nothing Then Exit Sub 'This is an error condition.
        If Not (tNode Is Nothing) Then
            If CType(fNode.Tag, XSDTreeNodeItem).index = CType(tNode.Tag, XSDTreeNodeItem).index Then
                Exit Sub ' avoid circular reference.
            End If
        End If

        If InStr(tNode.FullPath, fNode.FullPath) > 0 Then Exit Sub


        Dim newNode As TreeNode = addTree(fNode, tNode)
        ' A copy whose type equals the marker being resolved is a self-reference; its type is
        ' cleared on both nodes and its subtree is not copied, which ends the recursion.
        If CRefName = CType(newNode.Tag, XSDTreeNodeItem).type Then
            CType(newNode.Tag, XSDTreeNodeItem).type = ""
            CType(fNode.Tag, XSDTreeNodeItem).type = ""
            Exit Sub
        End If
        For Each chilNode As TreeNode In fNode.Nodes
            ChildNodeCopy(chilNode, newNode)
        Next
    End Sub
    ''' <summary>
    ''' Copies text, type and maxOccurs into a new XSDTreeNodeItem under tNode, or under TOPKEY when
    ''' tNode is Nothing, and gives it a fresh index.
    ''' </summary>
    Private Function addTree(ByVal cNode As TreeNode, ByVal tNode As TreeNode) As TreeNode
        Dim ky As String = cNode.Text
        Dim typ1 As New XSDTreeNodeItem
        Dim tag As String = CType(cNode.Tag, XSDTreeNodeItem).type
        Dim maxOccurs As String = CType(cNode.Tag, XSDTreeNodeItem).occurence
        typ1.type = tag
        typ1.occurence = maxOccurs
        Dim keyStr As String
        Dim newNode As TreeNode
        If tNode Is Nothing Then
            ' The key is the counter, "-", and the source's full path, for example
            ' "12-TOPKEY\Order\@id", so repeated copies of one node still get distinct keys.
            keyStr = getCnt() & "-" & cNode.FullPath
            newNode = addTreeNode(_Tvw.Nodes.Find("TOPKEY", True)(0), keyStr, ky)
        Else
            keyStr = getCnt() & "-" & cNode.FullPath
            newNode = addTreeNode(tNode, keyStr, ky)
            tNode.Expand()
        End If

        newNode.Tag = typ1
        CType(newNode.Tag, XSDTreeNodeItem).index = _Cnt

        Return newNode
    End Function

End Class
