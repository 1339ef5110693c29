' Declares chCombobox as a subclass of TalmeTix.iComboBox and adds no members here.
Imports TBEditFF
Public Class chCombobox : Inherits TalmeTix.iComboBox
End Class
