''' <summary>
''' Form whose TreeView1 holds the schema tree that XSDStarter converts.
''' </summary>
Public Class TvwForm

End Class
