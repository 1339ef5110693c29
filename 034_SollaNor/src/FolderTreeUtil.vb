Imports System.Windows.Forms
Imports System.IO
Imports System.Collections.Generic
Imports TBXDOServiceGateway
Imports TelvaNia
Imports FenvoNix

''' <summary>
''' This class contains logic for initializing and populating
''' a standard TreeView control with a reporting
''' folder hierarchy. The TreeView is populated using the gateway proxy.
''' </summary>
Public Class FolderTreeUtil
    Private WithEvents treeView As TreeView
    Private parentContainer As Form
    Private gatewayProxy As Client
    Private username As String
    Private password As String
    private reportServerLocation as string
    private folderNavigationClass as string
    Private connectionKey As String
    Private reportServerWebDir As String


    ''' <summary>
    ''' The constructor clears the tree and populates its top-level folders
    ''' with a call to the createChildNodes3() method. Child nodes of this tree
    ''' are added when a node is expanded.
    ''' </summary>
    Public Sub New(ByVal aContainer As Form, _
                   ByVal aTreeView As TreeView, _
                   ByVal aGatewayProxy As Client, _
                   ByVal aUsername As String, _
                   ByVal aPassword As String, _
                   ByVal aReportServerLocation As String, _
                   ByVal aFolderNavigationClass As String, _
                   ByVal aConnectionKey As String, ByVal webdir As String)

        ' Only stores its arguments; the server is first contacted by the createChildNodes3 call
        ' below.
        treeView = aTreeView
        parentContainer = aContainer
        gatewayProxy = aGatewayProxy
        username = aUsername
        password = aPassword
        reportServerLocation = aReportServerLocation
        folderNavigationClass = aFolderNavigationClass
        connectionKey = aConnectionKey
        reportServerWebDir = webdir

        ' Clearing first means building a new instance on the same TreeView replaces the top level
        ' instead of appending to it.
        Me.treeView.Nodes.Clear()
        Dim startpath As String
        ' We have to add the root report folder
        ' for compatibility with the BI Publisher api.

        If Me.folderNavigationClass = "oracle.xdo.service.report.FolderNavigationService" Then
            startpath = ""
        Else
            startpath = "/"
        End If

        Me.createChildNodes3(startpath, Nothing)

    End Sub

    ''' <summary>
    ''' This method verifies that the given string does not contain invalid characters 
    ''' for an xmlp folder name
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    Public Shared Function IsValidName(ByVal str As String) As Boolean
        Dim unwantedChars As Char() = New Char() {"~"c, "!"c, "#"c, "$"c, "%"c, "^"c, "&"c, _
                               "*"c, "+"c, "`"c, "|"c, ":"c, ControlChars.Quote, "\"c, "<"c, ">"c, _
                               "?"c, ","c, "/"c}

        For Each unwantedChar As Char In unwantedChars
            If str.IndexOf(unwantedChar) >= 0 Then
                Return False
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Lists the folders under path and adds them as top-level nodes when parentNode is Nothing,
    ''' otherwise as children of parentNode. Every node gets its full path in Tag and one
    ''' placeholder child.
    ''' </summary>
    Public Sub createChildNodes3(ByVal path As String, ByVal parentNode As TreeNode)

        Try
            parentContainer.Cursor = Cursors.WaitCursor
            Logger.log("createChildNodes3")

            If (parentNode IsNot Nothing) Then
                ' This also removes the "dummy" placeholder. If the fetch then fails, the expanded
                ' node is left with no children.
                parentNode.Nodes.Clear()
            End If

            Dim bipsc = New BipPublicSC
            bipsc.Proxy = Me.gatewayProxy.getProxy
            If Me.gatewayProxy.isNTML Then
                bipsc.setNTLM()
            End If
            bipsc.Server = Me.reportServerWebDir
            bipsc.UserId = username
            bipsc.Passwd = password

            Dim result As List(Of FolderItem) = bipsc.getFolderContents2(path)

            For Each item As FolderItem In result
                Dim folderName As String = item.displayname
                Dim absPath As String = item.absolutepath
                ' When the server gives no absolute path, it is built from the parent path, e.g.
                ' "/Sales" and "Q1" give "/Sales/Q1".
                If absPath = "" Then
                    absPath = path & "/" & folderName
                End If
                Logger.log("FolderTreeUtil folder name: " & folderName)
                Logger.log("FolderTreeUtil abs path: " & absPath)

                ' An item whose name holds any excluded character is skipped, so neither it nor
                ' anything beneath it appears in the tree.
                If (Not IsValidName(folderName)) Then
                    Continue For
                End If
                ' Plain suffix match with no dot, so any path ending in these letters is left out
                ' of the tree.
                If (absPath.EndsWith("xdm")) Then

                    Continue For
                End If
                If (absPath.EndsWith("xdo")) Then
                    Continue For
                End If

                If (parentNode Is Nothing) Then
                    'when the folder containing the parentNode is null,
                    'we are creating what appears to be the first node in a given tree 
                    Dim node As TreeNode = treeView.Nodes.Add(folderName)

                    node.Name = folderName
                    node.Text = folderName
                    node.Tag = absPath

                    ' The placeholder makes the TreeView draw an expand glyph, so subfolders are
                    ' only fetched when the node is opened.
                    node.Nodes.Add("dummy")
                Else
                    Dim node As TreeNode = parentNode.Nodes.Add(folderName)

                    node.Name = folderName
                    node.Text = folderName
                    node.Tag = absPath
                    node.Nodes.Add("dummy")

                End If

            Next

            parentContainer.Cursor = Cursors.Default

        Catch ex As Exception
            ' The cursor is restored on both paths. Any error, including one from a single item,
            ' ends the listing and is only logged.
            parentContainer.Cursor = Cursors.Default
            Logger.log("FolderTreeUtil folder: " & ex.Message)
        End Try

    End Sub

    Private Sub treeView_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeView.AfterExpand
        ' Tag is always the absolute path string set above. Every expand refetches the folder from
        ' the server and rebuilds its children.
        Dim path As String = e.Node.Tag 
        createChildNodes3(path, e.Node)
    End Sub

    Public Shared Function appendConnectionKeyToReportPath(ByVal reportPath As String, ByVal connKey As String)
        ' In Visual Basic this comparison is true for both Nothing and "", e.g. key "k1" and
        ' "/a/r" give "DiscoConnection[k1]/a/r".
        If connKey = Nothing Then
            Return reportPath
        Else
            Return "DiscoConnection[" & connKey & "]" & reportPath
        End If
    End Function
End Class
