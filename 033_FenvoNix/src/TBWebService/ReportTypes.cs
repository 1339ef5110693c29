/*
 * Describes the report service's message data as plain classes whose public fields XmlSerializer
 * reads and writes: a report's output bytes, lists of parameter name-value pairs, a report
 * definition with its templates and their formats, and the entries of a catalog folder. No field
 * gives an element name of its own, so each field's name is its XML element name, and renaming a
 * field changes the XML.
 */
namespace FenvoNix.TBWebService {
    using System.Xml.Serialization;

    // Data types of the PublicReportService messages that the other files name but do not hold.
    public class ReportResponse {
        /// <summary>
        /// Carried as base64 text; a null array is written as an element marked xsi:nil rather than
        /// left out.
        /// </summary>
        [XmlElement(DataType = "base64Binary", IsNullable = true)]
        public byte[] reportBytes;
    }

    public class ParamNameValues {
        /// <summary>
        /// Each array member is written as an item element inside the listOfParamNameValues
        /// element, and every XmlArray field in these classes follows the same pattern.
        /// </summary>
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public ParamNameValue[] listOfParamNameValues;
    }

    public class ReportDefinition {
        public string defaultOutputFormat;
        public string defaultTemplateId;
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public TemplateFormatsLabelValues[] listOfTemplateFormatsLabelValues;
        public string reportDefnTitle;
        public string reportDescription;
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public ParamNameValue[] reportParameterNameValues;
    }

    public class TemplateFormatsLabelValues {
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public TemplateFormatLabelValue[] listOfTemplateFormatLabelValue;
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public string[] templateAvailableLocales;
        public string templateID;
        public string templateType;
        public string templateURL;
    }

    public class TemplateFormatLabelValue {
        public string templateFormatLabel;
        public string templateFormatValue;
    }

    public class CatalogContents {
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public ItemData[] catalogContents;
    }

    public class ItemData {
        public string absolutePath;
        public string displayName;
        /// <summary>
        /// A value type, so when the element is absent the field keeps default(DateTime) instead of
        /// null.
        /// </summary>
        public System.DateTime lastModified;
        public string type;
    }

    // Named by the chunk, data source and job operations, which nothing in the suite calls.
    public class ReportDataChunk {
    }

    public class JDBCDataSource {
    }

    public class FileDataSource {
    }

    public class JobInfo {
    }
}
