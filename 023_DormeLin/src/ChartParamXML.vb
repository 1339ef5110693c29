Imports System.Xml
Public Class ChartParamXML : Inherits TalmeTix.XMLCommon
    Protected mLocale As String = ""
    Dim mTemplatePath As String
    Dim mRoot As String = "chartimg"
    Dim mIsPreview As Boolean = False
    Dim mImageFileName As String = ModuleChart.chartFileName
    Dim mType As String = "chart"
    Public Sub setImageFileName(ByVal pName As String)
        mImageFileName = pName
    End Sub
    Public Function getFilePath() As String
        Dim tp As New TalmeTix.TBPath()
        ' Every instance uses this same path, so a later save overwrites the file from an earlier
        ' one.
        Dim ret As String = tp.getTMPPath() & "\chartimg_param.xml"
        Return ret
    End Function
    Public Sub save()
        MyBase.save(getFilePath)
    End Sub
    Public Sub setType(ByVal pType As String)
        mType = pType
    End Sub
    Public Sub setLocale(ByVal pLocale As String)
        mLocale = pLocale
    End Sub
    Public Sub setData(ByVal pDataPath As String)
        Dim x As Integer
        Dim y As Integer
        Dim nd As XmlNode
        Dim par As XmlNode
        Dim tp As New TalmeTix.TBPath()
        par = mXDoc.CreateElement(mRoot)
        mXDoc.AppendChild(par)
        nd = mXDoc.CreateElement("template")
        nd.AppendChild(mXDoc.CreateTextNode(mTemplatePath))
        par.AppendChild(nd)
        nd = mXDoc.CreateElement("data")
        nd.AppendChild(mXDoc.CreateTextNode(pDataPath))
        par.AppendChild(nd)
        Dim thtml As New TalmeTix.TBhtml()
        nd = mXDoc.CreateElement("out")
        nd.AppendChild(mXDoc.CreateTextNode(mImageFileName))
        par.AppendChild(nd)
        nd = mXDoc.CreateElement("return")
        ' The file name comes from the root name, so the default root gives chartimg_return.txt,
        ' and setRoot changes it too.
        nd.AppendChild(mXDoc.CreateTextNode(mRoot & "_return.txt"))
        par.AppendChild(nd)
        nd = mXDoc.CreateElement("tmppath")
        nd.AppendChild(mXDoc.CreateTextNode(tp.getTMPPath()))
        par.AppendChild(nd)
        Dim loc As String = mLocale
        If loc.Length = 0 Then
            loc = "en-US"
        End If
        nd = mXDoc.CreateElement("locale")
        nd.AppendChild(mXDoc.CreateTextNode(loc))
        par.AppendChild(nd)
        nd = mXDoc.CreateElement("tbhome")
        nd.AppendChild(mXDoc.CreateTextNode(tp.getTBHome()))
        par.AppendChild(nd)
        ' Preview uses 300x240 pixels and normal output uses 384x288. Both sizes are converted to
        ' points before they are written, so 384x288 becomes 288x216 and 300x240 becomes 225x180.
        If mIsPreview Then
            x = 300
            y = 240
        Else
            x = 384
            y = 288
        End If
        x = pixcel2point(x)
        y = pixcel2point(y)
        nd = mXDoc.CreateElement("width")
        nd.AppendChild(mXDoc.CreateTextNode(x.ToString()))
        par.AppendChild(nd)
        nd = mXDoc.CreateElement("height")
        nd.AppendChild(mXDoc.CreateTextNode(y.ToString()))
        par.AppendChild(nd)
        '他要素をセット
        '----------------------------------
        nd = mXDoc.CreateElement("type")
        nd.AppendChild(mXDoc.CreateTextNode(mType))
        par.AppendChild(nd)
    End Sub
    Private Function pixcel2point(ByVal p As Integer) As Integer
        ' Converts at 96 pixels to 72 points per inch. CInt rounds to the nearest integer and
        ' sends halves to the even value, so 301 gives 225.75 and then 226.
        Return CInt(p * 72 / 96)
    End Function
    Public Sub New(Optional ByVal pIsPreview As Boolean = False)
        mIsPreview = pIsPreview
    End Sub
    Public Sub setTemplatePath(ByVal pStr As String)
        mTemplatePath = pStr
    End Sub
    Public Sub setRoot(ByVal pStr As String)
        mRoot = pStr
    End Sub
End Class
