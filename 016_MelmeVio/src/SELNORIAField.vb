''' <summary>
''' One template field of the workbook: a defined name (XDO_?XDOFIELDn? for a field,
''' XDO_GROUP_?XDOGn? for a group), where it points, and its row in the XDO_METADATA sheet.
''' Filled by SELNORIAExcelObject.getSELNORIAFields.
''' </summary>
Public Class SELNORIAField
    Public name As String
    ''' <summary>The name's reference, e.g. "=Sheet1!$B$7" or "=Sheet1!$B$7:$D$9".</summary>
    Public value As String
    ''' <summary>The text of a one-cell field; unset for a group.</summary>
    Public valueText As String
    Public refersRange As Microsoft.Office.Interop.Excel.Range
    Public row As Integer
    Public column As Integer
    ''' <summary>True when the current selection is this field's range.</summary>
    Public isActive As Boolean
    ''' <summary>Metadata column B (start tag) and C (end tag of a group), and the row holding them.</summary>
    Public tag As String
    Public tag2 As String
    Public tagrow As Integer
End Class
