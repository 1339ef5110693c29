''' <summary>
''' Contract for objects that can be handed an XliffTranslator to use.
''' </summary>
Public Interface Translatable

   Sub setTranslator(ByVal translator As XliffTranslator)

End Interface
