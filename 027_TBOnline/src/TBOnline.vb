' Keeps an in-memory table of downloaded template files and moves templates to and from the report
' server. Template_map holds one Template_info per local file path in a Collection and searches it
' linearly. add replaces any entry for the same path, and getNewIndex hands out rising numbers
' that never equal the 0 that getIndex returns on a miss. TemplateHandler takes login settings at
' construction. On each download or update it builds a fresh FenvoNix.BipPublicSC client from them
' and returns False rather than throwing on failure.
Imports System
Imports System.Collections.Generic
Imports TelvaNia

Public Class Template_map
    'Template 取得時に管理する変数をやりとりする情報を保持するクラス
    Private mCnt As Integer = 0

    ''' <summary>
    ''' Items are read late-bound by field name, and the Collection is 1-based, so every loop runs
    ''' from 1 to Count.
    ''' </summary>
    Private mMapCollection As New Collection

    Public Function getIndex(ByVal pReport As String, ByVal pTemplate As String) As Integer
        'Report、Templateが一致するものがあれば、そのindexを返し、なければ0を返す

        For i = 1 To mMapCollection.Count
            ' Both fields must match. The first matching entry in insertion order wins, and And
            ' evaluates both comparisons.
            If mMapCollection.Item(i).report_path = pReport And mMapCollection.Item(i).template_name = pTemplate Then
                Return mMapCollection.Item(i).index
            End If
        Next

        Return 0

    End Function

    Public Sub add(ByVal pIndex As Integer, _
                   ByVal pReport As String, _
                   ByVal pTemplate As String, _
                   ByVal pFilePath As String, _
                   ByVal pLocale As String)
        'Template_info に情報を追加

        Logger.log("Template_map add start", "blue")

        Dim template_info As Template_info
        template_info = New Template_info

        ' Removing first makes filepath act as a key: adding the same file again replaces its
        ' entry instead of leaving two, where the filepath lookups below would find the older one.
        Me.remove(pFilePath)

        template_info.index = pIndex
        template_info.report_path = pReport
        template_info.template_name = pTemplate
        template_info.filepath = pFilePath
        template_info.locale = pLocale

        ' Entries stored here get no report_name or datafilepath from this method, so
        ' getReportName and getDataFilePath see only what Template_info holds by default for them.
        mMapCollection.Add(template_info)

        Logger.log("Template_map add index     : " & pIndex.ToString)
        Logger.log("Template_map add reportpath: " & pReport)
        Logger.log("Template_map add filepath  : " & pFilePath)

        Logger.log("Template_map add end", "blue")

    End Sub

    ''' <summary>
    ''' Unlike add, this keeps any existing entry with the same filepath, so the filepath lookups
    ''' would go on returning whichever was stored first.
    ''' </summary>
    Public Sub addInfo(ByVal pi As Template_info)
        'Template_info に情報を追加

        mMapCollection.Add(pi)

    End Sub

    Public Function getNewIndex() As Integer
        'indexの取得

        mCnt += 1

        ' Values keep rising for the life of this object and are not reused after remove.
        Return mCnt

    End Function

    Public Sub remove(ByVal pFile As String)
        'template_infoの情報を削除する

        For i = 1 To mMapCollection.Count
            If mMapCollection.Item(i).filepath = pFile Then
                mMapCollection.Remove(i)
                ' The For bound was fixed at the starting Count, so after a Remove the later items
                ' shift down and continuing would read past the end. Stopping also means only the
                ' first matching entry is deleted. If no entry matches, nothing changes.
                Exit For
            End If
        Next

    End Sub

    Public Function getReportPath(ByVal pFile As String) As String
        'file名を指定してpFileに一致するreportpathを返す

        Logger.log("Template_map getReportPath start", "blue")

        Logger.log("Template_map getReportPath  pFile: " & pFile)

        For i = 1 To mMapCollection.Count
            Logger.log("Template_map getReportPath  file: " & mMapCollection.Item(i).filepath)
            If mMapCollection.Item(i).filepath = pFile Then
                Return mMapCollection.Item(i).report_path
            End If
        Next

        ' Reached only when no entry matches, since a hit returns from inside the loop.
        Logger.log("Template_map getReportPath end", "blue")

        ' An empty string means no entry has that file path; the other string getters use the same
        ' convention.
        Return ""

    End Function

    Public Function getTemplateName(ByVal pFile As String) As String
        'file名を指定してpFileに一致するtemplate名を返す

        For i = 1 To mMapCollection.Count
            If mMapCollection.Item(i).filepath = pFile Then
                Return mMapCollection.Item(i).template_name
            End If
        Next

        Return ""

    End Function

    Public Function getReportName(ByVal pFile As String) As String
        'file名を指定してpFileに一致するreport名を返す

        For i = 1 To mMapCollection.Count
            If mMapCollection.Item(i).filepath = pFile Then
                Return mMapCollection.Item(i).report_name
            End If
        Next

        Return ""

    End Function



    Public Function getDataFilePath(ByVal pFile As String) As String
        'file名を指定してpFileに一致する datafilepath の情報を返す

        For i = 1 To mMapCollection.Count
            If mMapCollection.Item(i).filepath = pFile Then
                Return mMapCollection.Item(i).datafilepath
            End If
        Next

        Return ""

    End Function

    Public Function getTemplateInfo(ByVal pFile As String) As Template_info
        'file名を指定してpFileに一致するTemplate_infoを返す

        For i = 1 To mMapCollection.Count
            If mMapCollection.Item(i).filepath = pFile Then
                Return mMapCollection.Item(i)
            End If
        Next

        ' Nothing means no entry for that path, so callers must check before using the result.
        Return Nothing

    End Function

    Public Function IsFileExists(ByVal pFile As String) As Boolean
        'filepathの存在チェック
        For i = 1 To mMapCollection.Count
            If mMapCollection.Item(i).filepath = pFile Then
                Return True
            End If
        Next
        Return False
    End Function
