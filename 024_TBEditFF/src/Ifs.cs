/*
 * Declares the enumerations shared by the editors and the parser, plus the TagI interface, whose
 * generate method returns a string.
 */
using System.Windows.Forms;


namespace TBEditFF
{
    enum ATDef
    {
        NOTHING,
        ROW,
        COLUMN,
        INLINE,
        BLOCK,
    }

    enum BREAK
    {
        NOBREAK,
        PAGE,
        SECTION,
    }

    enum CTX
    {
        OTHER,
        BLOCK,
        INBLOCK,
        CONTEXT,
        INCONTEXT,
        SECTION,
    }

    enum Calc
    {
        DEFAULT,
        SUM,
        COUNT,
        AVERAGE,
        MIN,
        MAX,
    }

    enum ConditionalFormatCondition
    {
        DEFAULT,
        EQUAL_TO,
        NOT_EQUAL_TO,
        GREATER_THAN,
        LESS_THAN,
        GREATER_THAN_OR_EQUAL_TO,
        LESS_THAN_OR_EQUAL_TO,
    }

    /// <summary>
    /// REGULAR is the zero value, so an unassigned FontWeight field, such as IfAttributeSet's
    /// FtWeigt, reads as REGULAR.
    /// </summary>
    enum FontWeight
    {
        REGULAR,
        BOLD,
        ITALIC,
        BOLD_ITALIC,
    }

    enum ForEachATDef
    {
        NOTHING,
        COLUMN,
        CELL,
        SECTION,
    }

    public enum FormatTypes
    {
        REGULAR_TEXT,
        NUMBER,
        DATE,
        CURRENT_DATE,
        CURRENT_TIME,
        CALCULATION,
    }

    enum IfDataType{
        TEXT,
        NUMBER,
    }

    enum SortOrder
    {
        ASCENDING,
        /// <summary>
        /// The member really is spelled DESCENDINGS; callers must use that name.
        /// </summary>
        DESCENDINGS,
    }

    enum SortType
    {
        TEXT,
        NUMBER,
    }

    interface TagI
    {
        string generate();
    }
}
