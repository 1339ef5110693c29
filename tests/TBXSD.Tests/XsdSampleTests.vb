Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' XSDStarter.run(xsd, out) writes sample data for the schema; with several roots the
' picker asks which one.
Public Class XsdSampleTests

    ''' <summary>
    ''' Every run call writes its schema and output under this randomly named temp folder, so files
    ''' from different tests never collide; the shared constructor creates it once.
    ''' </summary>
    Private Shared ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>
    ''' Runs once before the first test. It climbs from the test binary folder to the folder holding
    ''' ReportTemplates.slnx, registers that folder's tbhome and saves an en_US UI locale, so
    ''' XSDStarter runs against that home with an English UI.
    ''' </summary>
    Shared Sub New()
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        ' The loop has no other exit, so the solution file must sit in some ancestor folder.
        Do Until File.Exists(Path.Combine(d, "ReportTemplates.slnx"))
            ' BaseDirectory ends with a separator. Without the TrimEnd, GetDirectoryName would
            ' only drop that separator, and the first pass would not climb.
            d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Installer.Installer.register(Path.Combine(d, "tbhome"))
        Dim p As New TalmeTix.TBProperty()
        p.UILocale = "en_US"
        p.save()
        Directory.CreateDirectory(dir)
    End Sub

    ''' <summary>
    ''' The fragment must be made of top-level schema children; it is wrapped in an xs:schema
    ''' element in the XSD namespace. XSDStarter writes the .xml beside the .xsd under the same
    ''' random name.
    ''' </summary>
    Private Shared Function run(ByVal xsd As String) As XmlDocument
        Dim inFile As String = Path.Combine(dir, Path.GetRandomFileName() & ".xsd")
        Dim outFile As String = Path.ChangeExtension(inFile, ".xml")
        File.WriteAllText(inFile, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"">" & xsd & "</xs:schema>")
        ' Blocks until the output is written. With several root elements it first shows
        ' FormXSDRoot, so such a test must answer that dialog itself.
        Call New Global.TBXSD.XSDStarter().run(inFile, outFile)
        Dim doc As New XmlDocument()
        doc.Load(outFile)
        Return doc
    End Function

    <Fact>
    Public Sub OneRootGivesRepeatedRowsWithSampleValues()
        Dim doc As XmlDocument = run(
            "<xs:element name=""ROOT""><xs:complexType><xs:sequence><xs:element name=""ROW"" maxOccurs=""unbounded""><xs:complexType><xs:sequence>" &
            "<xs:element name=""NAME"" type=""xs:string""/><xs:element name=""AMT"" type=""xs:decimal""/></xs:sequence></xs:complexType></xs:element>" &
            "</xs:sequence></xs:complexType></xs:element>")
        Assert.Equal("ROOT", doc.DocumentElement.Name)
        Dim rows As XmlNodeList = doc.SelectNodes("/ROOT/ROW")
        ' One unbounded ROW element yields three sample rows.
        Assert.Equal(3, rows.Count)
        ' Row index 1 is checked so that the values are seen to follow the row number: the string
        ' is the element name plus -Data-2, and the decimal is 22222.
        Assert.Equal("NAME-Data-2", rows(1).SelectSingleNode("NAME").InnerText)
        Assert.Equal("22222", rows(1).SelectSingleNode("AMT").InnerText)
    End Sub

    <Fact>
    Public Sub SeveralRootsAskWhichOneAndResolveNamedTypes()
        ' Polls every 200 ms while run is blocked in the modal root picker; without this handler
        ' the dialog would wait for a user.
        Dim timer As New Timer() With {.Interval = 200}
        Dim offered As New List(Of String)
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is Global.TBXSD.FormXSDRoot AndAlso f.Visible Then
                                           ' Stopping first keeps later ticks from acting on the
                                           ' form while it closes.
                                           timer.Stop()
                                           ' The combo box and button are non-public, so they are
                                           ' reached through reflection as instance properties.
                                           Dim cb As ComboBox = f.GetType().GetProperty("ComboBox_roots", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing)
                                           For Each it As Object In cb.Items
                                               offered.Add(it.ToString())
                                           Next
                                           cb.SelectedIndex = 0
                                           CType(f.GetType().GetProperty("Button_ok", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing), Button).PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Dim doc As XmlDocument = run(
            "<xs:simpleType name=""Code""><xs:restriction base=""xs:string""><xs:maxLength value=""5""/></xs:restriction></xs:simpleType>" &
            "<xs:complexType name=""ItemType""><xs:sequence><xs:element name=""CODE"" type=""Code""/><xs:element name=""QTY"" type=""xs:integer""/></xs:sequence></xs:complexType>" &
            "<xs:element name=""ORDERS""><xs:complexType><xs:sequence><xs:element name=""ITEM"" type=""ItemType"" maxOccurs=""unbounded""/></xs:sequence></xs:complexType></xs:element>" &
            "<xs:element name=""CUSTOMERS""><xs:complexType><xs:sequence><xs:element name=""CUST"" maxOccurs=""unbounded""><xs:complexType><xs:sequence>" &
            "<xs:element name=""CNAME"" type=""xs:string""/></xs:sequence></xs:complexType></xs:element></xs:sequence></xs:complexType></xs:element>")
        ' Only global elements are offered, in declaration order; the named simpleType and
        ' complexType are not. Index 0 is therefore ORDERS.
        Assert.Equal({"ORDERS", "CUSTOMERS"}, offered.ToArray())
        Assert.Equal("ORDERS", doc.DocumentElement.Name)
        Assert.Equal(3, doc.SelectNodes("/ORDERS/ITEM").Count)
        ' The first ITEM's xs:integer QTY gets 10000. CODE, typed through the named Code type, is
        ' only checked for presence.
        Assert.Equal("10000", doc.SelectSingleNode("/ORDERS/ITEM/QTY").InnerText)
        Assert.NotNull(doc.SelectSingleNode("/ORDERS/ITEM/CODE"))
    End Sub

End Class
