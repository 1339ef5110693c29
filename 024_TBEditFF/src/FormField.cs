/*
 * Holds preset format pattern strings for number fields and date/time fields. The arrays are
 * public, static and writable, so a change to any element is seen by every user of the class.
 */
namespace TBEditFF
{
    class FormField
    {
        public FormField()
        {
            
        }
        public static string[] FORMAT_NUMBER_LIST = new string[] { 
                "0",
                "0.00",
                "#,##0",
                "#,##0.00",
                "0%",
                "0.00%",
        };
        public static string[] FORMAT_DATE_LIST = new string[] { 
                "yyyy/MM/dd",
                "yyyy/M/d",
                "M/d/yyyy",
                "dddd, MMMM dd, yyyy",
                "MMMM d, yyyy",
                "M/d/yy",
                "yyyy-MM-dd",
                "d-MMM-yy",
                "M/d/yyyy h:mm am/pm",
                "M/d/yyyy h:mm:ss am/pm",
                "h:mm am/pm",
                "HH:mm:ss",
                
        };
    }

    class FormFieldUtil
    {
        public FormFieldUtil()
        {

        }
    }
}
