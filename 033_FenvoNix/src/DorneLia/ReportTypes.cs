/*
 * Plain XML-serializable message shapes: a request carries a report path, a chunk size and a
 * nested list of parameter name and values pairs, and a response carries the report as bytes.
 * IsNullable = true makes XmlSerializer write a null field as an element marked xsi:nil instead of
 * dropping it.
 */
namespace FenvoNix.DorneLia {
    using System.Xml.Serialization;

    // Data types of the v2 ReportService messages that ReportService.cs names but does not hold.
    public class ReportRequest {
        [XmlElement(IsNullable = true)]
        public ParamNameValues parameterNameValues;
        [XmlElement(IsNullable = true)]
        public string reportAbsolutePath;
        public int sizeOfDataChunkDownload;
    }

    public class ParamNameValues {
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public ParamNameValue[] listOfParamNameValues;
    }

    public class ParamNameValue {
        [XmlElement(IsNullable = true)]
        public string name;
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public string[] values;
    }

    public class ReportResponse {
        /// <summary>
        /// The bytes travel as base64 text in the XML and are decoded back to a raw byte array.
        /// </summary>
        [XmlElement(DataType = "base64Binary", IsNullable = true)]
        public byte[] reportBytes;
    }

    public class ReportDefinition {
        public string dataModelURL;
    }

    public class ReportDataChunk {
    }
}
