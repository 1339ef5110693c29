''' <summary>
''' Builds tables from the tw.xml file in the temporary directory. A translator for the UI locale,
''' the table header color, the hidden-font flag and the abbreviation flag from TBProperty are
''' handed to a TableGenerator together with the loaded XML document, and then the tables are
''' generated.
''' </summary>
Public Class CreateTables
    Public Function create() As Integer
        Dim lTranslator As TelvaNia.XliffTranslator
        Dim lTPProp As TalmeTix.TBProperty = New TalmeTix.TBProperty
        lTranslator = New TelvaNia.XliffTranslator
        Dim lFTAgent As TelvaNia.FileTranslationAgent = New TelvaNia.FileTranslationAgent
        lTranslator.addTranslationAgent(lFTAgent)
        lTranslator.setCurrentLocale(lTPProp.UILocale)

        Dim lAbbreviated As Boolean = lTPProp.Field_Abbreviated

        Dim lTBPath As TalmeTix.TBPath = New TalmeTix.TBPath
        ' The directory is created before its path is read, so tw.xml is looked up in a folder
        ' that exists. If the file is missing, Load throws and the exception passes to the caller.
        lTBPath.createTmpDirectory()
        Dim lPathToTW As String = lTBPath.getTMPPath() & "\tw.xml"

        Dim lDomDoc As System.Xml.XmlDocument
        lDomDoc = New System.Xml.XmlDocument
        lDomDoc.Load(lPathToTW)

        Dim lTableGenerator As TBRTFTemplate.TableGenerator = New TBRTFTemplate.TableGenerator
        lTableGenerator.Abbreviated = lTPProp.Field_Abbreviated
        lTableGenerator.setTranslator(lTranslator)
        lTableGenerator.TableHeaderColor = lTPProp.TableHeaderColor
        lTableGenerator.FontHidden = lTPProp.Hidden
        lTableGenerator.setDomDoc(lDomDoc)
        ' Every setting and the document are set before the XSLT 2.0 property is saved and the
        ' tables are created.
        lTableGenerator.saveXSLT20Property()
        lTableGenerator.CreateTables()
    End Function
End Class
