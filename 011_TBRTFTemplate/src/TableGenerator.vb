' Builds an RTF report template in the open Word document from an XML description. Each child of
' the first result element becomes a repeating block, laid out by its direction and table
' attributes as a vertical table, a horizontal table, a grouped horizontal table or plain
' paragraphs; child elements that have children recurse through CreateTable. Loops, groups, sorts,
' variables and values are written as Word text form fields whose code is a processing-instruction
' tag and whose visible text is a short label. setDomDoc and setTranslator must be called first.
' CreateTables then runs perseStructure, CreateRTVariables and CreateTable for each node in that
' order, because CreateTable reads the _flgGL and _GLfNodes state that perseStructure leaves.
' putForEach and putEnd are paired through an EndTag_STRC so each closing field matches its
' opening tag and color.
Imports System.Text
Imports System.Windows.Forms
Public Class TableGenerator
    Inherits TBWordObjects
    ''' <summary>
    ''' Passed as the Unit of Selection.MoveRight so each move jumps to the next table cell; the
    ''' MoveRight calls that pass Unit 1 move by character instead.
    ''' </summary>
    Private Const wdCell As Integer = 12
    ''' <summary>
    ''' Carries what putForEach decides at the start of a loop (closing tag, field color, display
    ''' text, optional page-break tag) to the matching putEnd call, so the end field mirrors its
    ''' start.
    ''' </summary>
    Friend Structure EndTag_STRC
        Friend tag As String
        Friend color As Long
        Friend text As String
        Friend pagebreak As String
        ''' <summary>
        ''' Must be called after New: a structure's String fields start as Nothing, and putEnd reads
        ''' text and pagebreak, so this gives them empty values and a zero color.
        ''' </summary>
        Public Sub Initialize()
            Me.tag = ""
            Me.color = 0
            Me.text = ""
            Me.pagebreak = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Thrown by CreateATable and CreateATableGL when the table would need more than 63 columns;
    ''' CreateTables catches it and shows a translated message instead of the raw exception text.
    ''' </summary>
    Protected Class TooManyColumnsException
        Inherits ApplicationException
    End Class
    Private Const wdWord9TableBehavior As Integer = 1
    Private Const wdTextureNone As Integer = 0
    Private Const wdFormatRTF As Integer = 6
    Private Const wdColorViolet As Integer = 8388736
    Private Const wdColorDarkYellow As Integer = 32896
    Private Const wdColorDarkRed As Integer = 128
    Private Const wdColorDarkGreen As Integer = 13056
    Private Const wdColorDarkBlue As Integer = 8388608
    Private Const wdColorAutomatic As Integer = -16777216
    Private Const wdAutoFitFixed As Integer = 0

    ''' <summary>
    ''' Reset to False by each CreateTable call and set to True by putForEach when it opens a
    ''' grouping loop.
    ''' </summary>
    Private mIsUnderGrouping As Boolean
    ''' <summary>
    ''' Counts grouping loops opened by putForEach; CreateTables resets it to zero before each run.
    ''' </summary>
    Private mGroupCount As Integer
    Public Const HEADERCOLOR As Long = 16643047
    Public Const NEWFILENAME As String = "new_template.rtf"
    Public Const TABLE_ATTR As String = "direction"
    Public Const ATTR_ACROSS As String = "across"
    Public Const ATTR_DOWN As String = "down"
    Public Const ATTR_DOWN_FREE As String = "down_free"
    Public Const TABLE_ATTR_TABLE As String = "table"
    Public Const TABLE_ATTR_HEADER As String = "header"
    Public Const ATTR_ON As String = "on"
    Public Const ATTR_OFF As String = "off"
    Public Const TABLE_ATTR_GROUP_BY As String = "group-by"
    Public Const TABLE_ATTR_ALREADY_SORTED As String = "already-sorted"
    Public Const TABLE_ATTR_PATH As String = "path"
    Public Const TABLE_ATTR_SORT_KEY As String = "sort-key"
    Public Const TABLE_ATTR_SORT_ORDER As String = "sort-order"
    Public Const TABLE_ATTR_SORT_DATATYPE As String = "sort-datatype"
    Public Const TABLE_ATTR_SORT_KEY2 As String = "sort-key2"
    Public Const TABLE_ATTR_SORT_ORDER2 As String = "sort-order2"
    Public Const TABLE_ATTR_SORT_DATATYPE2 As String = "sort-datatype2"
    Public Const TABLE_ATTR_SORT_KEY3 As String = "sort-key3"
    Public Const TABLE_ATTR_SORT_ORDER3 As String = "sort-order3"
    Public Const TABLE_ATTR_SORT_DATATYPE3 As String = "sort-datatype3"
    Public Const TABLE_ATTR_SORT_KEY4 As String = "sort-key4"
    Public Const TABLE_ATTR_SORT_ORDER4 As String = "sort-order4"
    Public Const TABLE_ATTR_SORT_DATATYPE4 As String = "sort-datatype4"
    Public Const ATTR_ASCENDING As String = "ascending"
    Public Const ATTR_DESCENDING As String = "descending"
    Public Const ATTR_DATATYPE_TEXT As String = "text"
    Public Const ATTR_DATATYPE_NUMBER As String = "number"

    Public Const TABLE_ATTR_BREAK As String = "break"
    Public Const ATTR_BREAK_PAGE As String = "page"
    Public Const ATTR_BREAK_SECTION As String = "section"
    Public Const VALUE_ATTR_XSL As String = "xslstr"
    Public Const VALUE_ATTR_DIRECTION As String = "direction"
    Public Const ATTR_RTL As String = "rtl"
    Public Const ATTR_LTR As String = "ltr"
    Public Const ATTR_DEFAULT As String = "default"
    Public Const VALUE_LABEL As String = "label"
    Public Const ATTR_RT_VALS As String = "rtv"
    Public Const ATMARK As String = "AATTMMAARRKK"
    Public Const NOGROUPING As String = "NOGROUPING"
    Public Const NOVALUE As String = "NOVALUE"

    ''' <summary>
    ''' Value of _colorNum that selects the first color in getColorByNum; as a pColor argument it
    ''' means automatic color applied at once instead of a deferred color.
    ''' </summary>
    Private Const NOCOLOR As Byte = 0
    ''' <summary>
    ''' Position in the six-step loop-color cycle; getColorByNum reads it and changeColorNum
    ''' advances it after every loop field.
    ''' </summary>
    Private _colorNum As Byte
    ''' <summary>
    ''' Deferred font colors keyed by form-field range; putFFwithColor fills it and CreateTables
    ''' applies every entry after each block is built.
    ''' </summary>
    Private _ffColor As Dictionary(Of Object, Long) = New Dictionary(Of Object, Long)
    ''' <summary>
    ''' Nodes that perseStructure collected for the grouped horizontal layout, in document order:
    ''' the first across node, then each descendant node that has child nodes.
    ''' </summary>
    Private _GLfNodes As List(Of System.Xml.XmlNode) = New List(Of Xml.XmlNode)
    ''' <summary>
    ''' True when perseStructure found a node with child nodes inside an across node; CreateTable
    ''' then uses CreateATableGL instead of CreateATable.
    ''' </summary>
    Private _flgGL As Boolean = False
    Public Enum FORMTYPE
        TYPE_TEXT
        TYPE_NUMBER
        TYPE_DATE
        TYPE_NUMBER_SHORT
    End Enum
    'For translation
    Public Const ATTR_DATATYPE As String = "datatype"
    Public Const ATTR_DATATYPE_DATE As String = "date"
    Public Const ATTR_DATATYPE_NUMBER_SHORT As String = "number_short"
    Public Const ATTR_BV As String = "bv"
    Public Const ATTR_PREFIX As String = "prefix"
    ''' <summary>
    ''' Switches putValue to typed form fields with formats and sample values.
    ''' </summary>
    Private _bvFlg As Boolean = False
    ''' <summary>
    ''' Heading counter read by getHeaderStyle2; CreateTables resets it to zero.
    ''' </summary>
    Private mStyleNumber As Integer

    '***** variables ********************************
    Private mUIxliffClass As TelvaNia.XliffTranslator
    Private _DomDoc As System.Xml.XmlDocument

    ''' <summary>
    ''' Hex digits without prefix; each header cell's shading is computed as Val("&amp;H" + value +
    ''' "&amp;"), so "FF" gives 255 and an empty string gives 0.
    ''' </summary>
    Protected mHeaderColor As String = ""
    Private mForm_abbreviated_flg As Boolean = False
    ''' <summary>
    ''' When True, loop and end fields passed pHidden get hidden font; when False, every field stays
    ''' visible.
    ''' </summary>
    Private mFont_Hidden_flg As Boolean
    ''' <summary>
    ''' When True, header labels show XML names as written; when False, GetHeaderText lowercases
    ''' them and turns underscores into spaces with capitals.
    ''' </summary>
    Private isXMLDispOriginal As Boolean

    Public Property TableHeaderColor() As String
        Get
            Return mHeaderColor
        End Get
        Set(ByVal value As String)
            mHeaderColor = value
        End Set
    End Property
    Public Property FontHidden() As Boolean
        Get
            Return mFont_Hidden_flg
        End Get
        Set(ByVal value As Boolean)
            mFont_Hidden_flg = value
        End Set
    End Property
    Public Property DispOriginal() As Boolean
        Get
            Return isXMLDispOriginal
        End Get
        Set(ByVal value As Boolean)
            isXMLDispOriginal = value
        End Set
    End Property
    Public Property Abbreviated() As Boolean
        Get
            Return mForm_abbreviated_flg
        End Get
        Set(ByVal value As Boolean)
            mForm_abbreviated_flg = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before CreateTables, which reads the first result element from this document.
    ''' </summary>
    Public Sub setDomDoc(ByVal pDoc As Xml.XmlDocument)
        _DomDoc = pDoc
    End Sub
    ''' <summary>
    ''' Used for every user-facing message, so it must be set before saveTemplate, isActive with
    ''' messages, or any error path in CreateTables.
    ''' </summary>
    Public Sub setTranslator(ByVal pTr As TelvaNia.XliffTranslator)
        mUIxliffClass = pTr
    End Sub

    ''' <summary>
    ''' Advances mStyleNumber on each call and maps calls one to nine onto heading levels one to
    ''' nine; from the tenth call on, it returns heading level one again.
    ''' </summary>
    Private Function getHeaderStyle2() As Integer
        mStyleNumber = mStyleNumber + 1
        If mStyleNumber = 1 Then
            Return wdStyleHeading1
        ElseIf mStyleNumber = 2 Then
            Return wdStyleHeading2
        ElseIf mStyleNumber = 3 Then
            Return wdStyleHeading3
        ElseIf mStyleNumber = 4 Then
            Return wdStyleHeading4
        ElseIf mStyleNumber = 5 Then
            Return wdStyleHeading5
        ElseIf mStyleNumber = 6 Then
            Return wdStyleHeading6
        ElseIf mStyleNumber = 7 Then
            Return wdStyleHeading7
        ElseIf mStyleNumber = 8 Then
            Return wdStyleHeading8
        ElseIf mStyleNumber = 9 Then
            Return wdStyleHeading9
        End If
        Return wdStyleHeading1
    End Function
    Private Function getHeaderStyle(ByVal pStyle As Object) As Object
        mStyleNumber = mStyleNumber + 1
        Dim aStyle As Object = pStyle
        If mStyleNumber = 1 Then
            aStyle = wordApp.ActiveDocument.Styles(wdStyleHeading1)
        ElseIf mStyleNumber = 2 Then
            aStyle = wordApp.ActiveDocument.Styles(wdStyleHeading2)
        ElseIf mStyleNumber = 3 Then
            aStyle = wordApp.ActiveDocument.Styles(wdStyleHeading3)
        ElseIf mStyleNumber = 4 Then
            aStyle = wordApp.ActiveDocument.Styles(wdStyleHeading4)
        End If
        Return aStyle
    End Function

    ''' <summary>
    ''' Returns True only when Word has at least one open document; any exception while asking Word
    ''' (for example, Word no longer running) counts as inactive, and the translated message appears
    ''' only when pMesFlg is set.
    ''' </summary>
    Public Function isActive(Optional ByVal pMesFlg As Boolean = False) As Boolean
        Try
            If wordApp.Documents.COUNT > 0 Then
                Return True
            Else
                If pMesFlg = True Then
                    showError(mUIxliffClass.GetTranslation(key:=Message.MSG120))
                End If
                Return False
            End If
        Catch ex As Exception
            If pMesFlg = True Then
                showError(mUIxliffClass.GetTranslation(key:=Message.MSG120))
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True after the document has been saved as RTF, and False when the user cancels the
    ''' prompt, cancels the dialog or picks a name without the .rtf extension.
    ''' </summary>
    Public Function saveTemplate() As Boolean

        ' The extension check is case-sensitive, so a document named X.RTF takes the Save As path.
        If Right(doc.FullName, 4) = ".rtf" Then
            doc.Save()
        Else
            Dim rt As MsgBoxResult
            rt = MsgBox(mUIxliffClass.GetTranslation(key:=Message.MSG118).Replace("\n", vbCrLf), MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question)
            If rt = MsgBoxResult.Cancel Then
                Return False
            End If
            Dim dirName As String = getDirNameFromFilePath(pStr:=doc.FullName)
            Dim aname As String

            ' Keeps the name up to and including its first dot and appends rtf, so "report.docx"
            ' becomes "report.rtf"; a name without a dot falls back to the fixed default.
            If InStr(doc.name, ".") > 0 Then
                aname = Left(doc.name, InStr(doc.name, ".")) + "rtf"
            Else
                aname = "TemplateBuilder.rtf"
            End If

            ' A name that still contains a question mark after proper-casing is dropped, and the
            ' dialog then opens with an empty file name.
            Dim key As String = StrConv(aname, VbStrConv.ProperCase)
            If InStr(key, "?") > 0 Then
                aname = ""
            End If
            Dim sfd As SaveFileDialog = New SaveFileDialog()
            sfd.Filter = "RTF (*.rtf)|*.rtf"
            sfd.InitialDirectory = dirName
            sfd.FileName = aname
            If sfd.ShowDialog() <> DialogResult.OK Then
                Return False
            End If
            Dim path As String = sfd.FileName
            If path = "" Then
                Return False
            End If
            ' Also case-sensitive, so a chosen path ending in .RTF is refused with a message.
            If Right(path, 4) <> ".rtf" Then
                MsgBox(mUIxliffClass.GetTranslation(key:=Message.MSG119).Replace("\n", vbCrLf), MsgBoxStyle.Exclamation)
                Return False
            End If
            ' Saves in RTF format, and the document keeps the new name, so later saves take the
            ' plain Save branch.
            doc.SaveAs(filename:=path, FileFormat:=wdFormatRTF, LockComments:=False, Password:="", _
                AddToRecentFiles:=True, WritePassword:="", ReadOnlyRecommended:=False, _
                EmbedTrueTypeFonts:=False, SaveNativePictureFormat:=False, SaveFormsData:=False, _
                SaveAsAOCELetter:=False)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Converts the current time with the current culture's default string format and strips
    ''' slashes and dots before adding the .rtf extension.
    ''' </summary>
    Private Function createFileName() As String
        Dim aname As String
        Dim dt As DateTime = DateTime.Now
        aname = dt
        aname = aname.Replace("/", "")
        aname = aname.Replace(".", "")
        aname = aname + ".rtf"
        Return aname
    End Function
    ''' <summary>
    ''' Dir with the Directory attribute returns an empty string when nothing exists at ppath, and
    ''' only then is the folder created.
    ''' </summary>
    Private Sub createTmpDir(ByVal ppath As String)
        If Dir(ppath, FileAttribute.Directory) = "" Then
            MkDir(ppath)
        End If
    End Sub
    ''' <summary>
    ''' Starts a fresh scan for one top-level node: clears _GLfNodes and stores whether a nested
    ''' node was found inside an across node in _flgGL.
    ''' </summary>
    Public Sub perseStructure(ByVal Node As Xml.XmlNode)
        Dim flg As Boolean = False
        Dim flgGL As Boolean = False
        _GLfNodes.Clear()
        perseStructure_rec(Node, flg, flgGL)
        _flgGL = flgGL
    End Sub
    ''' <summary>
    ''' Depth-first walk that marks the across zone through flgStart. Once an across node with child
    ''' nodes is reached, it and every later node that has child nodes (text children count) are
    ''' added to _GLfNodes, and flgGL becomes True.
    ''' </summary>
    Public Sub perseStructure_rec(ByVal pn As Xml.XmlNode, ByRef flgStart As Boolean, ByRef flgGL As Boolean)
        Dim cns As Xml.XmlNodeList = pn.ChildNodes
        Dim aNode As Xml.XmlNode
        Dim flgAcross As Boolean = False
        ' A node with no child nodes is never collected, even when it is marked across.
        If cns.Count > 0 Then
            If flgStart = True Then
                flgGL = True
                _GLfNodes.Add(pn)
            Else
                ' Only the outermost across node opens the zone. A nested across node is added
                ' through the branch above but does not reset flgStart when it finishes.
                If getAttributeValueByName(pn, TABLE_ATTR) = ATTR_ACROSS Then
                    flgStart = True
                    flgAcross = True
                    _GLfNodes.Add(pn)
                End If
            End If
        End If
        For Each aNode In cns
            perseStructure_rec(aNode, flgStart, flgGL)
        Next aNode
        ' Leaving the node that opened the zone closes it, so later siblings are scanned as if
        ' outside it; flgGL stays True once set.
        If flgAcross = True Then
            flgStart = False
        End If
    End Sub

    ''' <summary>
    ''' Forces hidden text to be shown while fields are inserted and restores the previous setting
    ''' in Finally, even when building fails part-way.
    ''' </summary>
    Public Sub CreateTables()
        Dim wdShowHiddenText As Boolean? = Nothing
        Try
            'Tables テーブル単位に表示する
            wdShowHiddenText = wordApp.ActiveWindow.View.ShowHiddenText
            wordApp.ActiveWindow.View.ShowHiddenText = True
            Dim Node As Xml.XmlNode
            _colorNum = NOCOLOR
            mStyleNumber = 0
            mGroupCount = 0
            ' Only the first result element is used. If none exists, mynode is Nothing, the loop
            ' raises, and the general handler shows that message.
            Dim Nodelist As Xml.XmlNodeList = _DomDoc.GetElementsByTagName("result")
            Dim mynode As Xml.XmlNode = Nodelist.Item(0)
            For Each Node In mynode
                ' _bvFlg is only ever set, never cleared in this class. Once a result has bv="on",
                ' it stays on for later nodes and later runs.
                If getAttributeValueByName(mynode, ATTR_BV) = ATTR_ON Then
                    _bvFlg = True
                End If
                ' Must run before CreateTable, which chooses its across layout from the _flgGL and
                ' _GLfNodes state left here.
                perseStructure(Node)
                CreateRTVariables(Node)
                CreateTable(Node)
                ' Applies the deferred loop-field colors. The dictionary is not cleared here, so
                ' ranges from earlier blocks are colored again on each pass.
                For Each key As Object In _ffColor.Keys
                    key.Font.color = _ffColor(key)
                Next key
                ' Separates consecutive blocks by one paragraph.
                tSelection.TypeParagraph()
            Next Node
        Catch ex As TooManyColumnsException
            Dim MSG129 As String = mUIxliffClass.GetTranslation(key:="message21")
            showError(MSG129)
        Catch ex As Exception
            showError(ex.Message)
        Finally
            If wdShowHiddenText.HasValue Then
                wordApp.ActiveWindow.View.ShowHiddenText = wdShowHiddenText.Value
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The rtv attribute is a colon-separated list; "a:b" produces two set_variable fields that set
    ''' a and b to 0, and an empty segment still produces a field. The paragraph after them is added
    ''' only when the attribute is present.
    ''' </summary>
    Private Sub CreateRTVariables(ByVal fNode As Xml.XmlNode)
        Dim rtvals As String = getAttributeValueByName(fNode, ATTR_RT_VALS)
        If rtvals.Length > 0 Then
            Dim varName As String
            Dim cuts() As String = rtvals.Split(":")
            For Each varName In cuts
                putFF("<?xdoxslt:set_variable($_XDOCTX, '" + varName + "',0)?>", "RTV")
            Next
            tSelection.TypeParagraph()
        End If
    End Sub
    ''' <summary>
    ''' Dispatches on the direction attribute: down_free, or down with table="off", gives
    ''' paragraphs; down gives a vertical table; across gives a horizontal table. Any other value
    ''' emits nothing. Node must be an element, because the implicit conversion to XmlElement fails
    ''' for other node kinds.
    ''' </summary>
    Public Sub CreateTable(ByVal Node As Xml.XmlNode)
        Dim elem As Xml.XmlElement = Node
        ' Reset for every block, including nested calls made while filling cells.
        mIsUnderGrouping = False
        refreshFFArr()
        Dim dir As String = elem.GetAttribute(TABLE_ATTR)
        ' Nested calls reuse the _flgGL value found for the top-level node, so an across child of
        ' any block also follows that choice.
        If dir = ATTR_DOWN_FREE Then
            'DOWNのノードが表（テーブル）ではない場合
            CreateDNotTable(Node)
        ElseIf dir = ATTR_DOWN Then
            'DOWNのノードが表（テーブル）の場合
            If getAttributeValueByName(Node, TABLE_ATTR_TABLE) = ATTR_OFF Then
                CreateDNotTable(Node)
            Else
                CreateDTable(Node)
            End If
        ElseIf dir = ATTR_ACROSS Then
            If _flgGL = True Then
                CreateATableGL(Node)
            Else
                CreateATable(Node)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the block as paragraphs between a for-each field and its end field; each child that
    ''' has child nodes recurses, and each value field receives the heading style taken once for
    ''' this block.
    ''' </summary>
    Private Sub CreateDNotTable(ByVal Node As Xml.XmlNode)
        Dim ets As EndTag_STRC
        Dim accto As String
        Dim hdr As String
        Dim cns As Xml.XmlNodeList
        Dim aNode As Xml.XmlNode
        ' Taken once per call, so each paragraph block moves the shared counter one heading level
        ' deeper.
        Dim style As Integer = getHeaderStyle2()
        accto = Node.Name
        Dim elem As Xml.XmlElement = Node
        hdr = elem.GetAttribute(TABLE_ATTR_HEADER)
        Dim dep As Integer
        If hdr = ATTR_ON Then
            dep = 2
        Else
            dep = 1
        End If

        Dim key As Object
        ets = New EndTag_STRC
        ets.Initialize()
        putForEach(Node, ets)
        tSelection = wordApp.Selection
        tSelection.Font.color = wdColorAutomatic
        tSelection.TypeParagraph()
        cns = Node.ChildNodes
        ' Records each value field's range with the style to give it; the styles are applied only
        ' after putEnd, so the end field is inserted before any paragraph styling changes.
        Dim dic As New Dictionary(Of Object, Integer)
        For Each aNode In cns
            ' Labels only children that have no child nodes; nested blocks get their labels from
            ' their own CreateTable call.
            If hdr = ATTR_ON Then
                If aNode.HasChildNodes = False Then
                    typeHeaderText(aNode)
                    tSelection.TypeText(" ")
                End If
            End If
            If aNode.HasChildNodes = True Then
                CreateTable(aNode)
            Else
                dic.Add(putValue(aNode), style)
            End If
            tSelection.TypeParagraph()
        Next aNode
        putEnd(ets)
        For Each key In dic.Keys
            key.Style = dic(key)
        Next key
    End Sub
    ''' <summary>
    ''' Builds a vertical table with one row per child and two columns when header="on" (label,
    ''' value) or one column otherwise, so three children with headers give a 3 by 2 table filled
    ''' row by row.
    ''' </summary>
    Private Sub CreateDTable(ByVal Node As Xml.XmlNode)
        Dim ets As EndTag_STRC
        Dim accto As String = Node.Name
        Dim hdr As String
        Dim colNum As Integer
        Dim elem As Xml.XmlElement = Node
        hdr = elem.GetAttribute(TABLE_ATTR_HEADER)
        Dim dep As Integer
        If hdr = ATTR_ON Then
            dep = 2
        Else
            dep = 1
        End If
        colNum = Node.ChildNodes.Count
        ets = New EndTag_STRC
        ets.Initialize()
        '表より前に改行を入れると段落スタイルが表のセルの左上に付て意味不明の結果になる
        'そこで、一度、改行を入れ、それを検索選択範囲としてパラグラフスタイルを表の前に移す

        'earlierly use the following instead of InsertParagraphAfter
        selRange.Collapse(wdCollapseEnd)
        selRange.InsertAfter(vbCrLf)

        selRange.Collapse(wdCollapseEnd)
        ' The for-each field is typed at the selection, and putFFwithColor then moves selRange to
        ' just after it, so the table is added after the opening field.
        putForEach(Node, ets)

        mTbl = Me.doc.Tables.add(RANGE:=selRange, NumRows:=colNum, NumColumns:=dep, _
            DefaultTableBehavior:=wdWord9TableBehavior, _
            AutoFitBehavior:=wdAutoFitFixed)
        Dim cn As Integer
        Dim aNode As Xml.XmlNode
        Dim cns As Xml.XmlNodeList = Node.ChildNodes
        For cn = 0 To cns.Count - 1
            aNode = cns.Item(cn)
            ' Shades and labels the first cell of the row, then steps into its value cell.
            If hdr = ATTR_ON Then
                With tSelection.Cells.Shading
                    .Texture = wdTextureNone
                    .ForegroundPatternColor = wdColorAutomatic
                    ' The header color string is parsed as a hex Long literal, for example "FF"
                    ' gives 255.
                    .BackgroundPatternColor = Val(Chr(38) + "H" + mHeaderColor + Chr(38))
                End With
                typeHeaderText(aNode)
                tSelection.MoveRight(Unit:=wdCell)
            End If
            If aNode.HasChildNodes = True Then
                CreateTable(aNode)
            Else
                putValue(aNode)
            End If
            ' No move after the last cell, because moving right from the final cell of a Word
            ' table appends a new row.
            If cn < cns.Count - 1 Then
                tSelection.MoveRight(Unit:=wdCell)
            End If
        Next cn
        ' Two single-character moves leave the table so the end field is typed after it.
        tSelection.MoveRight(Unit:=1, COUNT:=1)
        tSelection.MoveRight(Unit:=1, COUNT:=1)
        putEnd(ets)
    End Sub
    ''' <summary>
    ''' Returns a collapsed range in table cell pI, counting cells from 1 in reading order: at the
    ''' start of the cell, or with pIsEnd at the end of its text before the end-of-cell mark, which
    ''' is what the End - 1 skips. The range is also left in the shared tRange field.
    ''' </summary>
    Protected Function getCellRange(ByVal pI As Integer, Optional ByVal pIsEnd As Boolean = False) As Object
        With mTbl.Range.Cells
            tRange = .Item(pI).Range
            If pIsEnd = True Then
                ' Without the one-character trim, collapsing to the end would land after the cell
                ' mark instead of inside the cell.
                tRange.End = tRange.End - 1
                tRange.Collapse(wdCollapseEnd)
            Else
                tRange.Collapse(wdCollapseStart)
            End If
        End With
        getCellRange = tRange
    End Function
    ''' <summary>
    ''' Builds a two-row grouped table. Each collected group node except the last gets one column,
    ''' and the last node's children get one column each: with 3 collected nodes and 4 children
    ''' under the last, the table has 2 + 4 = 6 columns.
    ''' </summary>
    Private Sub CreateATableGL(ByVal Node As Xml.XmlNode)
        '最後のノードを除き、それより多くのノードにこの表は縦項目を持つ
        Dim Rowend As Integer = _GLfNodes.Count - 1 + _GLfNodes(_GLfNodes.Count - 1).ChildNodes.Count

        'Table can not have more than 63 columns.の対応
        If Rowend > 63 Then
            Throw New TooManyColumnsException()
        End If

        selRange.Collapse(wdCollapseEnd)
        selRange.InsertAfter(vbCrLf)

        selRange.Collapse(wdCollapseEnd)
        ' Row 1 holds the labels and row 2 holds the loop and value fields.
        mTbl = Me.doc.Tables.add(RANGE:=selRange, NumRows:=2, NumColumns:=Rowend, _
            DefaultTableBehavior:=wdWord9TableBehavior, _
            AutoFitBehavior:=0)
        ' Marks the label row as a heading row, which Word repeats at the top of each page the
        ' table spans.
        mTbl.Rows.Item(1).HeadingFormat = True
        tRange = getCellRange(1)
        tRange.Select()
        Dim i As Integer
        '縦項目
        For i = 0 To _GLfNodes.Count - 2
            ' Group columns are labelled from each node's group-by attribute through
            ' getLabelStr4Grouping.
            With tSelection.Cells.Shading
                .Texture = wdTextureNone
                .ForegroundPatternColor = wdColorAutomatic
                .BackgroundPatternColor = Val(Chr(38) + "H" + mHeaderColor + Chr(38))
            End With
            typeHeaderText(_GLfNodes(i), True)
            tSelection.MoveRight(Unit:=wdCell)
        Next i
        '横項目
        Dim cns As Xml.XmlNodeList = _GLfNodes(_GLfNodes.Count - 1).ChildNodes
        ' The remaining columns are labelled from the last collected node's children.
        For i = 0 To cns.Count - 1
            With tSelection.Cells.Shading
                .Texture = wdTextureNone
                .ForegroundPatternColor = wdColorAutomatic
                .BackgroundPatternColor = Val(Chr(38) + "H" + mHeaderColor + Chr(38))
            End With
            typeHeaderText(cns.Item(i))
            tSelection.MoveRight(Unit:=wdCell)
        Next i
        'テーブルタグ
        Dim ets0 As EndTag_STRC
        Dim TagList As New List(Of EndTag_STRC)
        Dim fstNode As Xml.XmlNode
        Dim tagnum As Integer

        ' Opens one loop per collected node, outermost first, keeping each EndTag_STRC so the
        ' loops can be closed innermost first afterwards.
        For i = 0 To _GLfNodes.Count - 1
            ets0 = New EndTag_STRC()
            ets0.Initialize()
            fstNode = _GLfNodes(i)
            ' For a node with at most one child, the selection steps back one character first and
            ' then moves one cell after the loop field.
            If fstNode.ChildNodes.Count <= 1 Then
                tSelection.MoveLeft(Unit:=1, COUNT:=1)
                putForEach(fstNode, ets0, True)
                tSelection.MoveRight(Unit:=wdCell)
            Else
                putForEach(fstNode, ets0, True)
            End If
            TagList.Add(ets0)
            ' Every collected node except the last also writes, in its own column, the position
            ' and group variables, the first-row test, the group-by value and the row-span
            ' attribute; tagnum counts down, so with 3 nodes the columns use g2 and then g1.
            If i < _GLfNodes.Count - 1 Then
                tagnum = _GLfNodes.Count - 1 - i
                putFF(getV4grouping(tagnum), "V ")
                putFF(getIf4grouping(i, _GLfNodes.Count - 1), "IF")
                Dim strAG As String = getAttributeValueByName(fstNode, TABLE_ATTR_GROUP_BY)
                putFF("<?" + strAG + "?>", strAG)
                putFF(getRS4grouping(tagnum), "RS")

                tSelection.MoveRight(Unit:=wdCell)
            End If
        Next i
        Dim aNode As Xml.XmlNode
        ' Value fields for the last node's children follow the grouping columns on the same row.
        For i = 0 To cns.Count - 1
            aNode = cns.Item(i)
            putValue(aNode)
            If i < cns.Count - 1 Then
                tSelection.MoveRight(Unit:=wdCell)
            End If
        Next i
        ' Closes the loops in reverse of the opening order so the tags nest correctly.
        For i = TagList.Count - 1 To 0 Step -1
            putEnd(TagList.Item(i), True)
        Next
        tSelection.MoveRight(Unit:=1, COUNT:=2)
    End Sub
    ''' <summary>
    ''' Builds a cell-level test of k = pt - pi terms joined by "and". With pi=0 and pt=2 it gives
    ''' "&lt;?if@cell:$g1pos=1 and position()=1 ?&gt;&lt;?end if?&gt;"; with k=1 only the
    ''' position()=1 term remains.
    ''' </summary>
    Private Function getIf4grouping(ByVal pi As Integer, ByVal pt As Integer) As String
        Dim i, k As Integer
        Dim ifstr As New StringBuilder
        ifstr.Append("<?if@cell:")
        k = pt - pi
        For i = 1 To k
            If i = k Then
                ifstr.Append("position()=1 ")
            Else
                ifstr.Append("$g" + i.ToString + "pos=1")
            End If
            If i < k Then
                ifstr.Append(" and ")
            End If
        Next
        ifstr.Append("?><?end if?>")
        Return ifstr.ToString
    End Function
    Private Function getV4grouping(ByVal pi As Integer) As String
        Return "<?variable@incontext:g" + pi.ToString + "pos;position()?><?variable@incontext:g" + pi.ToString + ";current-group()?>"
    End Function
    ''' <summary>
    ''' Emits an XSL attribute that sets number-rows-spanned to the size of group g followed by pi.
    ''' </summary>
    Private Function getRS4grouping(ByVal pi As Integer) As String
        Return "<xsl:attribute name=""number-rows-spanned""  xdofo:ctx=""block""><xsl:value-of select=""count($g" + pi.ToString + ") ""/></xsl:attribute>"
    End Function
    '横の通常形
    Private Sub CreateATable(ByVal Node As Xml.XmlNode)
        ' Builds a horizontal table with one column per child and one row, or two when header="on"
        ' (labels above the value row); every child becomes one cell.
        Dim ets As EndTag_STRC
        Dim accto As String = Node.Name
        Dim hdr As String
        Dim elemHdr As Xml.XmlElement = Node
        Dim colNum As Integer
        Dim dep As Integer
        hdr = elemHdr.GetAttribute(TABLE_ATTR_HEADER)
        If hdr = ATTR_ON Then
            dep = 2
        Else
            dep = 1
        End If
        colNum = Node.ChildNodes.Count
        'Table can not have more than 63 columns.の対応
        If (colNum > 63) Then
            ' More than 63 children cannot be laid out as columns, so the whole run stops through
            ' CreateTables' handler.
            Throw New TooManyColumnsException()
        End If

        ' Inserts a line break and collapses past it so the table starts on a new paragraph after
        ' the previous content.
        selRange.Collapse(wdCollapseEnd)
        selRange.InsertAfter(vbCrLf)

        selRange.Collapse(wdCollapseEnd)
        'out of Number of cells ...', validation therefore is invalid against the content model of 'tr'.
        mTbl = Me.doc.Tables.add(RANGE:=selRange, NumRows:=dep, NumColumns:=colNum, _
            DefaultTableBehavior:=wdWord9TableBehavior, _
            AutoFitBehavior:=wdAutoFitFixed)

        Dim aNode As Xml.XmlNode

        ' With headers, the label row is shaded and filled first, and the last MoveRight from the
        ' final label cell lands in the first value cell; without headers the selection is put
        ' directly into cell 1.
        If (hdr = ATTR_ON) Then
            mTbl.Rows.Item(1).HeadingFormat = True
            tRange = getCellRange(1)
            tRange.Select()
            For Each aNode In Node.ChildNodes
                With tSelection.Cells.Shading
                    .Texture = wdTextureNone
                    .ForegroundPatternColor = wdColorAutomatic
                    .BackgroundPatternColor = Val(Chr(38) + "H" + mHeaderColor + Chr(38))
                End With
                typeHeaderText(aNode)
                tSelection.MoveRight(Unit:=wdCell)
            Next aNode
        Else
            tRange = getCellRange(1)
            tRange.Select()
        End If
        ets = New EndTag_STRC
        ets.Initialize()
        ' Forced abbreviation keeps the loop field's visible text to "F " or "G " so it fits
        ' inside a cell.
        putForEach(Node, ets, True)
        Dim cns As Xml.XmlNodeList = Node.ChildNodes
        Dim cn As Integer
        Dim str As String
        For cn = 0 To cns.Count - 1
            aNode = cns.Item(cn)
            If aNode.HasChildNodes = True Then
                CreateTable(aNode)
            Else
                putValue(aNode)
            End If
            If cn < cns.Count - 1 Then
                tSelection.MoveRight(Unit:=wdCell)
                ' Keeps selRange on the current cell, because a nested CreateTable inserts its
                ' table at selRange.
                selRange = tSelection.Range
            End If
            str = aNode.Name
        Next cn
        ' The end field is typed in the last value cell before the selection leaves the table.
        putEnd(ets, True)
        tSelection.MoveRight(Unit:=1, COUNT:=2)
    End Sub
    ''' <summary>
    ''' Shorthand for a typed field with automatic color; pFormat and defText become the field's
    ''' format and default text.
    ''' </summary>
    Public Function putFF(ByVal pType As FORMTYPE, ByVal pFormat As String, _
        ByVal tagText As String, ByVal defText As String) As Object
        Return putFFwithColor(pType, pFormat, tagText, defText, 0)
    End Function

    ''' <summary>
    ''' Text field with no format and automatic color.
    ''' </summary>
    Public Function putFF(ByVal tagText As String, ByVal defText As String) As Object
        Return putFFwithColor(tagText, defText, 0)
    End Function
    ''' <summary>
    ''' Text field with a chosen color and optional hiding.
    ''' </summary>
    Public Function putFFwithColor(ByVal tagText As String, ByVal defText As String, ByVal pColor As Long, Optional ByVal pHidden As Boolean = False) As Object
        Return putFFwithColor(FORMTYPE.TYPE_TEXT, "", tagText, defText, pColor, pHidden)
    End Function
    ''' <summary>
    ''' Inserts a text form field at the selection whose code is tagText and whose visible result is
    ''' defText, and returns its range, or Nothing when addFF returns Nothing. Afterwards the
    ''' selection sits right after the field, so following typing continues there.
    ''' </summary>
    Public Function putFFwithColor(ByVal pType As FORMTYPE, ByVal pFormat As String, _
        ByVal tagText As String, ByVal defText As String, ByVal pColor As Long, _
        Optional ByVal pHidden As Boolean = False) As Object
        Dim aTagText As String
        ' Only the first occurrence of the placeholder is replaced: in the field code it becomes
        ' the attribute path "./@", and in the visible text it is removed.
        aTagText = repStr(tagText, "AATTMMAARRKK", "./@")
        defText = repStr(defText, "AATTMMAARRKK", "")
        selRange = wordApp.Selection.Range
        ' ff and aRange are shared fields, so each call overwrites the previous field references.
        ff = addFF(selRange, aTagText)
        If ff Is Nothing Then
            Return Nothing
        End If

        Dim tsize As Single = tSelection.Font.Size

        ' The FORMTYPE ordinal is passed directly as the text input type.
        Dim numLabel As Integer = pType
        With ff.TextInput
            .EditType(Type:=numLabel, Default:=defText, Format:=pFormat)
            .Width = 0
        End With

        aRange = ff.RANGE
        ' Nonzero colors are not applied now; the range is queued in _ffColor and colored by
        ' CreateTables after the block is done.
        If pColor = NOCOLOR Then
            aRange.Font.color = wdColorAutomatic
        Else
            _ffColor.Add(aRange, pColor)
        End If
        aRange.Font.Hidden = False
        ' A field is hidden only when the caller asks for it and the FontHidden property is on.
        If pHidden And mFont_Hidden_flg Then
            aRange.Font.Hidden = True
        End If
        Dim strLen As Integer = ff.Result.Length
        'text selection should be available
        tSelection.SetRange(ff.Range.End, ff.Range.End)
        ' Resets the color at the insertion point so text typed after the field is not tinted.
        tSelection.Range.Font.Color = wdColorAutomatic


        ' Later table insertions rely on selRange tracking the position just after the newest
        ' field.
        selRange = wordApp.Selection.Range

        Return ff.Range
    End Function

    Public Function repStr(ByVal orgStr As String, ByVal keyFrom As String, ByVal keyTo As String) As String
        Dim num As Integer = InStr(orgStr, keyFrom)
        Dim wstr As String
        If num > 0 Then
            wstr = Left(orgStr, num - 1)
            wstr += keyTo
            wstr += Right(orgStr, Len(orgStr) - (num + Len(keyFrom) - 1))
        Else
            wstr = orgStr
        End If
        Return wstr
    End Function
    ''' <summary>
    ''' Types the label in bold and restores the previous bold state, so the value typed next keeps
    ''' its original formatting.
    ''' </summary>
    Private Sub typeHeaderText(ByVal pNode As Xml.XmlNode, Optional ByVal fGrouping As Boolean = False)
        Dim ibold As Boolean
        Dim hstr As String = ""
        If fGrouping Then
            hstr = getLabelStr4Grouping(pNode)
        Else
            hstr = getLabelStr(pNode)
        End If
        ibold = tSelection.Font.Bold
        tSelection.Font.Bold = True
        tSelection.TypeText(hstr)
        tSelection.Font.Bold = ibold
    End Sub
    Private Function getLabelStr4Grouping(ByVal pNode As Xml.XmlNode) As String
        Return GetHeaderText(getAttributeValueByName(pNode, TABLE_ATTR_GROUP_BY))
    End Function
    ''' <summary>
    ''' For example "ORDER_DATE" becomes "order_date" and then "Order Date" unless DispOriginal is
    ''' set.
    ''' </summary>
    Private Function GetHeaderText(ByVal org As String) As Object
        Dim ztxt As String
        If isXMLDispOriginal Then
            ztxt = org
        Else
            ztxt = LCase(org)
            ztxt = RepStrForDisp(ztxt)
        End If
        Return ztxt
    End Function
    ''' <summary>
    ''' Reads up to four sort levels (sort-key, sort-key2 and so on) and stops at the first missing
    ''' or NOVALUE key, so sort-key3 is ignored when sort-key2 is absent. sort-key="amount" with
    ''' order descending and type number gives
    ''' "&lt;?sort:amount;'descending';data-type='number'?&gt;".
    ''' </summary>
    Private Function getSortTag(ByVal pNode As Xml.XmlNode, ByVal pGroupFlg As Boolean) As String
        Dim SortTag As New StringBuilder()
        Dim gorsorted As String

        If pGroupFlg Then
            gorsorted = "current-group()/"
        Else
            gorsorted = ""
        End If
        Dim elemHdr As Xml.XmlElement = pNode
        'Add 27-Oct-2010
        Dim i As Integer
        ' Order and data type default to ascending and text when their attributes are empty.
        For i = 0 To 3
            Dim s_key As String = TABLE_ATTR_SORT_KEY
            Dim s_order As String = TABLE_ATTR_SORT_ORDER
            Dim s_dattyp As String = TABLE_ATTR_SORT_DATATYPE
            Select Case i
                Case 0
                    s_key = TABLE_ATTR_SORT_KEY
                    s_order = TABLE_ATTR_SORT_ORDER
                    s_dattyp = TABLE_ATTR_SORT_DATATYPE
                Case 1
                    s_key = TABLE_ATTR_SORT_KEY2
                    s_order = TABLE_ATTR_SORT_ORDER2
                    s_dattyp = TABLE_ATTR_SORT_DATATYPE2
                Case 2
                    s_key = TABLE_ATTR_SORT_KEY3
                    s_order = TABLE_ATTR_SORT_ORDER3
                    s_dattyp = TABLE_ATTR_SORT_DATATYPE3
                Case 3
                    s_key = TABLE_ATTR_SORT_KEY4
                    s_order = TABLE_ATTR_SORT_ORDER4
                    s_dattyp = TABLE_ATTR_SORT_DATATYPE4
            End Select
            Dim gby As String = getAttributeValueByName(pNode, s_key)
            If Len(gby) = 0 Or gby = NOVALUE Then
                Return SortTag.ToString
            End If
            Dim order As String = elemHdr.GetAttribute(s_order) 'refer from Spec
            Dim dataTypeStr As String = elemHdr.GetAttribute(s_dattyp) 'refer from Spec
            If order.Length < 1 Then order = ATTR_ASCENDING
            If dataTypeStr.Length < 1 Then dataTypeStr = ATTR_DATATYPE_TEXT
            SortTag.Append("<?sort:" + gorsorted + gby + ";'" + order + "';data-type='" + dataTypeStr + "'?>")
        Next
        Return SortTag.ToString
    End Function
    ''' <summary>
    ''' Raw XSL grouping over adjacent runs, used when already-sorted="on"; it must be closed with
    ''' &lt;/xsl:for-each-group&gt;, which putForEach stores as the end tag.
    ''' </summary>
    Private Function getGroupAdjacent(ByVal pSelect As String, ByVal pBy As String) As String
        Dim adjstr As String = "<xsl:for-each-group select="".//" + pSelect + """ group-adjacent=""" + pBy + """>"
        Return adjstr
    End Function
    ''' <summary>
    ''' Writes the opening loop field for cNode and fills edts with the matching end tag, color,
    ''' label and page-break tag. Four forms are possible: for-each, for-each over current-group()
    ''' inside a parent group, for-each-group, or raw group-adjacent when already-sorted="on".
    ''' </summary>
    Private Sub putForEach(ByVal cNode As Xml.XmlNode, ByRef edts As EndTag_STRC, Optional ByVal forceAbFlg As Boolean = False)
        Dim pagebrType As String
        Dim elemAcc As Xml.XmlElement = cNode
        Dim sAcc0, sAcc1, parentGbAcc As String
        Dim elemGB As Xml.XmlElement = cNode.ParentNode
        Dim pbflg As String
        Dim sortstr As String
        ' The color is picked before the cycle advances, and the same color is stored so the end
        ' field matches its start.
        Dim color As Long = getColorByNum()
        edts.color = color
        edts.text = "for-each"
        pbflg = ""
        edts.pagebreak = ""

        ' break="page" defers a split-by-page-break field to just before the end tag;
        ' break="section" adds "@section" to the opening tag instead.
        pagebrType = getAttributeValueByName(cNode, TABLE_ATTR_BREAK)
        Select Case pagebrType
            Case ATTR_BREAK_PAGE
                edts.pagebreak = "<?split-by-page-break:?>"
            Case ATTR_BREAK_SECTION
                pbflg = "@section"
        End Select

        Dim gbAcc As String = getAttributeValueByName(cNode, TABLE_ATTR_GROUP_BY)
        ' A node without group-by, or with NOGROUPING, is an ordinary loop.
        If gbAcc = NOGROUPING Or gbAcc = "" Then
            'グループではないノード
            sortstr = getSortTag(cNode, False)
            sAcc0 = "<?for-each" + pbflg + ":" + cNode.Name + "?>" + sortstr
            sAcc1 = "for-each " + cNode.Name
            edts.text = cNode.Name
            ' A parent that groups means this loop must iterate current-group() instead of the
            ' node name.
            If cNode.ParentNode Is Nothing Then
            Else
                parentGbAcc = getAttributeValueByName(cNode.ParentNode, TABLE_ATTR_GROUP_BY)
                If parentGbAcc = NOGROUPING Or parentGbAcc = "" Then
                Else
                    ' for-each-group中のfor-each
                    sAcc0 = "<?for-each" + pbflg + ":current-group()?>" + sortstr
                    sAcc1 = "for-each current-group"
                    edts.text = "current-group"
                End If
            End If
            ' Abbreviated or forced labels replace the descriptive text with "F ", and with "G "
            ' for groups below.
            If mForm_abbreviated_flg = True Or forceAbFlg Then
                sAcc1 = "F "
            End If
            edts.tag = "<?end for-each?>"
        Else
            'グループノード
            mGroupCount = mGroupCount + 1

            'グループの終わりタグは現在のノードの開始時に入れる。
            edts.tag = "<?end for-each-group?>"
            ' Group sort keys are prefixed with current-group()/ so they sort within each group.
            sortstr = getSortTag(cNode, True)
            parentGbAcc = getAttributeValueByName(cNode.ParentNode, TABLE_ATTR_GROUP_BY)
            Dim str As String
            str = getAttributeValueByName(cNode, TABLE_ATTR_ALREADY_SORTED)
            If (parentGbAcc = NOGROUPING) Or (parentGbAcc = "") Then
                'グループノードだが、parentは非グループノード
                If str = ATTR_ON Then
                    ' Group-adjacent over the node name selects every descendant with that name
                    ' (.//), because getGroupAdjacent prefixes the path.
                    Dim select1 As String = cNode.Name
                    sAcc0 = getGroupAdjacent(select1, gbAcc)
                    edts.tag = "</xsl:for-each-group>"
                Else
                    sAcc0 = "<?for-each-group" + pbflg + ":" + cNode.Name + ";./" + gbAcc + "?>" + sortstr
                End If
                sAcc1 = "group " + cNode.Name + " by " + gbAcc
                edts.text = cNode.Name + " by " + gbAcc
            Else
                'グループノードでparentもグループノードの場合
                If str = ATTR_ON Then
                    ' Inside a parent group the nested grouping runs over the parent's current
                    ' group.
                    sAcc0 = getGroupAdjacent("current-group()", gbAcc)
                    edts.tag = "</xsl:for-each-group>"
                Else
                    sAcc0 = "<?for-each-group" + pbflg + ":current-group();./" + gbAcc + "?>" + sortstr
                End If
                sAcc1 = "group by " + gbAcc
                edts.text = "by " + gbAcc
            End If
            If mForm_abbreviated_flg = True Or forceAbFlg Then
                sAcc1 = "G "
            End If
            ' Recorded so the rest of the block knows it sits inside a grouping loop; CreateTable
            ' resets it.
            mIsUnderGrouping = True
        End If
        ' Loop fields are passed as hideable, so FontHidden can hide them.
        putFFwithColor(sAcc0, sAcc1, color, True)
        changeColorNum()
    End Sub
    ''' <summary>
    ''' Writes the closing field for a loop opened by putForEach, preceded by its page-break field
    ''' when break="page" was set.
    ''' </summary>
    Private Sub putEnd(ByVal eds As EndTag_STRC, Optional ByVal forceAbFlg As Boolean = False)
        Dim sAcc As String
        Dim pbtxt As String
        If mForm_abbreviated_flg = True Or forceAbFlg Then
            pbtxt = "PB"
            sAcc = " E"
        Else
            pbtxt = "page break"
            sAcc = "end " + eds.text
        End If
        ' The page-break field uses automatic color; only the end tag uses the loop color.
        If Len(eds.pagebreak) > 0 Then
            putFF(eds.pagebreak, pbtxt)
        End If
        ' The visible text is " E" when abbreviated, otherwise "end " plus the label putForEach
        ' stored.
        putFFwithColor(eds.tag, sAcc, eds.color, True)
    End Sub

    ''' <summary>
    ''' Returns the range of the value field so CreateDNotTable can style it later.
    ''' </summary>
    Private Function putValue(ByVal cNode As Xml.XmlNode) As Object
        Dim elemChild As Xml.XmlElement
        Dim attrChild As String
        Dim value As String
        elemChild = cNode
        ' An xslstr attribute supplies the whole field code; otherwise the element name is used,
        ' wrapped as (name)[1] when the XSL 2.0 setting is on so only the first match is output.
        attrChild = getAttributeValueByName(cNode, VALUE_ATTR_XSL)
        If Len(attrChild) = 0 Then
            Dim prop As New TalmeTix.TBProperty()
            If (prop.IsXsl20) Then
                value = "<?(" + cNode.Name + ")[1]?>"
            Else
                value = "<?" + cNode.Name + "?>"
            End If
        Else
            value = attrChild
        End If
        Dim label As String = ""
        ' With bv on, the field gets a type, format and sample value; otherwise a plain text field
        ' labelled by getValueLabel.
        If _bvFlg Then
            Dim def As String = ""
            Dim flabel As FORMTYPE = getFormatLabelbyType(value, cNode, label, def)
            Return putFF(flabel, def, value, label)
        Else
            label = getValueLabel(value, cNode.Name)
            Return putFF(value, label)
        End If

    End Function
    ''' <summary>
    ''' Rewrites tag in place to add a bidi override from the direction attribute, so the caller's
    ''' field code changes too, and returns the field type with its format and sample text through
    ''' label and format.
    ''' </summary>
    Private Function getFormatLabelbyType(ByRef tag As String, ByVal pNode As Xml.XmlNode, ByRef label As String, ByRef format As String) As FORMTYPE
        Dim direction As String = getAttributeValueByName(pNode, TABLE_ATTR)
        tag = getTagWithBidi(direction, tag)
        Dim val As String = getAttributeValueByName(pNode, ATTR_DATATYPE)
        Dim ft As FORMTYPE
        ' Date and number types use fixed formats and sample values; any other datatype becomes
        ' text, labelled by the label attribute or the element name.
        If val = ATTR_DATATYPE_DATE Then
            format = "MM/DD/YY"
            label = "Dec 31 1999"
            ft = FORMTYPE.TYPE_DATE
        ElseIf val = ATTR_DATATYPE_NUMBER Then
            format = "###,##0.00"
            label = "999999"
            ft = FORMTYPE.TYPE_NUMBER
        ElseIf val = ATTR_DATATYPE_NUMBER_SHORT Then
            format = "###,##0"
            label = "999999"
            ft = FORMTYPE.TYPE_NUMBER_SHORT
        Else
            ft = FORMTYPE.TYPE_TEXT
            Dim lab As String = getAttributeValueByName(pNode, VALUE_LABEL)
            If lab.Length < 1 Then lab = pNode.Name
            label = getValueLabel(tag, lab)
        End If
        Return ft
    End Function
    ''' <summary>
    ''' Labels aggregate tags by the first pattern found: "&lt;?sum (amount)?&gt;" gives "sum
    ''' amount". The average test comes before the count test because an average tag also contains
    ''' "count(".
    ''' </summary>
    Private Function getValueLabel(ByVal ptag As String, ByVal pName As String) As String
        Dim label As String = ""
        label = pName
        If InStr(ptag, ") div count(") Then
            label = "average " + pName
        ElseIf InStr(ptag, "sum (") Then
            label = "sum " + pName
        ElseIf InStr(ptag, "count(") Then
            label = "count " + pName
        ElseIf InStr(ptag, "xdoxslt:minimum(") Then
            label = "min " + pName
        ElseIf InStr(ptag, "xdoxslt:maximum(") Then
            label = "max " + pName
        End If
        Return label
    End Function
    ''' <summary>
    ''' Cycles 0 through 5 and then wraps back to 0, so colors repeat every six loop fields.
    ''' </summary>
    Private Sub changeColorNum()
        _colorNum = _colorNum + 1
        If _colorNum > 5 Then _colorNum = NOCOLOR
    End Sub
    ''' <summary>
    ''' Values 0 to 4 map to five colors; 5 matches no case and returns 0, which putFFwithColor
    ''' treats as automatic color.
    ''' </summary>
    Private Function getColorByNum() As Long
        Select Case _colorNum
            Case NOCOLOR
                Return wdColorDarkBlue
            Case 1
                Return wdColorDarkGreen
            Case 2
                Return wdColorDarkRed
            Case 3
                Return wdColorViolet
            Case 4
                Return wdColorDarkYellow
        End Select
    End Function

    ''' <summary>
    ''' The label attribute wins; otherwise the element name, without the first placeholder
    ''' occurrence, goes through GetHeaderText.
    ''' </summary>
    Private Function getLabelStr(ByVal pNode As Xml.XmlNode) As String
        Dim hstr As String = getAttributeValueByName(pNode, VALUE_LABEL)
        If hstr = "" Then
            hstr = GetHeaderText(repStr(pNode.Name, ATMARK, ""))
        End If
        Return hstr
    End Function
    ''' <summary>
    ''' Linear search returning the first attribute whose name matches exactly, and an empty string
    ''' when pNode is Nothing, has no attributes, or has no such attribute.
    ''' </summary>
    Private Function getAttributeValueByName(ByVal pNode As Xml.XmlNode, ByVal pAttrName As String) As String
        Dim attrStr As String = ""
        If pNode Is Nothing Then
            Return attrStr
        End If
        If pNode.Attributes.Count = 0 Then
            Return attrStr
        End If
        Dim ii As Integer
        Dim nodename As String
        For ii = 0 To pNode.Attributes.Count - 1
            nodename = pNode.Attributes.Item(ii).Name
            If nodename = pAttrName Then
                attrStr = pNode.Attributes.Item(ii).Value
                Exit For
            End If
        Next
        Return attrStr
    End Function
    ''' <summary>
    ''' Shows pMsg as a modal dialog with an empty title and a warning icon.
    ''' </summary>
    Public Sub showError(ByVal pMsg As String)
        MessageBox.Show(pMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
    Public Sub showUnexpectedError(Optional ByVal pMsg As String = "")
    End Sub
    ''' <summary>
    ''' Capitalizes the first letter and turns each underscore into a space followed by a capital:
    ''' "order_line_id" becomes "Order_line_id", then "Order Line_id", then "Order Line Id".
    ''' </summary>
    Public Function RepStrForDisp(ByVal orgStr As Object) As String
        Dim wstr, oStr As String
        wstr = orgStr
        wstr = ToUFirst(wstr)
        Dim i As Integer
        Do
            i = InStr(wstr, "_")
            If i <= 0 Then
                Exit Do
            End If
            oStr = Left(wstr, i - 1)
            oStr += " "
            ' The tail is cut from the original string, which lines up with wstr because each
            ' underscore is swapped for a space of the same length.
            oStr &= ToUFirst(Right(orgStr, Len(orgStr) - (i + Len("_") - 1)))
            wstr = oStr
        Loop
        RepStrForDisp = wstr
    End Function
    ''' <summary>
    ''' Returns an empty string for empty input; otherwise uppercases only the first character.
    ''' </summary>
    Private Function ToUFirst(ByVal org As String) As Object
        If Len(org) <= 0 Then
            Return ""
        End If
        Dim str As String = UCase(Left(org, 1)) + Right(org, Len(org) - 1)
        Return str
    End Function

    ''' <summary>
    ''' "ltr" or "rtl" wraps the tag in an fo:bidi-override of that direction; any other value,
    ''' including default or empty, returns it unchanged.
    ''' </summary>
    Public Function getTagWithBidi(ByVal pDirection As String, ByVal pOrgStr As String) As String
        Dim bidistr As String
        bidistr = pDirection
        Select Case bidistr
            Case ATTR_LTR
                Return "<fo:bidi-override direction=""ltr"" unicode-bidi=""bidi-override"">" + pOrgStr + "</fo:bidi-override>"
            Case ATTR_RTL
                Return "<fo:bidi-override direction=""rtl"" unicode-bidi=""bidi-override"">" + pOrgStr + "</fo:bidi-override>"
            Case Else 'ATTR_DEFAULT
                Return pOrgStr
        End Select
    End Function
    ''' <summary>
    ''' Returns the text before the last backslash, so "C:\a\b.doc" gives "C:\a"; a path with no
    ''' backslash gives an empty string.
    ''' </summary>
    Public Function getDirNameFromFilePath(ByVal pStr As String) As String
        Dim path As String = pStr

        'path変数から、ディレクトリ名を取得する
        Dim pos As Integer = path.LastIndexOf("\")
        If pos < 0 Then
            Return ""
        End If
        Dim dirName As String = path.Substring(0, pos)
        Return dirName
    End Function

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes the file name to the base class constructor.
    ''' </summary>
    Public Sub New(ByVal pfile As String)
        MyBase.New(pfile)
    End Sub

End Class
