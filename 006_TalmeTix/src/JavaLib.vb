' Builds command-line prefixes that start javaw, preferring the javaw.exe under a given Java home
' and otherwise using the bare name javaw.
Imports System.IO


Public Class JavaLib
    Public DEFAUTPARAM As String = "-Duser.language=en -Duser.region=US"
    Public PARAM As String = " -Xmx256M -jar "
    Private mJHome As String = ""
    Private mJParam As String = ""
    Public Sub setParams(pParams As String)
        mJParam = pParams
    End Sub
    Public Sub New(pHome As String)
        mJHome = pHome
    End Sub
    Public Sub New()
    End Sub

    Public Function getJava() As String
        Dim jf As String = "javaw"
        If mJHome.Length > 0 Then
            jf = mJHome + "\bin\javaw"
            If Not File.Exists(jf + ".exe") Then
                jf = "javaw"
            End If
        End If
        ' Example: home C:\jdk with javaw.exe present gives C:\jdk\bin\javaw -Xmx256M -jar
        ' -Duser.language=en -Duser.region=US, a space and the extra parameters; PreviewRunner
        ' appends the jar path after this.
        Return jf + PARAM + DEFAUTPARAM + " " + mJParam

    End Function

    ''' <summary>
    ''' Reads home and parameters from TBProperty on each call and adds neither PARAM nor
    ''' DEFAUTPARAM.
    ''' </summary>
    Public Function getJava2() As String
        Dim prp As New TBProperty
        Dim JAVA_HOME As String = prp.JavaHome
        Dim JAVA_PARAM As String = prp.JavaParameter
        Dim jf As String = "javaw"
        If JAVA_HOME.Length > 0 Then
            jf = JAVA_HOME + "\bin\javaw"
            If Not File.Exists(jf + ".exe") Then
                jf = "javaw"
            End If
        End If
        Return jf + " " + JAVA_PARAM
    End Function

End Class
