' Turns a TreeView built from an XML schema into a sample data XML file. getDataXML runs fixed
' steps: it lists container nodes, orders them deepest first, copies each one as siblings up to a
' capped repeat count, then writes the tree from the root element into an XmlDocument and saves
' it. Each copy carries a display count in its XSDTreeNodeItem tag, and that count picks the
' element's sample text and its rownumber attribute. The tree passed in is changed in place, and
' _Cnt keeps growing across calls.
Imports System.Xml

Public Class Tvw2DataXml
    ' XML  DataのXMLを作成する
    ' Wordのタグ付きXMLは <w:p wsp:rsidR="004A669E" wsp:rsidRDefault="004A669E"> <w:r> <w:t>Data</w:t> </w:r> </w:p>  という形で'データ'を渡す
    ' XLFの場合も <trans-unit id="1"> <source>  Translatable</source> </trans-unit> の形で'データ'を渡す CSVの場合は <t>Data</t>
    ' つまりタグの中にデータがあればOK
    ' それ以外にAttributeは何でもいい
    ' タグがDataの場合は可読であればWordタグであっても何でもいい

    '準備
    'Treeview  1　完成している　
    'treeome の各ノードは lvlとその子供数を持っている(今回の変更点）・・
    'Treeview  2,3,4は 多重構造でTreeviewを展開すると Dataが'データ'で展開される
    '一旦Treeが完成するとそのXMLファィアル   (List<string> dataXml ) で持つこと
    '多重構造の部分を展開する　１個の場合はそのまま複数の場合は 最初階層はそのままで複数化する

    'サンプル
    Private stringSamples() As Object = New Object() {"AAAAAAAA", "BBBBB", "CCCCCCC", "DDDDDDD", "EEEEEEEEEE"}
    ''' <summary>
    ''' Sample values are picked by dispcnt minus one, so copy 1 gets 10000 or 11111 and copy 3 gets
    ''' 30000 or 33333; five entries cover counts 1 to 5.
    ''' </summary>
    Private integerSamples() As Object = New Object() {"10000", "20000", "30000", "40000", "50000"}
    Private decimalSamples() As Object = New Object() {"11111", "22222", "33333", "44444", "55555"}
    Private dataDOMDoc As XmlDocument

    ''' <summary>
    ''' Current copy number and target count while fatternTree runs; addTree reads _LoopNum to set
    ''' the occurence of copied nodes.
    ''' </summary>
    Private _LoopCnt As Byte
    Private _LoopNum As Byte

    Private _Tvw As TreeView
    ''' <summary>
    ''' Numbers every copied node, giving it a unique key prefix and its tag index; it is not reset
    ''' between getDataXML calls.
    ''' </summary>
    Private _Cnt As Integer
    ''' <summary>
    ''' Upper limit on repeats, set by setDefaultRepeat before any copying.
    ''' </summary>
    Private _DefaultRepeat As Integer

    Private _firstflg As Boolean = False
    ''' <summary>
    ''' Container nodes to expand, held by full path and tag index; sorted deepest first before use.
    ''' </summary>
    Private _PathArr As New Generic.List(Of PATHINDEX)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' One entry per container node: its FullPath, used only for depth, and its tag index, used to
    ''' find the node again after the tree has changed.
    ''' </summary>
    Private Class PATHINDEX
        Public path As String
        Public index As Integer

    End Class

    '外部入り口
    Public Sub getDataXML(ByVal pTvw As TreeView, ByVal pFilePath As String)
        ' Order matters: SortArr needs the list from setPathArr, and fatternTree needs it sorted
        ' so deeper repeats are copied before the ancestors that contain them, letting each
        ' ancestor copy carry the multiplied children.
        _Tvw = pTvw
        _PathArr.Clear()
        setDefaultRepeat()

        setPathArr() '簡易Dom作成
        SortArr()

        fatternTree()

        dataDOMDoc = New XmlDocument()
        ' Output starts at TOPKEY's first child; setPathArr never lists that root itself, so it is
        ' never copied and the document keeps a single document element.
        TvwToDOM(_Tvw.Nodes(TOPKEY).FirstNode, Nothing)
        dataDOMDoc.Save(pFilePath)
        dataDOMDoc = Nothing
    End Sub

    Private Sub fatternTree()
        Dim nd1 As TreeNode

        ' Entries with an empty path are skipped.
        For Each pdx As PATHINDEX In _PathArr
            If pdx.path.Length > 0 Then
                ' Looked up by index each time because earlier copies have added nodes to the
                ' tree.
                nd1 = getNodeFromIndex(pdx.index)
                If nd1 IsNot Nothing Then
                    '繰り返し中身を複数化する
                    _LoopNum = getLoopNum(CType(nd1.Tag, XSDTreeNodeItem).occurence)
                    ' With occurence "2" and default 3 this makes copy 2 only, the original
                    ' staying copy 1; a count of 1 runs the loop zero times.
                    For _LoopCnt = 2 To _LoopNum
                        _firstflg = True
                        '############### nodeのCopy （XML 構造なので例え2回目のCopy時に２つの子供があってもその下の子供のCOpXでも再帰的に出来る 
                        ChildNodeCopy(nd1, nd1.Parent, _LoopCnt)
                    Next
                    CType(nd1.Tag, XSDTreeNodeItem).occurence = CStr(_LoopNum)
                    ' Set only after copying: addTree gives a copy the loop count only when the
                    ' source's dispcnt is 0, so marking the original first would make every copy
                    ' 1.
                    CType(nd1.Tag, XSDTreeNodeItem).dispcnt = 1
                    ' Only direct children that have no count yet are marked 1; deeper descendants
                    ' keep theirs.
                    For Each nnode As TreeNode In nd1.Nodes
                        If CType(nnode.Tag, XSDTreeNodeItem).dispcnt = 0 Then
                            CType(nnode.Tag, XSDTreeNodeItem).dispcnt = 1
                        End If
                    Next
                End If
            End If
        Next

    End Sub

    Public Function getNodeFromIndex(ByVal pInd As Integer) As TreeNode
        ' Linear search over every node under TOPKEY, copies included; the first node whose tag
        ' index matches is returned, or Nothing.
        For Each nd As TreeNode In getAllNodes(_Tvw.Nodes(TOPKEY).Nodes)
            If CType(nd.Tag, XSDTreeNodeItem).index = pInd Then
                Return nd
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Caps the repeat count at _DefaultRepeat: with default 3, "2" gives 2, while "5",
    ''' "unbounded", "0", a negative or a non-number all give 3.
    ''' </summary>
    Private Function getLoopNum(ByVal pcnt As String) As Integer
        Dim lngLOOPNUM As Integer = -1
        Dim lngXTRALOOP As Integer

        Try
            ' A failed parse leaves -1, which the checks below send to the default.
            lngLOOPNUM = Integer.Parse(pcnt)
        Catch ex As Exception

        End Try

        lngXTRALOOP = 0
        If lngLOOPNUM > 0 Then
            lngXTRALOOP = lngLOOPNUM
        End If

        '※lngLOOPNUM = 0の場合があるので lngLOOPNUM < 0　でない
        Select Case pcnt
            Case "unbounded"
                Return _DefaultRepeat
            Case Else
                If Not IsNumeric(pcnt) Then
                    Return _DefaultRepeat
                End If
                If lngXTRALOOP < 1 Then
                    Return _DefaultRepeat
                ElseIf lngXTRALOOP < _DefaultRepeat Then
                    Return lngXTRALOOP
                End If
        End Select
        Return _DefaultRepeat

    End Function

    ''' <summary>
    ''' Counts children whose text does not start with "@" and stops at 2, since the caller only
    ''' needs to tell none, one or several apart.
    ''' </summary>
    Private Function getChildNodeCount(ByVal pNode As TreeNode) As Integer
        Dim icnt As Integer = 0
        For Each nd As TreeNode In pNode.Nodes
            If Strings.Left(nd.Text, 1) <> "@" Then
                icnt += 1
            End If

            If icnt >= 2 Then Return icnt
        Next
        Return icnt
    End Function

    ''' <summary>
    ''' Starts below the root element. A node is listed when it has at least one non-"@" child,
    ''' except when it has exactly one and its first child has children of its own, so such a
    ''' single-group wrapper is not listed.
    ''' </summary>
    Private Sub setPathArr()
        Dim ichnd As Integer
        Dim itm As PATHINDEX
        For Each nd As TreeNode In getAllNodes(_Tvw.Nodes(TOPKEY).FirstNode.Nodes)
            If nd.Nodes.Count > 0 Then
                ichnd = getChildNodeCount(nd)
                If ichnd > 0 Then
                    If ichnd = 1 And (nd.FirstNode.Nodes.Count > 0) Then Continue For
                    itm = New PATHINDEX
                    itm.path = nd.FullPath
                    itm.index = CType(nd.Tag, XSDTreeNodeItem).index
                    _PathArr.Add(itm)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Counts non-overlapping matches; for path "a\b\c" and "\" it returns 2, which SortArr uses as
    ''' the depth.
    ''' </summary>
    Private Function getStringCount(ByVal str1, ByVal str2)
        If str1 Is Nothing Or str2 Is Nothing Then Return 0
        Dim idx As Integer = InStr(1, str1, str2)
        Dim cnt As Object = 0
        Do While idx
            cnt += 1
            idx = InStr(idx + Len(str2), str1, str2)
        Loop
        Return cnt
    End Function

    ''' <summary>
    ''' Sorts by depth, deepest first: every pair i, j is compared over the full array and swapped
    ''' when i is deeper, which leaves descending order, so depths 1, 3, 2 become 3, 2, 1.
    ''' </summary>
    Private Sub SortArr()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim ARR(_PathArr.Count - 1) As PATHINDEX
        For Each pi As PATHINDEX In _PathArr
            ARR(i) = pi
            i += 1
        Next
        Dim WK1 As Integer
        Dim WK2 As Integer
        Dim WK3 As PATHINDEX
        For i = 0 To ARR.Length - 1
            For j = 0 To ARR.Length - 1
                WK1 = CInt(getStringCount(ARR(i).path, "\"))
                WK2 = CInt(getStringCount(ARR(j).path, "\"))
                If WK1 > WK2 Then
                    WK3 = ARR(i)
                    ARR(i) = ARR(j)
                    ARR(j) = WK3
                End If
            Next
        Next
        _PathArr.Clear()
        _PathArr = New Generic.List(Of PATHINDEX)
        For Each ky As PATHINDEX In ARR
            _PathArr.Add(ky)
        Next
    End Sub

    ''' <summary>
    ''' Copies fNode and its whole subtree under tNode, giving pCnt to each copied node that has no
    ''' count yet; a Nothing tNode puts the copy under TOPKEY, and copying a node onto itself is
    ''' refused.
    ''' </summary>
    Private Sub ChildNodeCopy(ByVal fNode As TreeNode, ByVal tNode As TreeNode, ByVal pCnt As Integer)
        If fNode Is Nothing Then Exit Sub

        'tNodeがNothingの時はTOPKEYの下に作る
        If tNode IsNot Nothing Then
            If fNode Is tNode Then Exit Sub
        End If

        Dim newXnode As TreeNode = addTree(fNode, tNode, pCnt)

        ' Children are copied into the new node, not into fNode, so the collection being looped
        ' over does not change.
        If fNode.Nodes.Count > 0 Then
            For Each nd As TreeNode In fNode.Nodes
                ChildNodeCopy(nd, newXnode, pCnt)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The attribute name is the node text without its leading "@". rownumber takes the node's copy
    ''' number, reading 0 as 1; numrows takes the occurence of the parent's first child, which holds
    ''' the repeat count once fatternTree has expanded that child; any other name gets a sample
    ''' value by type.
    ''' </summary>
    Private Sub setAtrribute(ByVal nodX As TreeNode, ByVal pNode As XmlNode)
        Dim strDISPCNT As String = CType(nodX.Tag, XSDTreeNodeItem).dispcnt.ToString()
        Dim strREPEAT As String = CType(nodX.Tag, XSDTreeNodeItem).occurence
        Dim elm As XmlElement = DirectCast(pNode, XmlElement)
        Dim AtributeKey As String = Right(nodX.Text, Len(nodX.Text) - 1)
        Dim atributeValue As String
        Select Case AtributeKey
            Case "rownumber"
                If strDISPCNT = "0" Then strDISPCNT = "1"
                atributeValue = strDISPCNT
            Case "numrows"
                atributeValue = CType(nodX.Parent.FirstNode.Tag, XSDTreeNodeItem).occurence
            Case Else
                atributeValue = getValue(nodX)
        End Select
        elm.SetAttribute(AtributeKey, atributeValue)
    End Sub

    ''' <summary>
    ''' Writes one element per non-attribute node, recursively; a node whose text contains "@"
    ''' anywhere is skipped here because its parent turns it into an attribute.
    ''' </summary>
    Public Sub TvwToDOM(ByVal nodX As TreeNode, ByVal pNode As XmlNode)
        Dim AtributeChar As String = "@"
        If InStr(nodX.Text, AtributeChar) > 0 Then Exit Sub
        ' nodX.Tag.type: [string / decimal / integer / datetime / dateeime...]

        Dim nodY As XmlNode
        nodY = dataDOMDoc.CreateElement(nodX.Text) ' 要素の作成
        If pNode IsNot Nothing Then   '引数 のタグをもつnodeの下にnodeXを繋げる
            ' AppendChild returns the inserted node, so nodY keeps pointing at the element now in
            ' the document.
            nodY = pNode.AppendChild(nodY)   'child added and added node(nodY)return 
        Else
            ' With no parent the element becomes the document element; XmlDocument accepts only
            ' one, so this branch serves the first call only.
            dataDOMDoc.AppendChild(nodY)     'child added 
        End If

        Dim sText As String
        ' A node with children gets only attributes from its "@" children, and its element
        ' children are added below; a node whose children are all "@" nodes therefore gets no
        ' text.
        If nodX.Nodes.Count > 0 Then
            'atributeだったらセットアトリビュート
            For Each nd As TreeNode In nodX.Nodes
                sText = nd.Text
                If Strings.Left(sText, 1) = AtributeChar Then
                    setAtrribute(nd, nodY)
                End If
            Next
        Else
            'データを追加する
            Dim ty As XmlText
            ' A failure building the text is swallowed, leaving an empty element.
            Try
                ty = dataDOMDoc.CreateTextNode(getValue(nodX))
                nodY.AppendChild(ty)
            Catch ex As Exception
            End Try
        End If

        ' Attribute children return at once from the recursive call, so only element children
        ' produce output.
        If nodX.Nodes.Count > 0 Then
            For Each nd As TreeNode In nodX.Nodes
                TvwToDOM(nd, nodY)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Chooses sample text from the node's dispcnt and the type string in its tag, matched as
    ''' substrings; dispcnt 0 is read as 1. Example: dispcnt 2 with a type containing "decimal"
    ''' gives decimalSamples(1), which is 22222.
    ''' </summary>
    Private Function getValue(ByVal pNode As TreeNode) As String
        Dim intCnt As Integer = CType(pNode.Tag, XSDTreeNodeItem).dispcnt
        Dim indexCnt As Integer = intCnt
        Dim strTAG As String = CType(pNode.Tag, XSDTreeNodeItem).type
        ' strTAG: [string / decimal / integer / datetime / dateeime...]
        If intCnt > 0 Then
            indexCnt = intCnt - 1
        Else
            intCnt = 1
        End If

        If InStr(strTAG, "string") Then
            'pnode.Text () @atribuitに対して文字の長さを作る？
            'pnodeがatribute場合Dataの基準にテキストを使えない
            Dim dt As String = pNode.Text
            If Left(dt, 1) = "@" Then
                dt = Right(dt, Len(dt) - 1)
            End If
            Return getStringValue(pNode, CStr(intCnt))

        ElseIf InStr(strTAG, "datetime") Then
            Return getDateValue(CStr(intCnt)) & "-" & getTimeValue(CStr(intCnt))

        ElseIf InStr(strTAG, "date") Then
            Return getDateValue(CStr(intCnt))

        ElseIf InStr(strTAG, "time") Then
            Return getTimeValue(CStr(intCnt))

        ElseIf InStr(strTAG, "positiveInteger") Then
            Return CStr(integerSamples(indexCnt))

        ElseIf InStr(strTAG, "integer") Then
            Return CStr(integerSamples(indexCnt))

        ElseIf InStr(strTAG, "decimal") Then
            Return CStr(decimalSamples(indexCnt))
        End If
        ' Types matching none of the tests give an empty value.
        Return ""

    End Function

    ''' <summary>
    ''' Adds a child with the given key and text, shows the key as its tooltip and expands it;
    ''' DoEvents lets the form repaint while many copies are added. Any failure returns Nothing.
    ''' </summary>
    Public Function addTreeNode(ByVal parentNode As TreeNode, ByVal key As String, ByVal text As String) As TreeNode
        Try
            Dim childNode As TreeNode = parentNode.Nodes.Add(key, text)
            childNode.ToolTipText = key
            childNode.Expand()
            Application.DoEvents()
            Return childNode
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates one copy of cNode under tNode with a new XSDTreeNodeItem of the same type. A source
    ''' with dispcnt 0 gets the current _LoopNum as occurence and pCnt as its count; one already
    ''' numbered keeps its occurence and count, so copies of an expanded subtree keep their 1, 2, 3
    ''' numbering.
    ''' </summary>
    Private Function addTree(ByVal cNode As TreeNode, _
                             ByVal tNode As TreeNode, _
                             ByVal pCnt As Integer _
                            ) _
                            As TreeNode

        Dim ptxt As String = cNode.Text
        Dim pkey As String
        Dim pNode As TreeNode
        Dim nItem As New XSDTreeNodeItem

        Dim ptyp As String
        ptyp = CType(cNode.Tag, XSDTreeNodeItem).type
        Dim prept As String
        prept = CType(cNode.Tag, XSDTreeNodeItem).occurence
        Dim pdsp As Integer = CType(cNode.Tag, XSDTreeNodeItem).dispcnt  ' Copyのカウンタ 0を 1から始める

        nItem.type = ptyp

        '親の下にtNodeを作る
        If pdsp = 0 Then
            nItem.occurence = CStr(_LoopNum)
            nItem.dispcnt = pCnt
        Else
            nItem.occurence = prept
            nItem.dispcnt = pdsp
        End If
        If tNode Is Nothing Then
            ' The key is the new counter value, a dash and the source's full path, e.g.
            ' "7-root\item"; the counter keeps keys distinct across copies of the same path.
            pkey = CStr(getCnt()) & "-" & cNode.FullPath
            pNode = addTreeNode(_Tvw.Nodes.Find(TOPKEY, True)(0), pkey, ptxt)
        Else
            pkey = CStr(getCnt()) & "-" & cNode.FullPath
            pNode = addTreeNode(tNode, pkey, ptxt)
            tNode.Expand()
        End If

        pNode.Tag = nItem
        ' The tag index equals the counter just used in the key, so getNodeFromIndex can find the
        ' copy.
        CType(pNode.Tag, XSDTreeNodeItem).index = _Cnt
        Return pNode
    End Function

    Private Function getCnt() As Integer
        _Cnt += 1
        Return _Cnt
    End Function

    ''' <summary>
    ''' Fits the text to the type's length limit, 99 when none is given: with text "name" (4 chars),
    ''' a limit over 11 gives "name-Data-2", a limit of 5 to 11 gives "name2", otherwise just "2".
    ''' The +7 leaves room for "-Data-" and a one-digit count.
    ''' </summary>
    Private Function getStringValue(ByVal pNode As TreeNode, ByVal pCnt As String) As String
        Dim nodelen As Integer = Len(pNode.Text())
        Dim lenAttr As Integer = getLength(CType(pNode.Tag, XSDTreeNodeItem))
        If lenAttr > (nodelen + 7) Then
            Return pNode.Text & "-Data-" & pCnt
        ElseIf lenAttr > nodelen Then
            Return pNode.Text & pCnt
        Else
            Return pCnt
        End If
    End Function

    ''' <summary>
    ''' Appends the count as the day digit to a fixed year-month prefix, so count 3 gives day 03; a
    ''' count of 0 becomes 1.
    ''' </summary>
    Private Function getDateValue(ByVal pCnt As String) As String
        Dim retdate As String = pCnt
        If retdate = "0" Then retdate = "1"
        Return "2006-07-0" & retdate
    End Function

    ''' <summary>
    ''' The hour is "1" followed by the count, so count 2 gives 12.30.00.000000.
    ''' </summary>
    Private Function getTimeValue(ByVal pCnt As String) As String
        Return "1" & pCnt & ".30.00.000000"
    End Function

    '-------------------共通関数群-------------------------------
    Private Function getLength(ByVal ptag As XSDTreeNodeItem) As Integer
        ' Tagに入って  ReplacingNode (s) のString値
        Dim retStr As String
        Dim ptyp As String = ptag.type
        retStr = getValueFromKey("length", ptyp & " ")
        If IsNumeric(retStr) Then
            Return CInt(retStr)
        Else
            Return 99
        End If
    End Function

    ''' <summary>
    ''' Finds pKey, cuts up to the next space and returns the text after "="; for "string length=10
    ''' " and key "length" it returns "10". No key, no following space or no "=" gives an empty
    ''' result.
    ''' </summary>
    Private Function getValueFromKey(ByVal pKey As String, ByVal ptag As String) As String

        Dim ptb As String = ptag
        Dim pIndex As Integer = InStr(ptb, pKey)

        If pIndex > 0 Then
            Dim pIndexS As Integer = InStr(pIndex + 1, ptb, " ")

            If pIndexS < 1 Then Return ""

            ptb = Mid(ptb, pIndex, pIndexS - pIndex)
            pIndex = InStr(ptb, "=")
            If pIndex < 1 Then Return ""

            Return Right(ptb, Len(ptb) - pIndex)
        End If
        Return ""

    End Function

    ''' <summary>
    ''' The repeat cap is 3, lowered to 1 when the tree has more than 20 top-level nodes, so large
    ''' trees are not multiplied.
    ''' </summary>
    Private Sub setDefaultRepeat()
        _DefaultRepeat = 3
        If _Tvw.Nodes.Count > 20 Then
            _DefaultRepeat = 1
        End If

    End Sub

End Class
