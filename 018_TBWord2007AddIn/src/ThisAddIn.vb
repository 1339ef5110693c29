Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core

''' <summary>
''' The add-in's start, as Office's add-in loader sees it: the loader hands it the host
''' application and asks it for the ribbon. TBRibbon attaches to the running Word itself.
''' </summary>
Public Class ThisAddIn
    Public Application As Word.Application

    Public Sub Startup(ByVal app As Word.Application)
        Application = app
        Logger.startup()
    End Sub

    Public Function CreateRibbonExtensibilityObject() As Office.IRibbonExtensibility
        Return New TBRibbon()
    End Function
End Class
