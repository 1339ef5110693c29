''' <summary>
''' Shared constants and a tree-walking helper; TOPKEY is the key of the top TreeView node that
''' holds the schema tree and its copies.
''' </summary>
Module TBXsdCommon
    Public Const TAG_XSD_CNT As Byte = 0
    Public Const TAG_XSD_LOOPNUM As Byte = 1
    Public Const TAG_XSD_TYPE As Byte = 2

    Public Const XSD_TO_XML_FILE_NAME As String = "data_from_xsd.xml"

    Public mXSDtoDataFilePath As String

    Public Const TOPKEY As String = "TOPKEY"

    ''' <summary>
    ''' Getting all Nodes under a node even grandchildren
    ''' </summary>
    ''' <param name="pnodes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getAllNodes(ByVal pnodes As TreeNodeCollection) As Generic.List(Of TreeNode)
        ' Pre-order walk: a node comes before its descendants, so A with children B (holding D)
        ' and C gives A, B, D, C.
        Dim resultArr As New Generic.List(Of TreeNode)
        For Each n As TreeNode In pnodes
            resultArr.Add(n)
            If n.GetNodeCount(False) > 0 Then
                resultArr.AddRange(getAllNodes(n.Nodes))
            End If
        Next
        Return resultArr
    End Function
End Module
