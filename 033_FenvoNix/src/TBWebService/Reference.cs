namespace FenvoNix.TBWebService {

    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateTemplateForReportReturn")]
        public bool updateTemplateForReport(string reportAbsolutePath, string templateName, string locale, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string userID, string password) {
            object[] results = this.Invoke("updateTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateName,
                        locale,
                        templateData,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        public void updateTemplateForReportAsync(string reportAbsolutePath, string templateName, string locale, byte[] templateData, string userID, string password) {
            this.updateTemplateForReportAsync(reportAbsolutePath, templateName, locale, templateData, userID, password, null);
        }
        
        public void updateTemplateForReportAsync(string reportAbsolutePath, string templateName, string locale, byte[] templateData, string userID, string password, object userState) {
            if ((this.updateTemplateForReportOperationCompleted == null)) {
                this.updateTemplateForReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupdateTemplateForReportOperationCompleted);
            }
            this.InvokeAsync("updateTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateName,
                        locale,
                        templateData,
                        userID,
                        password}, this.updateTemplateForReportOperationCompleted, userState);
        }
        
        private void OnupdateTemplateForReportOperationCompleted(object arg) {
            if ((this.updateTemplateForReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateTemplateForReportCompleted(this, new updateTemplateForReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateTemplateForReportInSessionReturn")]
        public bool updateTemplateForReportInSession(string reportAbsolutePath, string templateName, string locale, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string bipSessionToken) {
            object[] results = this.Invoke("updateTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateName,
                        locale,
                        templateData,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        public void updateTemplateForReportInSessionAsync(string reportAbsolutePath, string templateName, string locale, byte[] templateData, string bipSessionToken) {
            this.updateTemplateForReportInSessionAsync(reportAbsolutePath, templateName, locale, templateData, bipSessionToken, null);
        }
        
        public void updateTemplateForReportInSessionAsync(string reportAbsolutePath, string templateName, string locale, byte[] templateData, string bipSessionToken, object userState) {
            if ((this.updateTemplateForReportInSessionOperationCompleted == null)) {
                this.updateTemplateForReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupdateTemplateForReportInSessionOperationCompleted);
            }
            this.InvokeAsync("updateTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateName,
                        locale,
                        templateData,
                        bipSessionToken}, this.updateTemplateForReportInSessionOperationCompleted, userState);
        }
        
        private void OnupdateTemplateForReportInSessionOperationCompleted(object arg) {
            if ((this.updateTemplateForReportInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateTemplateForReportInSessionCompleted(this, new updateTemplateForReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadXLIFFForReportReturn")]
        public bool uploadXLIFFForReport(string reportAbsolutePath, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] xliffData, string layoutFileName, string locale, string userID, string password) {
            object[] results = this.Invoke("uploadXLIFFForReport", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        public void uploadXLIFFForReportAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string userID, string password) {
            this.uploadXLIFFForReportAsync(reportAbsolutePath, xliffData, layoutFileName, locale, userID, password, null);
        }
        
        public void uploadXLIFFForReportAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string userID, string password, object userState) {
            if ((this.uploadXLIFFForReportOperationCompleted == null)) {
                this.uploadXLIFFForReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadXLIFFForReportOperationCompleted);
            }
            this.InvokeAsync("uploadXLIFFForReport", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        userID,
                        password}, this.uploadXLIFFForReportOperationCompleted, userState);
        }
        
        private void OnuploadXLIFFForReportOperationCompleted(object arg) {
            if ((this.uploadXLIFFForReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadXLIFFForReportCompleted(this, new uploadXLIFFForReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateXLIFFForReportInSessionReturn")]
        public bool updateXLIFFForReportInSession(string reportAbsolutePath, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] xliffData, string layoutFileName, string locale, string bipSessionToken) {
            object[] results = this.Invoke("updateXLIFFForReportInSession", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        public void updateXLIFFForReportInSessionAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string bipSessionToken) {
            this.updateXLIFFForReportInSessionAsync(reportAbsolutePath, xliffData, layoutFileName, locale, bipSessionToken, null);
        }
        
        public void updateXLIFFForReportInSessionAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string bipSessionToken, object userState) {
            if ((this.updateXLIFFForReportInSessionOperationCompleted == null)) {
                this.updateXLIFFForReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupdateXLIFFForReportInSessionOperationCompleted);
            }
            this.InvokeAsync("updateXLIFFForReportInSession", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        bipSessionToken}, this.updateXLIFFForReportInSessionOperationCompleted, userState);
        }
        
        private void OnupdateXLIFFForReportInSessionOperationCompleted(object arg) {
            if ((this.updateXLIFFForReportInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateXLIFFForReportInSessionCompleted(this, new updateXLIFFForReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateXLIFFForReportReturn")]
        public bool updateXLIFFForReport(string reportAbsolutePath, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] xliffData, string layoutFileName, string locale, string userID, string password) {
            object[] results = this.Invoke("updateXLIFFForReport", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        public void updateXLIFFForReportAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string userID, string password) {
            this.updateXLIFFForReportAsync(reportAbsolutePath, xliffData, layoutFileName, locale, userID, password, null);
        }
        
        public void updateXLIFFForReportAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string userID, string password, object userState) {
            if ((this.updateXLIFFForReportOperationCompleted == null)) {
                this.updateXLIFFForReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupdateXLIFFForReportOperationCompleted);
            }
            this.InvokeAsync("updateXLIFFForReport", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        userID,
                        password}, this.updateXLIFFForReportOperationCompleted, userState);
        }
        
        private void OnupdateXLIFFForReportOperationCompleted(object arg) {
            if ((this.updateXLIFFForReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateXLIFFForReportCompleted(this, new updateXLIFFForReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadXLIFFForReportInSessionReturn")]
        public bool uploadXLIFFForReportInSession(string reportAbsolutePath, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] xliffData, string layoutFileName, string locale, string bipSessionToken) {
            object[] results = this.Invoke("uploadXLIFFForReportInSession", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        public void uploadXLIFFForReportInSessionAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string bipSessionToken) {
            this.uploadXLIFFForReportInSessionAsync(reportAbsolutePath, xliffData, layoutFileName, locale, bipSessionToken, null);
        }
        
        public void uploadXLIFFForReportInSessionAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string bipSessionToken, object userState) {
            if ((this.uploadXLIFFForReportInSessionOperationCompleted == null)) {
                this.uploadXLIFFForReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadXLIFFForReportInSessionOperationCompleted);
            }
            this.InvokeAsync("uploadXLIFFForReportInSession", new object[] {
                        reportAbsolutePath,
                        xliffData,
                        layoutFileName,
                        locale,
                        bipSessionToken}, this.uploadXLIFFForReportInSessionOperationCompleted, userState);
        }
        
        private void OnuploadXLIFFForReportInSessionOperationCompleted(object arg) {
            if ((this.uploadXLIFFForReportInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadXLIFFForReportInSessionCompleted(this, new uploadXLIFFForReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadReportObjectReturn")]
        public string uploadReportObject(string reportObjectAbsolutePathURL, string objectType, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] objectZippedData, string userID, string password) {
            object[] results = this.Invoke("uploadReportObject", new object[] {
                        reportObjectAbsolutePathURL,
                        objectType,
                        objectZippedData,
                        userID,
                        password});
            return ((string)(results[0]));
        }
        
        public void uploadReportObjectAsync(string reportObjectAbsolutePathURL, string objectType, byte[] objectZippedData, string userID, string password) {
            this.uploadReportObjectAsync(reportObjectAbsolutePathURL, objectType, objectZippedData, userID, password, null);
        }
        
        public void uploadReportObjectAsync(string reportObjectAbsolutePathURL, string objectType, byte[] objectZippedData, string userID, string password, object userState) {
            if ((this.uploadReportObjectOperationCompleted == null)) {
                this.uploadReportObjectOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadReportObjectOperationCompleted);
            }
            this.InvokeAsync("uploadReportObject", new object[] {
                        reportObjectAbsolutePathURL,
                        objectType,
                        objectZippedData,
                        userID,
                        password}, this.uploadReportObjectOperationCompleted, userState);
        }
        
        private void OnuploadReportObjectOperationCompleted(object arg) {
            if ((this.uploadReportObjectCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadReportObjectCompleted(this, new uploadReportObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadReportObjectInSessionReturn")]
        public string uploadReportObjectInSession(string reportObjectAbsolutePathURL, string objectType, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] objectZippedData, string bipSessionToken) {
            object[] results = this.Invoke("uploadReportObjectInSession", new object[] {
                        reportObjectAbsolutePathURL,
                        objectType,
                        objectZippedData,
                        bipSessionToken});
            return ((string)(results[0]));
        }
        
        public void uploadReportObjectInSessionAsync(string reportObjectAbsolutePathURL, string objectType, byte[] objectZippedData, string bipSessionToken) {
            this.uploadReportObjectInSessionAsync(reportObjectAbsolutePathURL, objectType, objectZippedData, bipSessionToken, null);
        }
        
        public void uploadReportObjectInSessionAsync(string reportObjectAbsolutePathURL, string objectType, byte[] objectZippedData, string bipSessionToken, object userState) {
            if ((this.uploadReportObjectInSessionOperationCompleted == null)) {
                this.uploadReportObjectInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadReportObjectInSessionOperationCompleted);
            }
            this.InvokeAsync("uploadReportObjectInSession", new object[] {
                        reportObjectAbsolutePathURL,
                        objectType,
                        objectZippedData,
                        bipSessionToken}, this.uploadReportObjectInSessionOperationCompleted, userState);
        }
        
        private void OnuploadReportObjectInSessionOperationCompleted(object arg) {
            if ((this.uploadReportObjectInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadReportObjectInSessionCompleted(this, new uploadReportObjectInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("downloadReportObjectReturn", DataType="base64Binary")]
        public byte[] downloadReportObject(string reportAbsolutePath, string userID, string password) {
            object[] results = this.Invoke("downloadReportObject", new object[] {
                        reportAbsolutePath,
                        userID,
                        password});
            return ((byte[])(results[0]));
        }
        
        public void downloadReportObjectAsync(string reportAbsolutePath, string userID, string password) {
            this.downloadReportObjectAsync(reportAbsolutePath, userID, password, null);
        }
        
        public void downloadReportObjectAsync(string reportAbsolutePath, string userID, string password, object userState) {
            if ((this.downloadReportObjectOperationCompleted == null)) {
                this.downloadReportObjectOperationCompleted = new System.Threading.SendOrPostCallback(this.OndownloadReportObjectOperationCompleted);
            }
            this.InvokeAsync("downloadReportObject", new object[] {
                        reportAbsolutePath,
                        userID,
                        password}, this.downloadReportObjectOperationCompleted, userState);
        }
        
        private void OndownloadReportObjectOperationCompleted(object arg) {
            if ((this.downloadReportObjectCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.downloadReportObjectCompleted(this, new downloadReportObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("downloadReportObjectInSessionReturn", DataType="base64Binary")]
        public byte[] downloadReportObjectInSession(string reportAbsolutePath, string bipSessionToken) {
            object[] results = this.Invoke("downloadReportObjectInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken});
            return ((byte[])(results[0]));
        }
        
        public void downloadReportObjectInSessionAsync(string reportAbsolutePath, string bipSessionToken) {
            this.downloadReportObjectInSessionAsync(reportAbsolutePath, bipSessionToken, null);
        }
        
        public void downloadReportObjectInSessionAsync(string reportAbsolutePath, string bipSessionToken, object userState) {
            if ((this.downloadReportObjectInSessionOperationCompleted == null)) {
                this.downloadReportObjectInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OndownloadReportObjectInSessionOperationCompleted);
            }
            this.InvokeAsync("downloadReportObjectInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken}, this.downloadReportObjectInSessionOperationCompleted, userState);
        }
        
        private void OndownloadReportObjectInSessionOperationCompleted(object arg) {
            if ((this.downloadReportObjectInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.downloadReportObjectInSessionCompleted(this, new downloadReportObjectInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getObjectSecurityXMLReturn", DataType="base64Binary")]
        public byte[] getObjectSecurityXML(string adminUsername, string adminPassword, string objectAbsolutePath, bool isRecursive) {
            object[] results = this.Invoke("getObjectSecurityXML", new object[] {
                        adminUsername,
                        adminPassword,
                        objectAbsolutePath,
                        isRecursive});
            return ((byte[])(results[0]));
        }
        
        public void getObjectSecurityXMLAsync(string adminUsername, string adminPassword, string objectAbsolutePath, bool isRecursive) {
            this.getObjectSecurityXMLAsync(adminUsername, adminPassword, objectAbsolutePath, isRecursive, null);
        }
        
        public void getObjectSecurityXMLAsync(string adminUsername, string adminPassword, string objectAbsolutePath, bool isRecursive, object userState) {
            if ((this.getObjectSecurityXMLOperationCompleted == null)) {
                this.getObjectSecurityXMLOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetObjectSecurityXMLOperationCompleted);
            }
            this.InvokeAsync("getObjectSecurityXML", new object[] {
                        adminUsername,
                        adminPassword,
                        objectAbsolutePath,
                        isRecursive}, this.getObjectSecurityXMLOperationCompleted, userState);
        }
        
        private void OngetObjectSecurityXMLOperationCompleted(object arg) {
            if ((this.getObjectSecurityXMLCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getObjectSecurityXMLCompleted(this, new getObjectSecurityXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
        
        private bool IsLocalFileSystemWebService(string url) {
            if (((url == null) 
                        || (url == string.Empty))) {
                return false;
            }
            System.Uri wsUri = new System.Uri(url);
            if (((wsUri.Port >= 1024) 
                        && (string.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) == 0))) {
                return true;
            }
            return false;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public partial class ReportRequest {
        
        private string attributeCalendarField;
        
        private string attributeFormatField;
        
        private string attributeLocaleField;
        
        private string attributeTemplateField;
        
        private string attributeTimezoneField;
        
        private bool byPassCacheField;
        
        private BIPDataSource dynamicDataSourceField;
        
        private bool flattenXMLField;
        
        private ParamNameValue[] parameterNameValuesField;
        
        private string reportAbsolutePathField;
        
        private byte[] reportDataField;
        
        private string reportOutputPathField;
        
        private string reportRawDataField;
        
        private int sizeOfDataChunkDownloadField;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string attributeCalendar {
            get {
                return this.attributeCalendarField;
            }
            set {
                this.attributeCalendarField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string attributeFormat {
            get {
                return this.attributeFormatField;
            }
            set {
                this.attributeFormatField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string attributeLocale {
            get {
                return this.attributeLocaleField;
            }
            set {
                this.attributeLocaleField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string attributeTemplate {
            get {
                return this.attributeTemplateField;
            }
            set {
                this.attributeTemplateField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string attributeTimezone {
            get {
                return this.attributeTimezoneField;
            }
            set {
                this.attributeTimezoneField = value;
            }
        }
        
        public bool byPassCache {
            get {
                return this.byPassCacheField;
            }
            set {
                this.byPassCacheField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public BIPDataSource dynamicDataSource {
            get {
                return this.dynamicDataSourceField;
            }
            set {
                this.dynamicDataSourceField = value;
            }
        }
        
        public bool flattenXML {
            get {
                return this.flattenXMLField;
            }
            set {
                this.flattenXMLField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayAttribute(IsNullable=true)]
        [System.Xml.Serialization.XmlArrayItemAttribute("item", IsNullable=false)]
        public ParamNameValue[] parameterNameValues {
            get {
                return this.parameterNameValuesField;
            }
            set {
                this.parameterNameValuesField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reportAbsolutePath {
            get {
                return this.reportAbsolutePathField;
            }
            set {
                this.reportAbsolutePathField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary", IsNullable=true)]
        public byte[] reportData {
            get {
                return this.reportDataField;
            }
            set {
                this.reportDataField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reportOutputPath {
            get {
                return this.reportOutputPathField;
            }
            set {
                this.reportOutputPathField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reportRawData {
            get {
                return this.reportRawDataField;
            }
            set {
                this.reportRawDataField = value;
            }
        }
        
        public int sizeOfDataChunkDownload {
            get {
                return this.sizeOfDataChunkDownloadField;
            }
            set {
                this.sizeOfDataChunkDownloadField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://xmlns.oracle.com/oxp/service/PublicReportService")]
    public partial class BIPDataSource {
        
        private JDBCDataSource jDBCDataSourceField;
        
        private FileDataSource fileDataSourceField;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public JDBCDataSource JDBCDataSource {
            get {
                return this.jDBCDataSourceField;
            }
            set {
                this.jDBCDataSourceField = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public FileDataSource fileDataSource {
            get {
                return this.fileDataSourceField;
            }
            set {
                this.fileDataSourceField = value;
            }
        }
    }
}
