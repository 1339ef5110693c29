namespace TBCommon2
{
    /// <summary>
    /// The drop-down list of the parameter and for-each dialogs: the shared TalmeTix combo box
    /// (items are TalmeTix.ComboItem; RefreshDropDownWith widens the list to its longest item).
    /// </summary>
    public class iComboBox2 : TalmeTix.iComboBox
    {
    }
}
