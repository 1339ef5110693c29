/*
 * Enumerations whose numeric values back the property combo choices and the attributes written for
 * each tree node.
 */
namespace TBTableForm {
	internal enum TableStyle {TABLE = 0,FORM = 1,FREEFORM = 2};
	internal enum SortOrders {ASCENDING = 0,DESCENDING = 1};
	internal enum SortTypes {TEXT = 0,NUMBER = 1};
	internal enum Breaks {NONE = 0,PAGE = 1,SECTION = 2};
	internal enum EnumBool {YES = 0,NO = 1};
	internal enum Calcs {NONE = 0,SUM = 1,COUNT = 2,AVERAGE = 3,MINIMUM = 4,MAXIMUM = 5};
}
