namespace FenvoNix.DorneLia {
    using System.Xml.Serialization;

    // Data types of the v2 ReportService messages that ReportService.cs names but does not hold.
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/v2")]
    public class ReportRequest {
        [XmlElement(IsNullable = true)]
        public ParamNameValues parameterNameValues;
        [XmlElement(IsNullable = true)]
        public string reportAbsolutePath;
        public int sizeOfDataChunkDownload;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/v2")]
    public class ParamNameValues {
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public ParamNameValue[] listOfParamNameValues;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/v2")]
    public class ParamNameValue {
        [XmlElement(IsNullable = true)]
        public string name;
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public string[] values;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/v2")]
    public class ReportResponse {
        [XmlElement(DataType = "base64Binary", IsNullable = true)]
        public byte[] reportBytes;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/v2")]
    public class ReportDefinition {
        public string dataModelURL;
    }

    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/v2")]
    public class ReportDataChunk {
    }
}
