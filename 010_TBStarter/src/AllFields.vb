''' <summary>
''' Builds field tables in the Word document from the data file given to setDataPath, so setDataPath
''' must run before startModule. startModule creates a temporary directory and has
''' TBAllFields.Create write a field description to tw.xml there. It then loads that file into an
''' XmlDocument and hands it to a TableGenerator, which takes its settings from TBProperty and a
''' translator bound to the UI locale. The generator then creates the tables.
''' </summary>
Public Class AllFields
    Inherits TBWordObjectsStart

    Private _DataFilePath As String
    Private _bvFile As String
    Private _bvDebug As String
    Private _isGauge As Boolean
    Private _translator As TelvaNia.XliffTranslator

    Public Sub New()
        _DataFilePath = ""
        _bvFile = ""
        _bvDebug = "C:\out.xml"
        _isGauge = False
    End Sub

    Public Overrides Sub setDataPath(pPath As String)
        _DataFilePath = pPath
    End Sub

    Public Overrides Sub setbvFile(pPath As String)
        _bvFile = pPath
    End Sub

    Public Overrides Function startModule() As Integer

        ' Any exception in these steps is passed on to the caller, and no tables are created after
        ' that point.
        'IMPORTANT
        Dim tbPath As New TalmeTix.TBPath
        tbPath.createTmpDirectory()
        Dim Twxml As Object = tbPath.getTMPPath() & "\tw.xml"

        Dim tbProp As New TalmeTix.TBProperty

        Dim abbreviated = tbProp.Field_Abbreviated
        _translator = New TelvaNia.XliffTranslator()
        Dim ag As New TelvaNia.FileTranslationAgent()
        _translator.addTranslationAgent(ag)
        _translator.setCurrentLocale(tbProp.UILocale)


        Dim f As New TBAllFields.Create(_DataFilePath, Twxml)
        f.generate()

        Dim xmlDoc = New System.Xml.XmlDocument
        xmlDoc.Load(Twxml)

        Dim table = New TBRTFTemplate.TableGenerator()
        table.Abbreviated = tbProp.Field_Abbreviated
        table.setTranslator(_translator)
        table.TableHeaderColor = tbProp.TableHeaderColor
        table.FontHidden = tbProp.Hidden

        table.setDomDoc(xmlDoc)
        table.saveXSLT20Property()

        table.CreateTables()


    End Function
End Class
