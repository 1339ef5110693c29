' Runs the schema-to-sample-data conversion end to end: it sets the translator's locale from the
' UI setting, loads the schema file, builds its tree in a TvwForm's TreeView and hands that tree
' to Tvw2DataXml, which writes the data XML to the target path. When isOneTree is false, a dialog
' lets the user pick a root; an empty choice ends the run with a message, otherwise the other
' roots are removed first.
Imports System.Xml
Imports TalmeTix
Public Class XSDStarter
    Public Sub New()

    End Sub


    Public Sub run(ByVal pFromFilePath As String, ByVal pToFilePath As String)
        ' Any exception ends the run and its message is shown to the user.
        Try
            Dim tbProp As New TalmeTix.TBProperty
            Dim tran As TelvaNia.FileTranslationAgent
            Dim trans As Object
            trans = New TelvaNia.XliffTranslator
            tran = New TelvaNia.FileTranslationAgent
            trans.addTranslationAgent(tran)
            trans.setCurrentLocale(tbProp.UILocale)

            Dim vtvw As New TvwForm
            Dim vDomDoc As XmlDocument = New XmlDocument()
            ' With no resolver set, external resources referenced by the file are not fetched
            ' while it loads.
            vDomDoc.XmlResolver = Nothing
            vDomDoc.Load(pFromFilePath)

            'ルートノードの指定

            Dim v2Tvw As New TBXsd
            v2Tvw.setNodes(vDomDoc.DocumentElement, vtvw.TreeView1)
            Application.DoEvents()
            If Not v2Tvw.isOneTree() Then
                Dim frRoot As New FormXSDRoot()
                v2Tvw.setRoots(frRoot.ComboBox_roots)
                frRoot.ShowDialog()

                If frRoot._SelectedNodeName = "" Then
                    MessageBox.Show("Data XML was not created because of the XSD structure.")
                    Exit Sub
                End If
                v2Tvw.removeOtherRoots(frRoot._SelectedNodeIndex)

            End If
            Dim v2Xml As New Tvw2DataXml
            v2Xml.getDataXML(vtvw.TreeView1, pToFilePath)

        Catch ex As Exception
            MessageBox.Show("Data XML was not created: " & ex.Message)
        End Try

    End Sub

End Class
