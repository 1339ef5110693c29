#pragma warning disable 1591

namespace FenvoNix.DorneLia {
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="ReportServiceSoapBinding", Namespace="http://xmlns.oracle.com/oxp/service/v2")]
    public partial class ReportService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback createReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportParametersOperationCompleted;
        
        private System.Threading.SendOrPostCallback getTemplateOperationCompleted;
        
        private System.Threading.SendOrPostCallback runReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback runReportInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback runDataModelOperationCompleted;
        
        private System.Threading.SendOrPostCallback runDataModelInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportDefinitionOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportDefinitionInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportSampleDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportSampleDataInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback getXDOSchemaOperationCompleted;
        
        private System.Threading.SendOrPostCallback getXDOSchemaInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback getTemplateInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportParametersInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback getTemplateParametersOperationCompleted;
        
        private System.Threading.SendOrPostCallback getTemplateParametersInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback createReportInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback updateReportDefinitionOperationCompleted;
        
        private System.Threading.SendOrPostCallback updateReportDefinitionInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback uploadTemplateForReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback uploadTemplateForReportInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback updateTemplateForReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback updateTemplateForReportInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback removeTemplateForReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback removeTemplateForReportInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback uploadXLIFFForReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback updateXLIFFForReportInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback updateXLIFFForReportOperationCompleted;
        
        private System.Threading.SendOrPostCallback uploadXLIFFForReportInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback uploadReportDataChunkOperationCompleted;
        
        private System.Threading.SendOrPostCallback uploadReportDataChunkInSessionOperationCompleted;
        
        private System.Threading.SendOrPostCallback downloadReportDataChunkOperationCompleted;
        
        private System.Threading.SendOrPostCallback downloadReportDataChunkInSessionOperationCompleted;
        
        private bool useDefaultCredentialsSetExplicitly;
        
        /// <remarks/>
        public ReportService() {
            this.Url = global::FenvoNix.Properties.Settings.Default.FenvoNix_DorneLia_ReportService;
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public new string Url {
            get {
                return base.Url;
            }
            set {
                if ((((this.IsLocalFileSystemWebService(base.Url) == true) 
                            && (this.useDefaultCredentialsSetExplicitly == false)) 
                            && (this.IsLocalFileSystemWebService(value) == false))) {
                    base.UseDefaultCredentials = false;
                }
                base.Url = value;
            }
        }
        
        public new bool UseDefaultCredentials {
            get {
                return base.UseDefaultCredentials;
            }
            set {
                base.UseDefaultCredentials = value;
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        /// <remarks/>
        public event createReportCompletedEventHandler createReportCompleted;
        
        /// <remarks/>
        public event getReportParametersCompletedEventHandler getReportParametersCompleted;
        
        /// <remarks/>
        public event getTemplateCompletedEventHandler getTemplateCompleted;
        
        /// <remarks/>
        public event runReportCompletedEventHandler runReportCompleted;
        
        /// <remarks/>
        public event runReportInSessionCompletedEventHandler runReportInSessionCompleted;
        
        /// <remarks/>
        public event runDataModelCompletedEventHandler runDataModelCompleted;
        
        /// <remarks/>
        public event runDataModelInSessionCompletedEventHandler runDataModelInSessionCompleted;
        
        /// <remarks/>
        public event getReportDefinitionCompletedEventHandler getReportDefinitionCompleted;
        
        /// <remarks/>
        public event getReportDefinitionInSessionCompletedEventHandler getReportDefinitionInSessionCompleted;
        
        /// <remarks/>
        public event getReportSampleDataCompletedEventHandler getReportSampleDataCompleted;
        
        /// <remarks/>
        public event getReportSampleDataInSessionCompletedEventHandler getReportSampleDataInSessionCompleted;
        
        /// <remarks/>
        public event getXDOSchemaCompletedEventHandler getXDOSchemaCompleted;
        
        /// <remarks/>
        public event getXDOSchemaInSessionCompletedEventHandler getXDOSchemaInSessionCompleted;
        
        /// <remarks/>
        public event getTemplateInSessionCompletedEventHandler getTemplateInSessionCompleted;
        
        /// <remarks/>
        public event getReportParametersInSessionCompletedEventHandler getReportParametersInSessionCompleted;
        
        /// <remarks/>
        public event getTemplateParametersCompletedEventHandler getTemplateParametersCompleted;
        
        /// <remarks/>
        public event getTemplateParametersInSessionCompletedEventHandler getTemplateParametersInSessionCompleted;
        
        /// <remarks/>
        public event createReportInSessionCompletedEventHandler createReportInSessionCompleted;
        
        /// <remarks/>
        public event updateReportDefinitionCompletedEventHandler updateReportDefinitionCompleted;
        
        /// <remarks/>
        public event updateReportDefinitionInSessionCompletedEventHandler updateReportDefinitionInSessionCompleted;
        
        /// <remarks/>
        public event uploadTemplateForReportCompletedEventHandler uploadTemplateForReportCompleted;
        
        /// <remarks/>
        public event uploadTemplateForReportInSessionCompletedEventHandler uploadTemplateForReportInSessionCompleted;
        
        /// <remarks/>
        public event updateTemplateForReportCompletedEventHandler updateTemplateForReportCompleted;
        
        /// <remarks/>
        public event updateTemplateForReportInSessionCompletedEventHandler updateTemplateForReportInSessionCompleted;
        
        /// <remarks/>
        public event removeTemplateForReportCompletedEventHandler removeTemplateForReportCompleted;
        
        /// <remarks/>
        public event removeTemplateForReportInSessionCompletedEventHandler removeTemplateForReportInSessionCompleted;
        
        /// <remarks/>
        public event uploadXLIFFForReportCompletedEventHandler uploadXLIFFForReportCompleted;
        
        /// <remarks/>
        public event updateXLIFFForReportInSessionCompletedEventHandler updateXLIFFForReportInSessionCompleted;
        
        /// <remarks/>
        public event updateXLIFFForReportCompletedEventHandler updateXLIFFForReportCompleted;
        
        /// <remarks/>
        public event uploadXLIFFForReportInSessionCompletedEventHandler uploadXLIFFForReportInSessionCompleted;
        
        /// <remarks/>
        public event uploadReportDataChunkCompletedEventHandler uploadReportDataChunkCompleted;
        
        /// <remarks/>
        public event uploadReportDataChunkInSessionCompletedEventHandler uploadReportDataChunkInSessionCompleted;
        
        /// <remarks/>
        public event downloadReportDataChunkCompletedEventHandler downloadReportDataChunkCompleted;
        
        /// <remarks/>
        public event downloadReportDataChunkInSessionCompletedEventHandler downloadReportDataChunkInSessionCompleted;
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("createReportReturn")]
        public string createReport(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string XLIFFFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] XLIFFData, bool updateFlag, string userID, string password) {
            object[] results = this.Invoke("createReport", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        dataModelURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        userID,
                        password});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string userID, string password) {
            this.createReportAsync(reportName, folderAbsolutePathURL, dataModelURL, templateFileName, templateData, XLIFFFileName, XLIFFData, updateFlag, userID, password, null);
        }
        
        /// <remarks/>
        public void createReportAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string userID, string password, object userState) {
            if ((this.createReportOperationCompleted == null)) {
                this.createReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportOperationCompleted);
            }
            this.InvokeAsync("createReport", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        dataModelURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        userID,
                        password}, this.createReportOperationCompleted, userState);
        }
        
        private void OncreateReportOperationCompleted(object arg) {
            if ((this.createReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.createReportCompleted(this, new createReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportParametersReturn")]
        public ParamNameValues getReportParameters(ReportRequest reportRequest, string userID, string password) {
            object[] results = this.Invoke("getReportParameters", new object[] {
                        reportRequest,
                        userID,
                        password});
            return ((ParamNameValues)(results[0]));
        }
        
        /// <remarks/>
        public void getReportParametersAsync(ReportRequest reportRequest, string userID, string password) {
            this.getReportParametersAsync(reportRequest, userID, password, null);
        }
        
        /// <remarks/>
        public void getReportParametersAsync(ReportRequest reportRequest, string userID, string password, object userState) {
            if ((this.getReportParametersOperationCompleted == null)) {
                this.getReportParametersOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportParametersOperationCompleted);
            }
            this.InvokeAsync("getReportParameters", new object[] {
                        reportRequest,
                        userID,
                        password}, this.getReportParametersOperationCompleted, userState);
        }
        
        private void OngetReportParametersOperationCompleted(object arg) {
            if ((this.getReportParametersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportParametersCompleted(this, new getReportParametersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getTemplateReturn", DataType="base64Binary")]
        public byte[] getTemplate(string reportAbsolutePath, string templateID, string locale, string userID, string password) {
            object[] results = this.Invoke("getTemplate", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        userID,
                        password});
            return ((byte[])(results[0]));
        }
        
        /// <remarks/>
        public void getTemplateAsync(string reportAbsolutePath, string templateID, string locale, string userID, string password) {
            this.getTemplateAsync(reportAbsolutePath, templateID, locale, userID, password, null);
        }
        
        /// <remarks/>
        public void getTemplateAsync(string reportAbsolutePath, string templateID, string locale, string userID, string password, object userState) {
            if ((this.getTemplateOperationCompleted == null)) {
                this.getTemplateOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetTemplateOperationCompleted);
            }
            this.InvokeAsync("getTemplate", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        userID,
                        password}, this.getTemplateOperationCompleted, userState);
        }
        
        private void OngetTemplateOperationCompleted(object arg) {
            if ((this.getTemplateCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getTemplateCompleted(this, new getTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("runReportReturn")]
        public ReportResponse runReport(ReportRequest reportRequest, string userID, string password) {
            object[] results = this.Invoke("runReport", new object[] {
                        reportRequest,
                        userID,
                        password});
            return ((ReportResponse)(results[0]));
        }
        
        /// <remarks/>
        public void runReportAsync(ReportRequest reportRequest, string userID, string password) {
            this.runReportAsync(reportRequest, userID, password, null);
        }
        
        /// <remarks/>
        public void runReportAsync(ReportRequest reportRequest, string userID, string password, object userState) {
            if ((this.runReportOperationCompleted == null)) {
                this.runReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrunReportOperationCompleted);
            }
            this.InvokeAsync("runReport", new object[] {
                        reportRequest,
                        userID,
                        password}, this.runReportOperationCompleted, userState);
        }
        
        private void OnrunReportOperationCompleted(object arg) {
            if ((this.runReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.runReportCompleted(this, new runReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("runReportInSessionReturn")]
        public ReportResponse runReportInSession(ReportRequest reportRequest, string bipSessionToken) {
            object[] results = this.Invoke("runReportInSession", new object[] {
                        reportRequest,
                        bipSessionToken});
            return ((ReportResponse)(results[0]));
        }
        
        /// <remarks/>
        public void runReportInSessionAsync(ReportRequest reportRequest, string bipSessionToken) {
            this.runReportInSessionAsync(reportRequest, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void runReportInSessionAsync(ReportRequest reportRequest, string bipSessionToken, object userState) {
            if ((this.runReportInSessionOperationCompleted == null)) {
                this.runReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrunReportInSessionOperationCompleted);
            }
            this.InvokeAsync("runReportInSession", new object[] {
                        reportRequest,
                        bipSessionToken}, this.runReportInSessionOperationCompleted, userState);
        }
        
        private void OnrunReportInSessionOperationCompleted(object arg) {
            if ((this.runReportInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.runReportInSessionCompleted(this, new runReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("runDataModelReturn")]
        public ReportResponse runDataModel(ReportRequest reportRequest, string userID, string password) {
            object[] results = this.Invoke("runDataModel", new object[] {
                        reportRequest,
                        userID,
                        password});
            return ((ReportResponse)(results[0]));
        }
        
        /// <remarks/>
        public void runDataModelAsync(ReportRequest reportRequest, string userID, string password) {
            this.runDataModelAsync(reportRequest, userID, password, null);
        }
        
        /// <remarks/>
        public void runDataModelAsync(ReportRequest reportRequest, string userID, string password, object userState) {
            if ((this.runDataModelOperationCompleted == null)) {
                this.runDataModelOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrunDataModelOperationCompleted);
            }
            this.InvokeAsync("runDataModel", new object[] {
                        reportRequest,
                        userID,
                        password}, this.runDataModelOperationCompleted, userState);
        }
        
        private void OnrunDataModelOperationCompleted(object arg) {
            if ((this.runDataModelCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.runDataModelCompleted(this, new runDataModelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("runDataModelInSessionReturn")]
        public ReportResponse runDataModelInSession(ReportRequest reportRequest, string bipSessionToken) {
            object[] results = this.Invoke("runDataModelInSession", new object[] {
                        reportRequest,
                        bipSessionToken});
            return ((ReportResponse)(results[0]));
        }
        
        /// <remarks/>
        public void runDataModelInSessionAsync(ReportRequest reportRequest, string bipSessionToken) {
            this.runDataModelInSessionAsync(reportRequest, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void runDataModelInSessionAsync(ReportRequest reportRequest, string bipSessionToken, object userState) {
            if ((this.runDataModelInSessionOperationCompleted == null)) {
                this.runDataModelInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrunDataModelInSessionOperationCompleted);
            }
            this.InvokeAsync("runDataModelInSession", new object[] {
                        reportRequest,
                        bipSessionToken}, this.runDataModelInSessionOperationCompleted, userState);
        }
        
        private void OnrunDataModelInSessionOperationCompleted(object arg) {
            if ((this.runDataModelInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.runDataModelInSessionCompleted(this, new runDataModelInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportDefinitionReturn")]
        public ReportDefinition getReportDefinition(string reportAbsolutePath, string userID, string password) {
            object[] results = this.Invoke("getReportDefinition", new object[] {
                        reportAbsolutePath,
                        userID,
                        password});
            return ((ReportDefinition)(results[0]));
        }
        
        /// <remarks/>
        public void getReportDefinitionAsync(string reportAbsolutePath, string userID, string password) {
            this.getReportDefinitionAsync(reportAbsolutePath, userID, password, null);
        }
        
        /// <remarks/>
        public void getReportDefinitionAsync(string reportAbsolutePath, string userID, string password, object userState) {
            if ((this.getReportDefinitionOperationCompleted == null)) {
                this.getReportDefinitionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportDefinitionOperationCompleted);
            }
            this.InvokeAsync("getReportDefinition", new object[] {
                        reportAbsolutePath,
                        userID,
                        password}, this.getReportDefinitionOperationCompleted, userState);
        }
        
        private void OngetReportDefinitionOperationCompleted(object arg) {
            if ((this.getReportDefinitionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportDefinitionCompleted(this, new getReportDefinitionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportDefinitionInSessionReturn")]
        public ReportDefinition getReportDefinitionInSession(string reportAbsolutePath, string bipSessionToken) {
            object[] results = this.Invoke("getReportDefinitionInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken});
            return ((ReportDefinition)(results[0]));
        }
        
        /// <remarks/>
        public void getReportDefinitionInSessionAsync(string reportAbsolutePath, string bipSessionToken) {
            this.getReportDefinitionInSessionAsync(reportAbsolutePath, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void getReportDefinitionInSessionAsync(string reportAbsolutePath, string bipSessionToken, object userState) {
            if ((this.getReportDefinitionInSessionOperationCompleted == null)) {
                this.getReportDefinitionInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportDefinitionInSessionOperationCompleted);
            }
            this.InvokeAsync("getReportDefinitionInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken}, this.getReportDefinitionInSessionOperationCompleted, userState);
        }
        
        private void OngetReportDefinitionInSessionOperationCompleted(object arg) {
            if ((this.getReportDefinitionInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportDefinitionInSessionCompleted(this, new getReportDefinitionInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportSampleDataReturn", DataType="base64Binary")]
        public byte[] getReportSampleData(string reportAbsolutePath, string userID, string password) {
            object[] results = this.Invoke("getReportSampleData", new object[] {
                        reportAbsolutePath,
                        userID,
                        password});
            return ((byte[])(results[0]));
        }
        
        /// <remarks/>
        public void getReportSampleDataAsync(string reportAbsolutePath, string userID, string password) {
            this.getReportSampleDataAsync(reportAbsolutePath, userID, password, null);
        }
        
        /// <remarks/>
        public void getReportSampleDataAsync(string reportAbsolutePath, string userID, string password, object userState) {
            if ((this.getReportSampleDataOperationCompleted == null)) {
                this.getReportSampleDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportSampleDataOperationCompleted);
            }
            this.InvokeAsync("getReportSampleData", new object[] {
                        reportAbsolutePath,
                        userID,
                        password}, this.getReportSampleDataOperationCompleted, userState);
        }
        
        private void OngetReportSampleDataOperationCompleted(object arg) {
            if ((this.getReportSampleDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportSampleDataCompleted(this, new getReportSampleDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportSampleDataInSessionReturn", DataType="base64Binary")]
        public byte[] getReportSampleDataInSession(string reportAbsolutePath, string bipSessionToken) {
            object[] results = this.Invoke("getReportSampleDataInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken});
            return ((byte[])(results[0]));
        }
        
        /// <remarks/>
        public void getReportSampleDataInSessionAsync(string reportAbsolutePath, string bipSessionToken) {
            this.getReportSampleDataInSessionAsync(reportAbsolutePath, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void getReportSampleDataInSessionAsync(string reportAbsolutePath, string bipSessionToken, object userState) {
            if ((this.getReportSampleDataInSessionOperationCompleted == null)) {
                this.getReportSampleDataInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportSampleDataInSessionOperationCompleted);
            }
            this.InvokeAsync("getReportSampleDataInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken}, this.getReportSampleDataInSessionOperationCompleted, userState);
        }
        
        private void OngetReportSampleDataInSessionOperationCompleted(object arg) {
            if ((this.getReportSampleDataInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportSampleDataInSessionCompleted(this, new getReportSampleDataInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getXDOSchemaReturn", DataType="base64Binary")]
        public byte[] getXDOSchema(string reportAbsolutePath, string locale, string userID, string password) {
            object[] results = this.Invoke("getXDOSchema", new object[] {
                        reportAbsolutePath,
                        locale,
                        userID,
                        password});
            return ((byte[])(results[0]));
        }
        
        /// <remarks/>
        public void getXDOSchemaAsync(string reportAbsolutePath, string locale, string userID, string password) {
            this.getXDOSchemaAsync(reportAbsolutePath, locale, userID, password, null);
        }
        
        /// <remarks/>
        public void getXDOSchemaAsync(string reportAbsolutePath, string locale, string userID, string password, object userState) {
            if ((this.getXDOSchemaOperationCompleted == null)) {
                this.getXDOSchemaOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetXDOSchemaOperationCompleted);
            }
            this.InvokeAsync("getXDOSchema", new object[] {
                        reportAbsolutePath,
                        locale,
                        userID,
                        password}, this.getXDOSchemaOperationCompleted, userState);
        }
        
        private void OngetXDOSchemaOperationCompleted(object arg) {
            if ((this.getXDOSchemaCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getXDOSchemaCompleted(this, new getXDOSchemaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getXDOSchemaInSessionReturn", DataType="base64Binary")]
        public byte[] getXDOSchemaInSession(string reportAbsolutePath, string locale, string bipSessionToken) {
            object[] results = this.Invoke("getXDOSchemaInSession", new object[] {
                        reportAbsolutePath,
                        locale,
                        bipSessionToken});
            return ((byte[])(results[0]));
        }
        
        /// <remarks/>
        public void getXDOSchemaInSessionAsync(string reportAbsolutePath, string locale, string bipSessionToken) {
            this.getXDOSchemaInSessionAsync(reportAbsolutePath, locale, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void getXDOSchemaInSessionAsync(string reportAbsolutePath, string locale, string bipSessionToken, object userState) {
            if ((this.getXDOSchemaInSessionOperationCompleted == null)) {
                this.getXDOSchemaInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetXDOSchemaInSessionOperationCompleted);
            }
            this.InvokeAsync("getXDOSchemaInSession", new object[] {
                        reportAbsolutePath,
                        locale,
                        bipSessionToken}, this.getXDOSchemaInSessionOperationCompleted, userState);
        }
        
        private void OngetXDOSchemaInSessionOperationCompleted(object arg) {
            if ((this.getXDOSchemaInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getXDOSchemaInSessionCompleted(this, new getXDOSchemaInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getTemplateInSessionReturn", DataType="base64Binary")]
        public byte[] getTemplateInSession(string reportAbsolutePath, string templateID, string locale, string bipSessionToken) {
            object[] results = this.Invoke("getTemplateInSession", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        bipSessionToken});
            return ((byte[])(results[0]));
        }
        
        /// <remarks/>
        public void getTemplateInSessionAsync(string reportAbsolutePath, string templateID, string locale, string bipSessionToken) {
            this.getTemplateInSessionAsync(reportAbsolutePath, templateID, locale, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void getTemplateInSessionAsync(string reportAbsolutePath, string templateID, string locale, string bipSessionToken, object userState) {
            if ((this.getTemplateInSessionOperationCompleted == null)) {
                this.getTemplateInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetTemplateInSessionOperationCompleted);
            }
            this.InvokeAsync("getTemplateInSession", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        bipSessionToken}, this.getTemplateInSessionOperationCompleted, userState);
        }
        
        private void OngetTemplateInSessionOperationCompleted(object arg) {
            if ((this.getTemplateInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getTemplateInSessionCompleted(this, new getTemplateInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportParametersInSessionReturn")]
        public ParamNameValues getReportParametersInSession(ReportRequest reportRequest, string bipSessionToken) {
            object[] results = this.Invoke("getReportParametersInSession", new object[] {
                        reportRequest,
                        bipSessionToken});
            return ((ParamNameValues)(results[0]));
        }
        
        /// <remarks/>
        public void getReportParametersInSessionAsync(ReportRequest reportRequest, string bipSessionToken) {
            this.getReportParametersInSessionAsync(reportRequest, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void getReportParametersInSessionAsync(ReportRequest reportRequest, string bipSessionToken, object userState) {
            if ((this.getReportParametersInSessionOperationCompleted == null)) {
                this.getReportParametersInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportParametersInSessionOperationCompleted);
            }
            this.InvokeAsync("getReportParametersInSession", new object[] {
                        reportRequest,
                        bipSessionToken}, this.getReportParametersInSessionOperationCompleted, userState);
        }
        
        private void OngetReportParametersInSessionOperationCompleted(object arg) {
            if ((this.getReportParametersInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportParametersInSessionCompleted(this, new getReportParametersInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getTemplateParametersReturn")]
        public ParamNameValue[] getTemplateParameters(string reportAbsolutePath, string templateID, string userID, string password) {
            object[] results = this.Invoke("getTemplateParameters", new object[] {
                        reportAbsolutePath,
                        templateID,
                        userID,
                        password});
            return ((ParamNameValue[])(results[0]));
        }
        
        /// <remarks/>
        public void getTemplateParametersAsync(string reportAbsolutePath, string templateID, string userID, string password) {
            this.getTemplateParametersAsync(reportAbsolutePath, templateID, userID, password, null);
        }
        
        /// <remarks/>
        public void getTemplateParametersAsync(string reportAbsolutePath, string templateID, string userID, string password, object userState) {
            if ((this.getTemplateParametersOperationCompleted == null)) {
                this.getTemplateParametersOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetTemplateParametersOperationCompleted);
            }
            this.InvokeAsync("getTemplateParameters", new object[] {
                        reportAbsolutePath,
                        templateID,
                        userID,
                        password}, this.getTemplateParametersOperationCompleted, userState);
        }
        
        private void OngetTemplateParametersOperationCompleted(object arg) {
            if ((this.getTemplateParametersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getTemplateParametersCompleted(this, new getTemplateParametersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getTemplateParametersInSessionReturn")]
        public ParamNameValue[] getTemplateParametersInSession(string reportAbsolutePath, string templateID, string bipSessionToken) {
            object[] results = this.Invoke("getTemplateParametersInSession", new object[] {
                        reportAbsolutePath,
                        templateID,
                        bipSessionToken});
            return ((ParamNameValue[])(results[0]));
        }
        
        /// <remarks/>
        public void getTemplateParametersInSessionAsync(string reportAbsolutePath, string templateID, string bipSessionToken) {
            this.getTemplateParametersInSessionAsync(reportAbsolutePath, templateID, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void getTemplateParametersInSessionAsync(string reportAbsolutePath, string templateID, string bipSessionToken, object userState) {
            if ((this.getTemplateParametersInSessionOperationCompleted == null)) {
                this.getTemplateParametersInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetTemplateParametersInSessionOperationCompleted);
            }
            this.InvokeAsync("getTemplateParametersInSession", new object[] {
                        reportAbsolutePath,
                        templateID,
                        bipSessionToken}, this.getTemplateParametersInSessionOperationCompleted, userState);
        }
        
        private void OngetTemplateParametersInSessionOperationCompleted(object arg) {
            if ((this.getTemplateParametersInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getTemplateParametersInSessionCompleted(this, new getTemplateParametersInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("createReportInSessionReturn")]
        public string createReportInSession(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string XLIFFFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] XLIFFData, bool updateFlag, string bipSessionToken) {
            object[] results = this.Invoke("createReportInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        dataModelURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        bipSessionToken});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportInSessionAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string bipSessionToken) {
            this.createReportInSessionAsync(reportName, folderAbsolutePathURL, dataModelURL, templateFileName, templateData, XLIFFFileName, XLIFFData, updateFlag, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void createReportInSessionAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string bipSessionToken, object userState) {
            if ((this.createReportInSessionOperationCompleted == null)) {
                this.createReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportInSessionOperationCompleted);
            }
            this.InvokeAsync("createReportInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        dataModelURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        bipSessionToken}, this.createReportInSessionOperationCompleted, userState);
        }
        
        private void OncreateReportInSessionOperationCompleted(object arg) {
            if ((this.createReportInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.createReportInSessionCompleted(this, new createReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateReportDefinitionReturn")]
        public bool updateReportDefinition(string reportAbsPath, ReportDefinition newReportDefn, string userID, string password) {
            object[] results = this.Invoke("updateReportDefinition", new object[] {
                        reportAbsPath,
                        newReportDefn,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void updateReportDefinitionAsync(string reportAbsPath, ReportDefinition newReportDefn, string userID, string password) {
            this.updateReportDefinitionAsync(reportAbsPath, newReportDefn, userID, password, null);
        }
        
        /// <remarks/>
        public void updateReportDefinitionAsync(string reportAbsPath, ReportDefinition newReportDefn, string userID, string password, object userState) {
            if ((this.updateReportDefinitionOperationCompleted == null)) {
                this.updateReportDefinitionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupdateReportDefinitionOperationCompleted);
            }
            this.InvokeAsync("updateReportDefinition", new object[] {
                        reportAbsPath,
                        newReportDefn,
                        userID,
                        password}, this.updateReportDefinitionOperationCompleted, userState);
        }
        
        private void OnupdateReportDefinitionOperationCompleted(object arg) {
            if ((this.updateReportDefinitionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateReportDefinitionCompleted(this, new updateReportDefinitionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateReportDefinitionInSessionReturn")]
        public bool updateReportDefinitionInSession(string reportAbsPath, ReportDefinition newReportDefn, string bipSessionToken) {
            object[] results = this.Invoke("updateReportDefinitionInSession", new object[] {
                        reportAbsPath,
                        newReportDefn,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void updateReportDefinitionInSessionAsync(string reportAbsPath, ReportDefinition newReportDefn, string bipSessionToken) {
            this.updateReportDefinitionInSessionAsync(reportAbsPath, newReportDefn, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void updateReportDefinitionInSessionAsync(string reportAbsPath, ReportDefinition newReportDefn, string bipSessionToken, object userState) {
            if ((this.updateReportDefinitionInSessionOperationCompleted == null)) {
                this.updateReportDefinitionInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupdateReportDefinitionInSessionOperationCompleted);
            }
            this.InvokeAsync("updateReportDefinitionInSession", new object[] {
                        reportAbsPath,
                        newReportDefn,
                        bipSessionToken}, this.updateReportDefinitionInSessionOperationCompleted, userState);
        }
        
        private void OnupdateReportDefinitionInSessionOperationCompleted(object arg) {
            if ((this.updateReportDefinitionInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateReportDefinitionInSessionCompleted(this, new updateReportDefinitionInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadTemplateForReportReturn")]
        public bool uploadTemplateForReport(string reportAbsolutePath, string templateName, string templateType, string locale, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string userID, string password) {
            object[] results = this.Invoke("uploadTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateName,
                        templateType,
                        locale,
                        templateData,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void uploadTemplateForReportAsync(string reportAbsolutePath, string templateName, string templateType, string locale, byte[] templateData, string userID, string password) {
            this.uploadTemplateForReportAsync(reportAbsolutePath, templateName, templateType, locale, templateData, userID, password, null);
        }
        
        /// <remarks/>
        public void uploadTemplateForReportAsync(string reportAbsolutePath, string templateName, string templateType, string locale, byte[] templateData, string userID, string password, object userState) {
            if ((this.uploadTemplateForReportOperationCompleted == null)) {
                this.uploadTemplateForReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadTemplateForReportOperationCompleted);
            }
            this.InvokeAsync("uploadTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateName,
                        templateType,
                        locale,
                        templateData,
                        userID,
                        password}, this.uploadTemplateForReportOperationCompleted, userState);
        }
        
        private void OnuploadTemplateForReportOperationCompleted(object arg) {
            if ((this.uploadTemplateForReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadTemplateForReportCompleted(this, new uploadTemplateForReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadTemplateForReportInSessionReturn")]
        public bool uploadTemplateForReportInSession(string reportAbsolutePath, string templateName, string templateType, string locale, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string bipSessionToken) {
            object[] results = this.Invoke("uploadTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateName,
                        templateType,
                        locale,
                        templateData,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void uploadTemplateForReportInSessionAsync(string reportAbsolutePath, string templateName, string templateType, string locale, byte[] templateData, string bipSessionToken) {
            this.uploadTemplateForReportInSessionAsync(reportAbsolutePath, templateName, templateType, locale, templateData, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void uploadTemplateForReportInSessionAsync(string reportAbsolutePath, string templateName, string templateType, string locale, byte[] templateData, string bipSessionToken, object userState) {
            if ((this.uploadTemplateForReportInSessionOperationCompleted == null)) {
                this.uploadTemplateForReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadTemplateForReportInSessionOperationCompleted);
            }
            this.InvokeAsync("uploadTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateName,
                        templateType,
                        locale,
                        templateData,
                        bipSessionToken}, this.uploadTemplateForReportInSessionOperationCompleted, userState);
        }
        
        private void OnuploadTemplateForReportInSessionOperationCompleted(object arg) {
            if ((this.uploadTemplateForReportInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadTemplateForReportInSessionCompleted(this, new uploadTemplateForReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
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
        
        /// <remarks/>
        public void updateTemplateForReportAsync(string reportAbsolutePath, string templateName, string locale, byte[] templateData, string userID, string password) {
            this.updateTemplateForReportAsync(reportAbsolutePath, templateName, locale, templateData, userID, password, null);
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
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
        
        /// <remarks/>
        public void updateTemplateForReportInSessionAsync(string reportAbsolutePath, string templateName, string locale, byte[] templateData, string bipSessionToken) {
            this.updateTemplateForReportInSessionAsync(reportAbsolutePath, templateName, locale, templateData, bipSessionToken, null);
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("removeTemplateForReportReturn")]
        public bool removeTemplateForReport(string reportAbsolutePath, string templateFileName, string userID, string password) {
            object[] results = this.Invoke("removeTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void removeTemplateForReportAsync(string reportAbsolutePath, string templateFileName, string userID, string password) {
            this.removeTemplateForReportAsync(reportAbsolutePath, templateFileName, userID, password, null);
        }
        
        /// <remarks/>
        public void removeTemplateForReportAsync(string reportAbsolutePath, string templateFileName, string userID, string password, object userState) {
            if ((this.removeTemplateForReportOperationCompleted == null)) {
                this.removeTemplateForReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnremoveTemplateForReportOperationCompleted);
            }
            this.InvokeAsync("removeTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        userID,
                        password}, this.removeTemplateForReportOperationCompleted, userState);
        }
        
        private void OnremoveTemplateForReportOperationCompleted(object arg) {
            if ((this.removeTemplateForReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.removeTemplateForReportCompleted(this, new removeTemplateForReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("removeTemplateForReportInSessionReturn")]
        public bool removeTemplateForReportInSession(string reportAbsolutePath, string templateFileName, string bipSessionToken) {
            object[] results = this.Invoke("removeTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void removeTemplateForReportInSessionAsync(string reportAbsolutePath, string templateFileName, string bipSessionToken) {
            this.removeTemplateForReportInSessionAsync(reportAbsolutePath, templateFileName, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void removeTemplateForReportInSessionAsync(string reportAbsolutePath, string templateFileName, string bipSessionToken, object userState) {
            if ((this.removeTemplateForReportInSessionOperationCompleted == null)) {
                this.removeTemplateForReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnremoveTemplateForReportInSessionOperationCompleted);
            }
            this.InvokeAsync("removeTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        bipSessionToken}, this.removeTemplateForReportInSessionOperationCompleted, userState);
        }
        
        private void OnremoveTemplateForReportInSessionOperationCompleted(object arg) {
            if ((this.removeTemplateForReportInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.removeTemplateForReportInSessionCompleted(this, new removeTemplateForReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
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
        
        /// <remarks/>
        public void uploadXLIFFForReportAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string userID, string password) {
            this.uploadXLIFFForReportAsync(reportAbsolutePath, xliffData, layoutFileName, locale, userID, password, null);
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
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
        
        /// <remarks/>
        public void updateXLIFFForReportInSessionAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string bipSessionToken) {
            this.updateXLIFFForReportInSessionAsync(reportAbsolutePath, xliffData, layoutFileName, locale, bipSessionToken, null);
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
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
        
        /// <remarks/>
        public void updateXLIFFForReportAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string userID, string password) {
            this.updateXLIFFForReportAsync(reportAbsolutePath, xliffData, layoutFileName, locale, userID, password, null);
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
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
        
        /// <remarks/>
        public void uploadXLIFFForReportInSessionAsync(string reportAbsolutePath, byte[] xliffData, string layoutFileName, string locale, string bipSessionToken) {
            this.uploadXLIFFForReportInSessionAsync(reportAbsolutePath, xliffData, layoutFileName, locale, bipSessionToken, null);
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadReportDataChunkReturn")]
        public string uploadReportDataChunk(string fileID, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] reportDataChunk, string reportRawDataChunk, string userID, string password) {
            object[] results = this.Invoke("uploadReportDataChunk", new object[] {
                        fileID,
                        reportDataChunk,
                        reportRawDataChunk,
                        userID,
                        password});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void uploadReportDataChunkAsync(string fileID, byte[] reportDataChunk, string reportRawDataChunk, string userID, string password) {
            this.uploadReportDataChunkAsync(fileID, reportDataChunk, reportRawDataChunk, userID, password, null);
        }
        
        /// <remarks/>
        public void uploadReportDataChunkAsync(string fileID, byte[] reportDataChunk, string reportRawDataChunk, string userID, string password, object userState) {
            if ((this.uploadReportDataChunkOperationCompleted == null)) {
                this.uploadReportDataChunkOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadReportDataChunkOperationCompleted);
            }
            this.InvokeAsync("uploadReportDataChunk", new object[] {
                        fileID,
                        reportDataChunk,
                        reportRawDataChunk,
                        userID,
                        password}, this.uploadReportDataChunkOperationCompleted, userState);
        }
        
        private void OnuploadReportDataChunkOperationCompleted(object arg) {
            if ((this.uploadReportDataChunkCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadReportDataChunkCompleted(this, new uploadReportDataChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadReportDataChunkInSessionReturn")]
        public string uploadReportDataChunkInSession(string fileID, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] reportDataChunk, string reportRawDataChunk, string bipSessionToken) {
            object[] results = this.Invoke("uploadReportDataChunkInSession", new object[] {
                        fileID,
                        reportDataChunk,
                        reportRawDataChunk,
                        bipSessionToken});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void uploadReportDataChunkInSessionAsync(string fileID, byte[] reportDataChunk, string reportRawDataChunk, string bipSessionToken) {
            this.uploadReportDataChunkInSessionAsync(fileID, reportDataChunk, reportRawDataChunk, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void uploadReportDataChunkInSessionAsync(string fileID, byte[] reportDataChunk, string reportRawDataChunk, string bipSessionToken, object userState) {
            if ((this.uploadReportDataChunkInSessionOperationCompleted == null)) {
                this.uploadReportDataChunkInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadReportDataChunkInSessionOperationCompleted);
            }
            this.InvokeAsync("uploadReportDataChunkInSession", new object[] {
                        fileID,
                        reportDataChunk,
                        reportRawDataChunk,
                        bipSessionToken}, this.uploadReportDataChunkInSessionOperationCompleted, userState);
        }
        
        private void OnuploadReportDataChunkInSessionOperationCompleted(object arg) {
            if ((this.uploadReportDataChunkInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadReportDataChunkInSessionCompleted(this, new uploadReportDataChunkInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("downloadReportDataChunkReturn")]
        public ReportDataChunk downloadReportDataChunk(string fileID, int beginIdx, int size, string userID, string password) {
            object[] results = this.Invoke("downloadReportDataChunk", new object[] {
                        fileID,
                        beginIdx,
                        size,
                        userID,
                        password});
            return ((ReportDataChunk)(results[0]));
        }
        
        /// <remarks/>
        public void downloadReportDataChunkAsync(string fileID, int beginIdx, int size, string userID, string password) {
            this.downloadReportDataChunkAsync(fileID, beginIdx, size, userID, password, null);
        }
        
        /// <remarks/>
        public void downloadReportDataChunkAsync(string fileID, int beginIdx, int size, string userID, string password, object userState) {
            if ((this.downloadReportDataChunkOperationCompleted == null)) {
                this.downloadReportDataChunkOperationCompleted = new System.Threading.SendOrPostCallback(this.OndownloadReportDataChunkOperationCompleted);
            }
            this.InvokeAsync("downloadReportDataChunk", new object[] {
                        fileID,
                        beginIdx,
                        size,
                        userID,
                        password}, this.downloadReportDataChunkOperationCompleted, userState);
        }
        
        private void OndownloadReportDataChunkOperationCompleted(object arg) {
            if ((this.downloadReportDataChunkCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.downloadReportDataChunkCompleted(this, new downloadReportDataChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/v2", ResponseNamespace="http://xmlns.oracle.com/oxp/service/v2", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("downloadReportDataChunkInSessionReturn")]
        public ReportDataChunk downloadReportDataChunkInSession(string fileID, int beginIdx, int size, string bipSessionToken) {
            object[] results = this.Invoke("downloadReportDataChunkInSession", new object[] {
                        fileID,
                        beginIdx,
                        size,
                        bipSessionToken});
            return ((ReportDataChunk)(results[0]));
        }
        
        /// <remarks/>
        public void downloadReportDataChunkInSessionAsync(string fileID, int beginIdx, int size, string bipSessionToken) {
            this.downloadReportDataChunkInSessionAsync(fileID, beginIdx, size, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void downloadReportDataChunkInSessionAsync(string fileID, int beginIdx, int size, string bipSessionToken, object userState) {
            if ((this.downloadReportDataChunkInSessionOperationCompleted == null)) {
                this.downloadReportDataChunkInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OndownloadReportDataChunkInSessionOperationCompleted);
            }
            this.InvokeAsync("downloadReportDataChunkInSession", new object[] {
                        fileID,
                        beginIdx,
                        size,
                        bipSessionToken}, this.downloadReportDataChunkInSessionOperationCompleted, userState);
        }
        
        private void OndownloadReportDataChunkInSessionOperationCompleted(object arg) {
            if ((this.downloadReportDataChunkInSessionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.downloadReportDataChunkInSessionCompleted(this, new downloadReportDataChunkInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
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
}

#pragma warning restore 1591
