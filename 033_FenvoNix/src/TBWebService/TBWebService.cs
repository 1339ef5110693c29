using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

namespace FenvoNix.TBWebService
{
    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class DeliveryChannels
    {
        private EMailDeliveryOption[] emailOptionsField;

        private FaxDeliveryOption[] faxOptionsField;

        private FTPDeliveryOption[] ftpOptionsField;

        private LocalDeliveryOption[] localOptionsField;

        private PrintDeliveryOption[] printOptionsField;

        private WebDAVDeliveryOption[] webDAVOptionsField;

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public EMailDeliveryOption[] emailOptions
        {
            get
            {
                return this.emailOptionsField;
            }
            set
            {
                this.emailOptionsField = value;
            }
        }

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public FaxDeliveryOption[] faxOptions
        {
            get
            {
                return this.faxOptionsField;
            }
            set
            {
                this.faxOptionsField = value;
            }
        }

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public FTPDeliveryOption[] ftpOptions
        {
            get
            {
                return this.ftpOptionsField;
            }
            set
            {
                this.ftpOptionsField = value;
            }
        }

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public LocalDeliveryOption[] localOptions
        {
            get
            {
                return this.localOptionsField;
            }
            set
            {
                this.localOptionsField = value;
            }
        }

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public PrintDeliveryOption[] printOptions
        {
            get
            {
                return this.printOptionsField;
            }
            set
            {
                this.printOptionsField = value;
            }
        }

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public WebDAVDeliveryOption[] webDAVOptions
        {
            get
            {
                return this.webDAVOptionsField;
            }
            set
            {
                this.webDAVOptionsField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class EMailDeliveryOption
    {
        private string emailBCCField;

        private string emailBodyField;

        private string emailCCField;

        private string emailFromField;

        private string emailReplyToField;

        private string emailServerNameField;

        private string emailSubjectField;

        private string emailToField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailBCC
        {
            get
            {
                return this.emailBCCField;
            }
            set
            {
                this.emailBCCField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailBody
        {
            get
            {
                return this.emailBodyField;
            }
            set
            {
                this.emailBodyField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailCC
        {
            get
            {
                return this.emailCCField;
            }
            set
            {
                this.emailCCField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailFrom
        {
            get
            {
                return this.emailFromField;
            }
            set
            {
                this.emailFromField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailReplyTo
        {
            get
            {
                return this.emailReplyToField;
            }
            set
            {
                this.emailReplyToField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailServerName
        {
            get
            {
                return this.emailServerNameField;
            }
            set
            {
                this.emailServerNameField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailSubject
        {
            get
            {
                return this.emailSubjectField;
            }
            set
            {
                this.emailSubjectField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string emailTo
        {
            get
            {
                return this.emailToField;
            }
            set
            {
                this.emailToField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class FaxDeliveryOption
    {
        private string faxNumberField;

        private string faxServerField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string faxNumber
        {
            get
            {
                return this.faxNumberField;
            }
            set
            {
                this.faxNumberField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string faxServer
        {
            get
            {
                return this.faxServerField;
            }
            set
            {
                this.faxServerField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class FTPDeliveryOption
    {
        private string ftpServerNameField;

        private string ftpUserNameField;

        private string ftpUserPasswordField;

        private string remoteFileField;

        private bool sftpOptionField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string ftpServerName
        {
            get
            {
                return this.ftpServerNameField;
            }
            set
            {
                this.ftpServerNameField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string ftpUserName
        {
            get
            {
                return this.ftpUserNameField;
            }
            set
            {
                this.ftpUserNameField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string ftpUserPassword
        {
            get
            {
                return this.ftpUserPasswordField;
            }
            set
            {
                this.ftpUserPasswordField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string remoteFile
        {
            get
            {
                return this.remoteFileField;
            }
            set
            {
                this.remoteFileField = value;
            }
        }

        /// <remarks />
        public bool sftpOption
        {
            get
            {
                return this.sftpOptionField;
            }
            set
            {
                this.sftpOptionField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class LocalDeliveryOption
    {
        private string destinationField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string destination
        {
            get
            {
                return this.destinationField;
            }
            set
            {
                this.destinationField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class PrintDeliveryOption
    {
        private string printNumberOfCopyField;

        private string printOrientationField;

        private string printRangeField;

        private string printSideField;

        private string printTrayField;

        private string printerNameField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string printNumberOfCopy
        {
            get
            {
                return this.printNumberOfCopyField;
            }
            set
            {
                this.printNumberOfCopyField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string printOrientation
        {
            get
            {
                return this.printOrientationField;
            }
            set
            {
                this.printOrientationField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string printRange
        {
            get
            {
                return this.printRangeField;
            }
            set
            {
                this.printRangeField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string printSide
        {
            get
            {
                return this.printSideField;
            }
            set
            {
                this.printSideField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string printTray
        {
            get
            {
                return this.printTrayField;
            }
            set
            {
                this.printTrayField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string printerName
        {
            get
            {
                return this.printerNameField;
            }
            set
            {
                this.printerNameField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class WebDAVDeliveryOption
    {
        private string deliveryAuthTypeField;

        private string passwordField;

        private string remoteFilePathField;

        private string serverField;

        private string userNameField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string deliveryAuthType
        {
            get
            {
                return this.deliveryAuthTypeField;
            }
            set
            {
                this.deliveryAuthTypeField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string password
        {
            get
            {
                return this.passwordField;
            }
            set
            {
                this.passwordField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string remoteFilePath
        {
            get
            {
                return this.remoteFilePathField;
            }
            set
            {
                this.remoteFilePathField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string server
        {
            get
            {
                return this.serverField;
            }
            set
            {
                this.serverField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string userName
        {
            get
            {
                return this.userNameField;
            }
            set
            {
                this.userNameField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class ParamNameValue
    {
        private string uITypeField;

        private string dataTypeField;

        private string dateFormatStringField;

        private string dateFromField;

        private string dateToField;

        private string defaultValueField;

        private string fieldSizeField;

        private string labelField;

        private string[] lovLabelsField;

        private bool multiValuesAllowedField;

        private string nameField;

        private bool refreshParamOnChangeField;

        private bool selectAllField;

        private bool templateParamField;

        private bool useNullForAllField;

        private string[] valuesField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string UIType
        {
            get
            {
                return this.uITypeField;
            }
            set
            {
                this.uITypeField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string dataType
        {
            get
            {
                return this.dataTypeField;
            }
            set
            {
                this.dataTypeField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string dateFormatString
        {
            get
            {
                return this.dateFormatStringField;
            }
            set
            {
                this.dateFormatStringField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string dateFrom
        {
            get
            {
                return this.dateFromField;
            }
            set
            {
                this.dateFromField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string dateTo
        {
            get
            {
                return this.dateToField;
            }
            set
            {
                this.dateToField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string defaultValue
        {
            get
            {
                return this.defaultValueField;
            }
            set
            {
                this.defaultValueField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string fieldSize
        {
            get
            {
                return this.fieldSizeField;
            }
            set
            {
                this.fieldSizeField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string label
        {
            get
            {
                return this.labelField;
            }
            set
            {
                this.labelField = value;
            }
        }

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public string[] lovLabels
        {
            get
            {
                return this.lovLabelsField;
            }
            set
            {
                this.lovLabelsField = value;
            }
        }

        /// <remarks />
        public bool multiValuesAllowed
        {
            get
            {
                return this.multiValuesAllowedField;
            }
            set
            {
                this.multiValuesAllowedField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string name
        {
            get
            {
                return this.nameField;
            }
            set
            {
                this.nameField = value;
            }
        }

        /// <remarks />
        public bool refreshParamOnChange
        {
            get
            {
                return this.refreshParamOnChangeField;
            }
            set
            {
                this.refreshParamOnChangeField = value;
            }
        }

        /// <remarks />
        public bool selectAll
        {
            get
            {
                return this.selectAllField;
            }
            set
            {
                this.selectAllField = value;
            }
        }

        /// <remarks />
        public bool templateParam
        {
            get
            {
                return this.templateParamField;
            }
            set
            {
                this.templateParamField = value;
            }
        }

        /// <remarks />
        public bool useNullForAll
        {
            get
            {
                return this.useNullForAllField;
            }
            set
            {
                this.useNullForAllField = value;
            }
        }

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public string[] values
        {
            get
            {
                return this.valuesField;
            }
            set
            {
                this.valuesField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class JobInfos
    {
        private JobInfo[] listOfJobInfosField;

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public JobInfo[] listOfJobInfos
        {
            get
            {
                return this.listOfJobInfosField;
            }
            set
            {
                this.listOfJobInfosField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class JobStatusInfos
    {
        private JobStatus[] listOfJobStatusInfosField;

        /// <remarks />
        [XmlArray(IsNullable = true)]
        [XmlArrayItem("item", IsNullable = false)]
        public JobStatus[] listOfJobStatusInfos
        {
            get
            {
                return this.listOfJobStatusInfosField;
            }
            set
            {
                this.listOfJobStatusInfosField = value;
            }
        }
    }

    /// <remarks />
    [GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlType(Namespace = "http://xmlns.oracle.com/oxp/service/PublicReportService")]
    [Serializable()]
    public class JobStatus
    {
        private string jobIDField;

        private string jobStatusField;

        private string messageField;

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string jobID
        {
            get
            {
                return this.jobIDField;
            }
            set
            {
                this.jobIDField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string jobStatus
        {
            get
            {
                return this.jobStatusField;
            }
            set
            {
                this.jobStatusField = value;
            }
        }

        /// <remarks />
        [XmlElement(IsNullable = true)]
        public string message
        {
            get
            {
                return this.messageField;
            }
            set
            {
                this.messageField = value;
            }
        }
    }
}
