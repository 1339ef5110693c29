''' <summary>
''' Loads a report's definition from the report server and keeps it together with the connection
''' settings needed to reach it. Callers set app info before the web directory, because
''' setReportServerWebDir reads appInfo. They also set the gateway proxy and credentials, then call
''' loadReport. loadReport picks service class names from the path, clears the parameter list and
''' fetches the definition through a new FenvoNix.BipPublicSC proxy. The definition's title,
''' description and templates fill this object, and one template is chosen by index. Template
''' uploads use the same proxy setup, and the server calls made here catch and log their failures
''' rather than raising them.
''' </summary>
Public Class Report
    Private discoReportPath As String

    Public Const COMBO_BOX_PARAMETER_TYPE As String = "ComboBox"
    Public Const TEXT_PARAMETER_TYPE As String = "Text"

    Private appInfo As TelvaNia.ApplicationInfo
    Private gatewayProxy As TBXDOServiceGateway.Client

    Private reportServerWebDir As String
    Private reportServerLocation As String

    Private username As String
    Private password As String

    Private reportPath As String
    Private reportParameters As List(Of ReportParameter)
    Private parametersFactory As ReportParameterFactory
    Private reportTemplates As List(Of ReportTemplate)
    Private selectedOutputFormat As String
    ''' <summary>
    ''' Index into reportTemplates of the chosen template; -1 means none, and
    ''' setSelectedTemplateIndex stores any number without a range check.
    ''' </summary>
    Private selectedTemplateIndex As Integer
    Private reportLocale As String

    Private reportTitle As String
    Private reportDescription As String

    Private reportServiceClass As String
    Private folderNavigationClass As String

    Public Sub New()
        appInfo = Nothing
        gatewayProxy = Nothing
        reportServerWebDir = Nothing
        reportServerLocation = Nothing
        username = Nothing
        password = Nothing
        reportPath = Nothing
        reportParameters = New List(Of ReportParameter)()
        parametersFactory = New ReportParameterFactory()
        reportTemplates = New List(Of ReportTemplate)()
        selectedOutputFormat = "xml"
        selectedTemplateIndex = -1
        reportLocale = "en-US"

        reportTitle = ""
        reportDescription = ""
        reportServiceClass = "oracle.xdo.service.report.ReportService"
        folderNavigationClass = "oracle.xdo.service.report.saw.SawFolderNavigationService"

        TelvaNia.Logger.log("New Report Model Class")
    End Sub

    Public Function getAssemblyVersion() As String
        getAssemblyVersion = Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
    End Function
    Public Function getAssemblyLocation() As String
        getAssemblyLocation = Reflection.Assembly.GetExecutingAssembly.Location
    End Function

    Public Sub setAppInfo(ByVal anAppInfo As TelvaNia.ApplicationInfo)
        appInfo = anAppInfo
    End Sub
    Public Sub setReportServiceClass(ByVal aClass As String)
        reportServiceClass = aClass
    End Sub

    Public Sub setFolderNavigationClass(ByVal aClass As String)
        folderNavigationClass = aClass
    End Sub

    Public Sub setReportLocale(ByVal aLocale As String)
        reportLocale = aLocale
    End Sub

    ''' <summary>
    ''' The argument is converted implicitly to the gateway client type on assignment, so an object
    ''' of another type raises an InvalidCastException here.
    ''' </summary>
    Public Sub setGatewayProxy(ByVal aProxy As Object)
        gatewayProxy = aProxy
    End Sub

    Public Sub setUsername(ByVal aUsername As String)
        username = aUsername
    End Sub
    Public Sub setPassword(ByVal aPassword As String)
        password = aPassword
    End Sub

    Public Sub setReportServerWebDir(ByVal webDir As String)
        reportServerWebDir = webDir
        ' appInfo must already be set, or this line raises a NullReferenceException.
        reportServerLocation = appInfo.getReportServerEndpoint(reportServerWebDir)
    End Sub

    Public Sub loadReport(ByVal aReportPath As String)
        reportPath = aReportPath
        ' The path form decides the service class names. A "DiscoConnection[" prefix selects the
        ' disco pair, and any other path not ending in ".xdo" selects the saw pair. An ".xdo" path
        ' keeps whatever names were current, including ones left by an earlier loadReport.
        If (reportPath.StartsWith("DiscoConnection[")) Then
            reportServiceClass = "oracle.xdo.service.report.disco.DiscoReportService"
            folderNavigationClass = "oracle.xdo.service.report.disco.DiscoFolderNavigationService"
        ElseIf Not (reportPath.EndsWith(".xdo")) Then
            reportServiceClass = "oracle.xdo.service.report.saw.SawReportService"
            folderNavigationClass = "oracle.xdo.service.report.saw.SawFolderNavigationService"
        End If

        removeReportParameters()
        loadReportParameters2()
    End Sub

    Public Function getReportTitle() As String
        getReportTitle = reportTitle
    End Function

    Public Function getReportName() As String
        Dim lastSlash As Integer
        ' Takes the text after the last slash, so "/shared/Sales/Summary.xdo" gives LastIndexOf 13
        ' and Substring(14) yields "Summary.xdo"; a path with no slash is returned whole. Before
        ' loadReport, reportPath is Nothing and this raises an exception.
        lastSlash = reportPath.LastIndexOf("/")
        If lastSlash = -1 Then
            lastSlash = 0
        Else
            lastSlash = lastSlash + 1
        End If
        getReportName = reportPath.Substring(lastSlash)
    End Function
    Public Function getReportDescription() As String
        getReportDescription = reportDescription
    End Function
    Public Sub refreshReportParameters()
        removeReportParameters()
        loadReportParameters2()
    End Sub

    Public Function getReportParameterCount() As Integer
        getReportParameterCount = reportParameters.Count()
    End Function

    Public Function getReportParameterAtIndex(ByVal index As Integer) As ReportParameter
        getReportParameterAtIndex = reportParameters(index)
    End Function

    Public Function getReportTemplateCount() As Integer
        getReportTemplateCount = reportTemplates.Count()
    End Function

    Public Function getReportTemplateAtIndex(ByVal index As Integer) As ReportTemplate
        getReportTemplateAtIndex = reportTemplates(index)
    End Function

    Public Function getSelectedTemplate() As String
        ' Returns the template's name, not its file name; an index past the end of the list raises
        ' an out-of-range exception.
        If selectedTemplateIndex = -1 Then
            getSelectedTemplate = ""
        Else
            getSelectedTemplate = getReportTemplateAtIndex(selectedTemplateIndex).getName()
        End If
    End Function
    Public Function getSelectedOutputFormat() As String
        getSelectedOutputFormat = selectedOutputFormat
    End Function

    Public Sub setSelectedOutputFormat(ByVal format As String)
        selectedOutputFormat = format
    End Sub

    Public Sub setSelectedTemplateIndex(ByVal anIndex As Integer)
        selectedTemplateIndex = anIndex
    End Sub
    Public Sub setSelectedTemplate(ByVal templateName As String)
        Dim i As Integer
        Dim aTemplate As ReportTemplate

        i = 0
        ' The loop does not stop at a match, so the last entry with the name wins. Since
        ' loadReportTemplates2 adds one entry per locale, that is the name's last locale. With no
        ' match the earlier index is kept.
        For Each aTemplate In reportTemplates
            If (aTemplate.getName() = templateName) Then
                selectedTemplateIndex = i
            End If
            i = i + 1
        Next aTemplate
    End Sub

    Public Function getSelectedTemplateIndex() As Integer
        getSelectedTemplateIndex = selectedTemplateIndex
    End Function

    Public Sub loadReportParameters2()
        Try
            Dim aPublicProxy As FenvoNix.BipPublicSC
            Dim aReport As FenvoNix.BipPublicSC.ReportItem

            aPublicProxy = New FenvoNix.BipPublicSC()
            ' Before any request is made, the new proxy takes the gateway's proxy, setNTLM when
            ' the gateway's isNTML is True, the web directory and the stored credentials.
            aPublicProxy.proxy = gatewayProxy.getProxy()
            If (gatewayProxy.isNTML()) Then
                aPublicProxy.setNTLM()
            End If
            aPublicProxy.Server = reportServerWebDir
            aPublicProxy.UserId = username
            aPublicProxy.Passwd = password

            ' Any failure here or in loading the result is caught below and only logged; a failure
            ' before the load leaves title, description and templates as they were.
            aReport = aPublicProxy.getReportDefinition2(reportPath)

            loadReportParameters2(aReport)
        Catch ex As Exception
            TelvaNia.Logger.log("uploadNewReportTemplate: " & ex.Message)
        End Try
    End Sub

    Public Sub removeReportParameters()
        reportParameters.Clear()
    End Sub

    Public Sub loadReportParameters2(ByVal rt As FenvoNix.BipPublicSC.ReportItem)
        reportTitle = rt.title
        reportDescription = rt.description

        loadReportTemplates2(rt)
    End Sub

    Public Sub loadReportTemplates2(ByVal rt As FenvoNix.BipPublicSC.ReportItem)
        Dim locale As String
        Dim aReportTemplate As ReportTemplate
        Dim selectedDefaultTemplate As String
        Dim aFormat As FenvoNix.BipPublicSC.OutputFormatItem

        ' Clearing the list and resetting the index first means a reload never mixes old and new
        ' entries or keeps an index into the old list.
        reportTemplates.Clear()
        selectedTemplateIndex = -1
        ' With no template items the list stays empty, no template is selected, and
        ' selectedOutputFormat keeps its earlier value.
        If rt.templateitems.Count <= 0 Then
            Return
        End If

        selectedDefaultTemplate = rt.defaulttemplate_id
        selectedOutputFormat = rt.defaultOutputFormat

        ' One ReportTemplate is made per template item and locale. Items A with en-US and fr-FR
        ' and B with en-US give [A/en-US, A/fr-FR, B/en-US], and a default id of B sets
        ' selectedTemplateIndex to 2. An item with no locales adds nothing, and a default id
        ' matching no item leaves the index at -1.
        For Each tt As FenvoNix.BipPublicSC.TemplateItem In rt.templateitems
            For Each locale In tt.locales
                aReportTemplate = New ReportTemplate()
                aReportTemplate.setName(tt.id)
                aReportTemplate.setFilename(tt.filename)
                aReportTemplate.setTemplateType(tt.type)
                aReportTemplate.setLocale(locale)
                If tt.id = selectedDefaultTemplate Then
                    ' Count is read before the Add below, so it is the index this entry will take;
                    ' for a default id with several locales the index ends on its last locale.
                    selectedTemplateIndex = reportTemplates.Count()
                End If

                For Each aFormat In tt.outputformats
                    aReportTemplate.addFormat(aFormat.label, aFormat.value)
                Next aFormat

                reportTemplates.Add(aReportTemplate)
            Next locale
        Next tt
    End Sub

    Public Function uploadNewReportTemplateFromFile(ByVal newTemplateName As String, ByVal newTemplateFileName As String,
                                                    ByVal templateFormat As String, ByVal templateOutputFormats As String,
                                                    ByVal locale As String,
                                                    ByVal filePath As String) As Boolean
        Dim templateContents As Byte()

        uploadNewReportTemplateFromFile = False
        Try
            ' Reads the whole file into memory; a missing or unreadable file is logged and the
            ' function returns False.
            templateContents = My.Computer.FileSystem.ReadAllBytes(filePath)
            uploadNewReportTemplateFromFile = uploadNewReportTemplate(newTemplateName, newTemplateFileName,
                                            templateFormat, templateOutputFormats, locale, templateContents)
        Catch ex As Exception
            TelvaNia.Logger.log("Upload New Report Template from File Error: " & ex.Message)
        End Try
    End Function

    Public Sub uploadNewReportTemplate(ByVal newTemplateName As String, ByVal newTemplateFileName As String,
                                       ByVal templateFormat As String, ByVal templateOutputFormats As String,
                                     ByVal templateContents As Byte())
        Try
            ' Passes an empty locale and drops the Boolean result, so callers of this overload
            ' cannot tell whether the upload succeeded.
            uploadNewReportTemplate(newTemplateName, newTemplateFileName, templateFormat, templateOutputFormats, "", templateContents)
        Catch ex As Exception
        End Try
    End Sub

    Public Function uploadNewReportTemplate(ByVal newTemplateName As String, ByVal newTemplateFileName As String,
                                             ByVal templateFormat As String, ByVal templateOutputFormats As String,
                                             ByVal locale As String,
                                             ByVal templateContents As Byte()) As Boolean
        Dim aPublicProxy As FenvoNix.BipPublicSC

        uploadNewReportTemplate = False
        Try
            aPublicProxy = New FenvoNix.BipPublicSC()
            aPublicProxy.proxy = gatewayProxy.getProxy()
            If (gatewayProxy.isNTML()) Then
                aPublicProxy.setNTLM()
            End If
            aPublicProxy.Server = reportServerWebDir
            aPublicProxy.UserId = username
            aPublicProxy.Passwd = password
            ' Returns the server call's Boolean; the uploaded template does not appear in
            ' reportTemplates until refreshReportParameters or loadReport reloads the definition.
            uploadNewReportTemplate = aPublicProxy.uploadNewTemplate(reportPath,
                                                                         newTemplateName, newTemplateFileName, locale, templateFormat, templateContents)
        Catch ex As Exception
            TelvaNia.Logger.log("uploadNewReportTemplate: " & ex.Message)
        End Try
    End Function

End Class
