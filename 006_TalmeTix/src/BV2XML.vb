' Turns a source XML file into a smaller XML tree and saves it. Load reads the source into
' _orgDoc, and create walks it from /output through the recursive parseNode, which builds matching
' elements in _newDoc, then saves _newDoc to the target path, so Load must run before create.
Imports System.Xml


Public Class BV2XML
    Private _newDoc As New XmlDocument
    Private _orgDoc As New XmlDocument
    Private _outFile As String
    Private _fromFile As String
    Private _nsmgr1 As XmlNamespaceManager
    Private _case As String = ""

    Public Property fromFile() As String
        Get
            Return _fromFile
        End Get
        Set(value As String)
            _fromFile = value
        End Set
    End Property
    Public Property toFile() As String
        Get
            Return _outFile
        End Get
        Set(value As String)
            _outFile = value
        End Set
    End Property

    Public Sub New(pFileFrom As String, pFileTo As String)
        _fromFile = pFileFrom
        _outFile = pFileTo
    End Sub
    Public Sub New()

    End Sub

    Public Sub Load()
        ' With no resolver, Load does not fetch external DTDs or entities that the source file
        ' refers to.
        _orgDoc.XmlResolver = Nothing
        _orgDoc.Load(_fromFile)
        _nsmgr1 = New XmlNamespaceManager(_orgDoc.NameTable)
        _nsmgr1.AddNamespace("xsd", "http://www.w3.org/2001/XMLSchema")
        _nsmgr1.AddNamespace("xdm", "http://xmlns.oracle.com/oxp/xmlp")
    End Sub

    Public Sub create()

        Dim node1 As XmlNode = _orgDoc.SelectSingleNode("/output")
        parseNode(node1, Nothing)
        _newDoc.Save(_outFile)

    End Sub

    ''' <summary>
    ''' Each source element, group and nodeList node becomes an element named by its name attribute.
    ''' Any other element is passed through, so its children attach to the nearest mapped ancestor.
    ''' Example: output &gt; group name=G &gt; element name=A label=Amount dataType=number yields G,
    ''' carrying a case attribute, holding A with label="Amount" and type="number".
    ''' </summary>
    Private Sub parseNode(pXNode As XmlNode, pVParentNode As XmlNode)
        Try
            ' Text, comment and other non-element nodes are skipped.
            If pXNode.NodeType <> XmlNodeType.Element Then Exit Sub
            Dim childxNode As XmlNode
            Dim vParentNode As XmlNode
            Dim vNodeName As String
            If pXNode.Name = "element" Or pXNode.Name = "group" Or pXNode.Name = "nodeList" Then
                vNodeName = pXNode.Attributes.GetNamedItem("name").Value
                vParentNode = _newDoc.CreateElement(vNodeName)
                ' The first mapped node becomes the document root and gets the case attribute. A
                ' later top-level one fails to append to a document that already has a root, and
                ' the outer Catch drops that subtree.
                If pVParentNode Is Nothing Then
                    vParentNode = _newDoc.AppendChild(vParentNode)
                    Try
                        Dim vXA As XmlAttribute = _newDoc.CreateAttribute("case")
                        vXA.Value = _case
                        vParentNode.Attributes.Append(vXA)
                    Catch ex As Exception
                    End Try

                Else
                    vParentNode = pVParentNode.AppendChild(vParentNode)
                End If
                Dim xatt As XmlAttribute
                ' A missing label or dataType attribute makes GetNamedItem return Nothing, so
                ' .Value throws and only that attribute is left off.
                Try
                    xatt = _newDoc.CreateAttribute("label")
                    xatt.Value = pXNode.Attributes.GetNamedItem("label").Value
                    vParentNode.Attributes.Append(xatt)
                Catch ex As Exception

                End Try
                Try
                    xatt = _newDoc.CreateAttribute("type")
                    xatt.Value = pXNode.Attributes.GetNamedItem("dataType").Value
                    vParentNode.Attributes.Append(xatt)
                Catch ex As Exception

                End Try
            Else
                vParentNode = pVParentNode
            End If

            For Each childxNode In pXNode.ChildNodes
                parseNode(childxNode, vParentNode)
            Next
        Catch ex As Exception
        End Try

    End Sub

End Class
