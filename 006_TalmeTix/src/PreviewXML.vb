' Builds the parameter XML for one preview run and saves it as preview_param.xml in the user temp
' directory. The setters for template path, locale and root name must run before setData, because
' setData reads them. setData appends a root element to the inherited document, holding template,
' data, out, return, tmppath, locale and tbhome children. save() then writes that document to the
' path that getParamXMLPath reports.
Imports System
Imports Microsoft.VisualBasic.ControlChars

Public Class PreviewXML
    Inherits XMLCommon
    Protected mLocale As String = ""
    Private mTemplatePath As String
    Private mParamXMLPath As String
    Private mRoot As String = "preview"

    Public Overloads Sub save()
        save(mParamXMLPath)
    End Sub

    Public Sub setLocale(pLocale As String)
        mLocale = pLocale
    End Sub

    Public Sub setData(pDataPath As String)
        Dim child As System.Xml.XmlNode
        Dim pParent As System.Xml.XmlNode
        Dim mPath As TBPath
        Dim TB As TBhtml
        mPath = New TBPath

        pParent = mXDoc.CreateElement(mRoot)
        mXDoc.AppendChild(pParent)

        child = mXDoc.CreateElement("template")
        child.AppendChild(mXDoc.CreateTextNode(mTemplatePath))
        pParent.AppendChild(child)

        child = mXDoc.CreateElement("data")
        child.AppendChild(mXDoc.CreateTextNode(pDataPath))
        pParent.AppendChild(child)

        TB = New TBhtml
        child = mXDoc.CreateElement("out")
        child.AppendChild(mXDoc.CreateTextNode(TB.getOutFileName))
        pParent.AppendChild(child)

        child = mXDoc.CreateElement("return")
        ' The return file name is built from the root name, so the default root gives
        ' "preview_return.txt" and setRoot("x") would give "x_return.txt".
        child.AppendChild(mXDoc.CreateTextNode(mRoot & "_return.txt"))
        pParent.AppendChild(child)

        child = mXDoc.CreateElement("tmppath")
        child.AppendChild(mXDoc.CreateTextNode(mPath.getTMPPath))
        pParent.AppendChild(child)

        Dim pLocale As String = mLocale
        ' An empty locale is written as "en-US"; it stays empty when setLocale was never called.
        If (pLocale.Length = 0) Then
            pLocale = "en-US"
        End If

        child = mXDoc.CreateElement("locale")
        child.AppendChild(mXDoc.CreateTextNode(pLocale))
        pParent.AppendChild(child)

        child = mXDoc.CreateElement("tbhome")
        child.AppendChild(mXDoc.CreateTextNode(mPath.getTBHome))
        pParent.AppendChild(child)

    End Sub

    Public Sub New()
        Dim mPath As Object = New TBPath
        mParamXMLPath = mPath.getTMPPath + "\preview_param.xml"
    End Sub

    Public Sub setTemplatePath(pStr As String)
        mTemplatePath = pStr
    End Sub

    Public Function getParamXMLPath() As String
        Return mParamXMLPath
    End Function

    Public Sub setRoot(pStr As String)
        mRoot = pStr
    End Sub
End Class
