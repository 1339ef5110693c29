namespace FenvoNix.TBWebService {
    using System.Xml.Serialization;

    // Data types of the PublicReportService messages that the other files name but do not hold.
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class ReportResponse {
        [XmlElement(DataType = "base64Binary", IsNullable = true)]
        public byte[] reportBytes;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class ParamNameValues {
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public ParamNameValue[] listOfParamNameValues;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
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

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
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

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class TemplateFormatLabelValue {
        public string templateFormatLabel;
        public string templateFormatValue;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class CatalogContents {
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public ItemData[] catalogContents;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class ItemData {
        public string absolutePath;
        public string displayName;
        public System.DateTime lastModified;
        public string type;
    }

    // Named by the chunk, data source and job operations, which nothing in the suite calls.
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class ReportDataChunk {
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class JDBCDataSource {
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class FileDataSource {
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public class JobInfo {
    }
}
