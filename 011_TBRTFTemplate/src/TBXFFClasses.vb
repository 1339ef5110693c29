''' <summary>
''' Byte-backed enumerations listing crosstab sort choices, row layouts and summary calculations.
''' </summary>
Public Enum CROSSTAB_SORT_OPTION_INDEX As Byte
    ''' <summary>
    ''' NONE is 99, set apart from the real sort choices numbered 0 to 3.
    ''' </summary>
    NONE = 99
    ASCENDING_TEXT = 0
    ASCENDING_NUMBER = 1
    DESCENDING_TEXT = 2
    DESCENDING_NUMBER = 3
End Enum

Public Enum CROSSTAB_ROW_STYLE As Byte
    OUTLINE = 0
    INLINE = 1
End Enum

Public Enum CROSSTAB_CALC_INDEX As Byte
    SUM = 0
    COUNT = 1
    AVERAGE = 2
End Enum
