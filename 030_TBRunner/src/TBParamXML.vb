' Builds a small XML parameter document and writes it as tb_param.xml in the temporary directory
' that TBPath reports. The setters only store values in fields. setData reads those fields at the
' moment it is called, so they must be set before it. setData then appends a root element to the
' inherited document, with one child element per parameter. save writes the finished document to
' the path from getFilePath.
Imports TalmeTix
Imports System.Xml
Public Class TBParamXML
    Inherits XMLCommon

    Protected _Locale As String = ""
    Private _TemplatePath As String
    Private _Root As String = "tb"
    Private _outfile As String = ""
    Private _master_template As String = ""
    Private _xlifffile As String = ""

    ''' <summary>
    ''' The file name is fixed and joined to TBPath's temporary directory with a backslash, so save
    ''' always writes to the same place.
    ''' </summary>
    Public Function getFilePath() As String

        Dim udPath As New TBPath
        getFilePath = udPath.getTMPPath() & "\tb_param.xml"

    End Function

    ''' <summary>
    ''' Writes whatever setData has already built into the inherited document, so call setData
    ''' first.
    ''' </summary>
    Public Overloads Sub save()
        MyBase.save(getFilePath())
    End Sub
    Public Sub setLocale(ByVal pLocale As String)
        _Locale = pLocale
    End Sub
    ''' <summary>
    ''' Builds the elements in a fixed order. The root name comes from _Root, which is "tb" unless
    ''' setRoot ran earlier. xlifffile is always written, even when empty.
    ''' </summary>
    Public Sub setData(ByVal pDataPath As String, ByVal pTemplate As String, ByVal pType As String)

        Dim tmp, tb_head As XmlNode
        Dim locale As String
        Dim masterTemplate As String
        Dim rpath As New TBPath
        Dim prop As New TBProperty

        tb_head = mXDoc.CreateElement(_Root)
        mXDoc.AppendChild(tb_head)

        tmp = mXDoc.CreateElement("type")
        tmp.AppendChild(mXDoc.CreateTextNode(pType))
        tb_head.AppendChild(tmp)

        tmp = mXDoc.CreateElement("template")
        tmp.AppendChild(mXDoc.CreateTextNode(pTemplate))
        tb_head.AppendChild(tmp)

        tmp = mXDoc.CreateElement("data")
        tmp.AppendChild(mXDoc.CreateTextNode(pDataPath))
        tb_head.AppendChild(tmp)

        tmp = mXDoc.CreateElement("xlifffile")
        tmp.AppendChild(mXDoc.CreateTextNode(_xlifffile))
        tb_head.AppendChild(tmp)

        tmp = mXDoc.CreateElement("tmppath")
        tmp.AppendChild(mXDoc.CreateTextNode(rpath.getTMPPath()))
        tb_head.AppendChild(tmp)

        ' An empty locale falls back to TBProperty.RunLocale. For example, if setLocale was never
        ' called, _Locale is still "", so RunLocale is used.
        locale = _Locale

        If locale.Length = 0 Then
            locale = prop.RunLocale
        End If

        tmp = mXDoc.CreateElement("locale")
        tmp.AppendChild(mXDoc.CreateTextNode(locale))
        tb_head.AppendChild(tmp)

        tmp = mXDoc.CreateElement("tbhome")
        tmp.AppendChild(mXDoc.CreateTextNode(rpath.getTBHome()))
        tb_head.AppendChild(tmp)

        ' The master template falls back to TBProperty.MasterTemplate in the same way when no
        ' value was set.
        masterTemplate = _master_template

        If masterTemplate.Length = 0 Then
            masterTemplate = prop.MasterTemplate
        End If

        tmp = mXDoc.CreateElement("mastertemplate")
        tmp.AppendChild(mXDoc.CreateTextNode(masterTemplate))
        tb_head.AppendChild(tmp)

        tmp = mXDoc.CreateElement("userconfigdir")
        tmp.AppendChild(mXDoc.CreateTextNode(rpath.getUSERCONFIGPath()))
        tb_head.AppendChild(tmp)

        ' The out element is added only when setOutFile gave a non-empty name; otherwise it is
        ' left out entirely.
        If _outfile.Length > 0 Then
            tmp = mXDoc.CreateElement("out")
            tmp.AppendChild(mXDoc.CreateTextNode(_outfile))
            tb_head.AppendChild(tmp)
        End If

    End Sub
    Public Sub setTemplatePath(ByVal pStr As String)
        _TemplatePath = pStr

    End Sub
    Public Sub setRoot(ByVal pStr As String)
        _Root = pStr
    End Sub
    Public Sub setMasterTemplate(ByVal pStr As String)
        _master_template = pStr
    End Sub
    Public Sub setXliffFile(ByVal pStr As String)
        _xlifffile = pStr
    End Sub
    Public Sub setOutFile(ByVal pStr As String)
        _outfile = pStr
    End Sub

End Class
