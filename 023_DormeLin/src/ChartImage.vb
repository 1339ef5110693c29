''' <summary>
''' Renders a chart or gauge image in two steps: it writes a parameter XML through ChartParamXML,
''' then runs DORMELIN.jar under Java with that XML file's path as the only argument. generate reads
''' the Java home, the image file name and the preview flag only when it is called, so set them
''' before calling it.
''' </summary>
Public Class ChartImage
    '==============================
    'チャートとデータのXMLよりＪＨ予定のデータを作成する
    Dim mXSLFile As String
    Dim mDataFile As String
    Dim mLocale As String
    Dim mIsPreview As Boolean = False
    Dim mImageFileName As String = ""
    Dim mJavaHome As String = ""
    Dim mType As String = ""
    Public Sub setJavahome(ByVal pJh As String)
        mJavaHome = pJh
    End Sub
    Public Property isPreview()
        Get
            Return mIsPreview
        End Get
        Set(ByVal value)
            mIsPreview = value
        End Set
    End Property
    Public Sub setImageFileName(ByVal pName As String)
        mImageFileName = pName
    End Sub
    Public Sub New(ByVal pXSLFile As String, ByVal pDataFile As String, ByVal pLocale As String, ByVal pIsGauge As Boolean)
        mXSLFile = pXSLFile
        mDataFile = pDataFile
        mLocale = pLocale
        If pIsGauge Then
            mType = "gauge"
        Else
            mType = "chart"
        End If
    End Sub
    Public Sub generate()
        Dim param As New ChartParamXML(mIsPreview)
        ' A name of zero or one character is ignored, which leaves ChartParamXML's default file
        ' name in place.
        If mImageFileName.Length > 1 Then
            param.setImageFileName(mImageFileName)
        End If
        param.setLocale(mLocale)
        param.setTemplatePath(mXSLFile)
        param.setType(mType)
        param.setData(mDataFile)
        param.save()
        Dim tp As New TalmeTix.TBPath()
        Dim r As New TalmeTix.Runner()
        Dim j As New TalmeTix.JavaLib(mJavaHome)
        r.run(j.getJava() & " """ & tp.getLibPath & "\DORMELIN.jar"" """ & param.getFilePath() & """")
    End Sub
End Class
