Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core

''' <summary>
''' The add-in's start, as Office's add-in loader sees it: the loader hands it the host
''' application and asks it for the ribbon, whose callbacks then reach Excel through
''' Globals.ThisAddIn.Application.
''' </summary>
Public Class ThisAddIn
    Public Application As Excel.Application

    Public Sub Startup(ByVal app As Excel.Application)
        Application = app
        Globals.ThisAddIn = Me
        Logger.startup()
    End Sub

    Public Function CreateRibbonExtensibilityObject() As Office.IRibbonExtensibility
        Return New SELNORIARibbon()
    End Function
End Class

Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn
End Class
