''' <summary>
''' Supplies XLIFF text for a locale and reports whether it loads from file or URL.
''' </summary>
Public Interface TranslationAgent

   Function getXliff(ByVal currentLocale As String) As String
   
   Function loadsFromFile() as Boolean
   Function loadsFromURL() as Boolean
   
   
End Interface