End Class

Public Class TemplateHandler
    'Template取得、更新クラス

    Private login As LoginInfo

    Public Function download(ByVal pReportPath As String, _
                             ByVal pTemplateName As String, _
                             ByVal pLocale As String, _
                             ByVal pFilePath As String) As Boolean
        'Templateのダウンロード
        Try
            Logger.log("TemplateHandler download start")

            ' An empty report path, template name or file path returns False without contacting
            ' the server; the locale may be empty. A Nothing argument throws here instead and ends
            ' in the Catch.
            If pReportPath.Length < 1 Or pTemplateName.Length < 1 Or pFilePath.Length < 1 Then
                Return False
            End If


            ' The proxy, optional NTLM, credentials and server for this client all come from the
            ' LoginInfo given to the constructor.
            Dim bip As New FenvoNix.BipPublicSC
            bip.proxy = Me.login.webproxy
            If Me.login.isNTLM Then
                bip.setNTLM()
                Logger.log("TemplateHandler download NTLM Set")
            End If

            bip.UserId = Me.login.user
            bip.Passwd = Me.login.password
            bip.Server = Me.login.webdir


            ' downloadTemplate takes the file path before the locale, while updateTemplate takes
            ' the locale first; keep each order when editing either call.
            Dim result As Boolean = bip.downloadTemplate(pReportPath, pTemplateName, pFilePath, pLocale)

            Logger.log("TemplateHandler download end")

            Return result

        Catch ex As Exception
            ' Any exception, including one from a missing login, is shown to the user and reported
            ' as False. A caller can't tell it apart from a rejected argument.
            MessageBox.Show(ex.Message)
            Return False
        End Try


    End Function

    Public Function update(ByVal pReportPath As String, _
                           ByVal pTemplateName As String, _
                           ByVal pLocale As String, _
                           ByVal pFilePath As String) As Boolean
        'Templateのアップデート
        Try

            Logger.log("Class_template update start")

            If pReportPath.Length < 1 Or pTemplateName.Length < 1 Or pFilePath.Length < 1 Then
                Return False
            End If

            Dim bip As New FenvoNix.BipPublicSC
            bip.proxy = Me.login.webproxy
            If Me.login.isNTLM Then
                bip.setNTLM()
                Logger.log("Class_template update NTLM Set")
            End If

            bip.UserId = Me.login.user
            bip.Passwd = Me.login.password
            bip.Server = Me.login.webdir


            Dim result As Boolean = bip.updateTemplate(pReportPath, pTemplateName, pLocale, pFilePath)


            Logger.log("Class_template update end")

            Return result

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' The login stored here is used by every download and update; nothing else sets it.
    ''' </summary>
    Public Sub New(ByVal plogin As LoginInfo)
        Me.login = plogin
    End Sub

End Class
