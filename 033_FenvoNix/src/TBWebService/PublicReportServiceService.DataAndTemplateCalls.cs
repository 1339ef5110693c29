#pragma warning disable 1591

namespace FenvoNix.TBWebService {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("downloadReportDataChunkReturn")]
        public ReportDataChunk downloadReportDataChunk(string fileID, int beginIdx, int size) {
            // Invoke finds this operation's SOAP metadata by the string name, so the string must
            // stay equal to the C# method name. The array is serialized by position into the
            // wrapped request element in the RequestNamespace, so its order must match the
            // parameter list: fileID, then beginIdx, then size. A SOAP fault returned by the
            // server is thrown here as a SoapException rather than returned.
            object[] results = this.Invoke("downloadReportDataChunk", new object[] {
                        fileID,
                        beginIdx,
                        size});
            // results[0] holds the deserialized downloadReportDataChunkReturn element, which is
            // this operation's only output. The cast to ReportDataChunk depends on the return
            // XmlElement mapping declared on the method.
            return ((ReportDataChunk)(results[0]));
        }

        /// <remarks/>
        public void downloadReportDataChunkAsync(string fileID, int beginIdx, int size) {
            // Forwards with a null userState, so completion handlers see UserState as null and
            // cannot use it to tell overlapping calls apart.
            this.downloadReportDataChunkAsync(fileID, beginIdx, size, null);
        }

        /// <remarks/>
        public void downloadReportDataChunkAsync(string fileID, int beginIdx, int size, object userState) {
            // The completion delegate is created on the first async call and stored in a field.
            // Later calls reuse that SendOrPostCallback instead of allocating a new one each time.
            if ((this.downloadReportDataChunkOperationCompleted == null)) {
                this.downloadReportDataChunkOperationCompleted = new System.Threading.SendOrPostCallback(this.OndownloadReportDataChunkOperationCompleted);
            }
            // InvokeAsync returns at once. The response is later delivered to the callback through
            // an AsyncOperation created for userState, which posts to the SynchronizationContext
            // that was current at this call, such as the UI thread in WinForms or WPF.
            this.InvokeAsync("downloadReportDataChunk", new object[] {
                        fileID,
                        beginIdx,
                        size}, this.downloadReportDataChunkOperationCompleted, userState);
        }

        /// <summary>
        /// Runs on the context captured by InvokeAsync, with the InvokeCompletedEventArgs it built.
        /// Results, Error, Cancelled and UserState are copied unchanged into the typed event args,
        /// so a failure or cancellation reaches handlers in place of a result.
        /// </summary>
        private void OndownloadReportDataChunkOperationCompleted(object arg) {
            // If no handler is attached, the outcome of the call, including any error, is dropped
            // without notice.
            if ((this.downloadReportDataChunkCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The sender is this client instance. UserState is the object passed to the Async
                // overload, or null when the shorter overload was used.
                this.downloadReportDataChunkCompletedHandlers(this, new downloadReportDataChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadReportReturn")]
        public string uploadReport(string reportName, string folderAbsolutePathURL, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] reportZippedData, string userID, string password) {
            // The upload takes five arguments in the order reportName, folderAbsolutePathURL,
            // reportZippedData, userID, password. Because the base64Binary attribute on
            // reportZippedData is part of the method metadata, the bytes travel as base64 text;
            // for example, 3 bytes become 4 characters and 10 bytes become 16. Swapping two string
            // entries in this array would still compile but would send the values under the wrong
            // element names.
            object[] results = this.Invoke("uploadReport", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        reportZippedData,
                        userID,
                        password});
            // The uploadReportReturn element is read back as a string; the cast assumes the
            // serializer produced a string for results[0].
            return ((string)(results[0]));
        }

        /// <remarks/>
        public void uploadReportAsync(string reportName, string folderAbsolutePathURL, byte[] reportZippedData, string userID, string password) {
            // Same argument order as the blocking upload, with a null userState appended.
            this.uploadReportAsync(reportName, folderAbsolutePathURL, reportZippedData, userID, password, null);
        }

        /// <remarks/>
        public void uploadReportAsync(string reportName, string folderAbsolutePathURL, byte[] reportZippedData, string userID, string password, object userState) {
            // The stored callback is specific to this operation, so its completions are routed
            // only to OnuploadReportOperationCompleted.
            if ((this.uploadReportOperationCompleted == null)) {
                this.uploadReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadReportOperationCompleted);
            }
            // The byte array is handed to InvokeAsync by reference, so it should stay unchanged
            // until the request has been sent.
            this.InvokeAsync("uploadReport", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        reportZippedData,
                        userID,
                        password}, this.uploadReportOperationCompleted, userState);
        }

        /// <summary>
        /// Receives the upload outcome on the captured context. Its Results array has the same
        /// layout as the blocking call's, with the returned string at index 0.
        /// </summary>
        private void OnuploadReportOperationCompleted(object arg) {
            // Without a subscriber the upload still runs on the server, but its returned string
            // and any error go unseen.
            if ((this.uploadReportCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the outcome in uploadReportCompletedEventArgs so that handlers receive the
                // operation-specific type.
                this.uploadReportCompletedHandlers(this, new uploadReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadReportInSessionReturn")]
        public string uploadReportInSession(string reportName, string folderAbsolutePathURL, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] reportZippedData, string bipSessionToken) {
            // The session form replaces userID and password with the single bipSessionToken, which
            // goes last. The four values must keep the order reportName, folderAbsolutePathURL,
            // reportZippedData, bipSessionToken, and the zipped bytes are again sent as base64
            // text.
            object[] results = this.Invoke("uploadReportInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        reportZippedData,
                        bipSessionToken});
            // Returns the uploadReportInSessionReturn string taken from the first result slot.
            return ((string)(results[0]));
        }

        /// <remarks/>
        public void uploadReportInSessionAsync(string reportName, string folderAbsolutePathURL, byte[] reportZippedData, string bipSessionToken) {
            // Passes a null userState, so handlers cannot tell concurrent session uploads apart
            // through UserState.
            this.uploadReportInSessionAsync(reportName, folderAbsolutePathURL, reportZippedData, bipSessionToken, null);
        }

        /// <remarks/>
        public void uploadReportInSessionAsync(string reportName, string folderAbsolutePathURL, byte[] reportZippedData, string bipSessionToken, object userState) {
            // The callback is created once on the first async session upload and is reused by
            // every later one on this client.
            if ((this.uploadReportInSessionOperationCompleted == null)) {
                this.uploadReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadReportInSessionOperationCompleted);
            }
            // Same wire request as the blocking session upload. Control returns before the server
            // answers, and the result arrives through the stored callback.
            this.InvokeAsync("uploadReportInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        reportZippedData,
                        bipSessionToken}, this.uploadReportInSessionOperationCompleted, userState);
        }

        /// <summary>
        /// Converts the generic completion data into uploadReportInSessionCompletedEventArgs, but
        /// only when a handler is attached.
        /// </summary>
        private void OnuploadReportInSessionOperationCompleted(object arg) {
            if ((this.uploadReportInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error, Cancelled and UserState pass through untouched, so a fault or
                // cancellation is reported to the handler rather than thrown.
                this.uploadReportInSessionCompletedHandlers(this, new uploadReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteReportInSessionReturn")]
        public bool deleteReportInSession(string reportAbsolutePath, string bipSessionToken) {
            // Sends reportAbsolutePath and then bipSessionToken. Only this session form of report
            // deletion is offered by this class.
            object[] results = this.Invoke("deleteReportInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken});
            // Unboxes results[0] as a bool. This needs the deserializer to have produced a boolean
            // value from the deleteReportInSessionReturn element.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void deleteReportInSessionAsync(string reportAbsolutePath, string bipSessionToken) {
            // Forwards with a null userState.
            this.deleteReportInSessionAsync(reportAbsolutePath, bipSessionToken, null);
        }

        /// <remarks/>
        public void deleteReportInSessionAsync(string reportAbsolutePath, string bipSessionToken, object userState) {
            // The callback is created on first use and reused, like the other operations'
            // callbacks.
            if ((this.deleteReportInSessionOperationCompleted == null)) {
                this.deleteReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteReportInSessionOperationCompleted);
            }
            // Completion is reported through OndeleteReportInSessionOperationCompleted on the
            // context captured here.
            this.InvokeAsync("deleteReportInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken}, this.deleteReportInSessionOperationCompleted, userState);
        }

        /// <summary>
        /// Receives the delete result. The boolean sits boxed at index 0 of Results when the call
        /// succeeded.
        /// </summary>
        private void OndeleteReportInSessionOperationCompleted(object arg) {
            if ((this.deleteReportInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers get deleteReportInSessionCompletedEventArgs carrying the raw results
                // together with any error or cancellation flag.
                this.deleteReportInSessionCompletedHandlers(this, new deleteReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteFolderReturn")]
        public bool deleteFolder(string folderAbsolutePath, string userID, string password) {
            // The credential form of folder deletion sends folderAbsolutePath, userID and password
            // in that order. The user name and password are placed in the SOAP body as ordinary
            // elements rather than in any header.
            object[] results = this.Invoke("deleteFolder", new object[] {
                        folderAbsolutePath,
                        userID,
                        password});
            // The deleteFolderReturn boolean is unboxed from the first result.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void deleteFolderAsync(string folderAbsolutePath, string userID, string password) {
            // Appends a null userState and delegates to the full overload.
            this.deleteFolderAsync(folderAbsolutePath, userID, password, null);
        }

        /// <remarks/>
        public void deleteFolderAsync(string folderAbsolutePath, string userID, string password, object userState) {
            // The folder-deletion callback field is filled on the first async call.
            if ((this.deleteFolderOperationCompleted == null)) {
                this.deleteFolderOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteFolderOperationCompleted);
            }
            // Argument order matches the blocking deleteFolder, followed by the stored callback
            // and the caller's userState.
            this.InvokeAsync("deleteFolder", new object[] {
                        folderAbsolutePath,
                        userID,
                        password}, this.deleteFolderOperationCompleted, userState);
        }

        /// <summary>
        /// Dispatches the folder-deletion outcome only when a handler is attached.
        /// </summary>
        private void OndeleteFolderOperationCompleted(object arg) {
            if ((this.deleteFolderCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the outcome in deleteFolderCompletedEventArgs for subscribers.
                this.deleteFolderCompletedHandlers(this, new deleteFolderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteFolderInSessionReturn")]
        public bool deleteFolderInSession(string folderAbsolutePath, string bipSessionToken) {
            // The session variant of folder deletion sends folderAbsolutePath and then
            // bipSessionToken.
            object[] results = this.Invoke("deleteFolderInSession", new object[] {
                        folderAbsolutePath,
                        bipSessionToken});
            // Unboxes the deleteFolderInSessionReturn boolean from results[0].
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void deleteFolderInSessionAsync(string folderAbsolutePath, string bipSessionToken) {
            // Delegates with a null userState.
            this.deleteFolderInSessionAsync(folderAbsolutePath, bipSessionToken, null);
        }

        /// <remarks/>
        public void deleteFolderInSessionAsync(string folderAbsolutePath, string bipSessionToken, object userState) {
            // Lazily creates and keeps the callback for session folder deletion.
            if ((this.deleteFolderInSessionOperationCompleted == null)) {
                this.deleteFolderInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteFolderInSessionOperationCompleted);
            }
            // Starts the session folder deletion without blocking the caller.
            this.InvokeAsync("deleteFolderInSession", new object[] {
                        folderAbsolutePath,
                        bipSessionToken}, this.deleteFolderInSessionOperationCompleted, userState);
        }

        /// <summary>
        /// The completion path mirrors deleteFolder's but raises
        /// deleteFolderInSessionCompletedEventArgs.
        /// </summary>
        private void OndeleteFolderInSessionOperationCompleted(object arg) {
            if ((this.deleteFolderInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Sender, results, error, cancellation and state are forwarded as received.
                this.deleteFolderInSessionCompletedHandlers(this, new deleteFolderInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getTemplateReturn", DataType="base64Binary")]
        public byte[] getTemplate(string reportAbsolutePath, string templateID, string locale, string userID, string password) {
            // Requests a template by report path, templateID and locale, authenticated by userID
            // and password, in that order. The return attribute marks getTemplateReturn as
            // base64Binary, so the base64 text in the response is decoded back into bytes before
            // results[0] is filled.
            object[] results = this.Invoke("getTemplate", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        userID,
                        password});
            // The decoded template bytes come back as the byte array in the first result.
            return ((byte[])(results[0]));
        }

        /// <remarks/>
        public void getTemplateAsync(string reportAbsolutePath, string templateID, string locale, string userID, string password) {
            // Same five arguments, with a null userState appended.
            this.getTemplateAsync(reportAbsolutePath, templateID, locale, userID, password, null);
        }

        /// <remarks/>
        public void getTemplateAsync(string reportAbsolutePath, string templateID, string locale, string userID, string password, object userState) {
            // Creates the template callback on the first async call and keeps it for reuse.
            if ((this.getTemplateOperationCompleted == null)) {
                this.getTemplateOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetTemplateOperationCompleted);
            }
            // Template bytes are delivered later through OngetTemplateOperationCompleted rather
            // than returned here.
            this.InvokeAsync("getTemplate", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        userID,
                        password}, this.getTemplateOperationCompleted, userState);
        }

        /// <summary>
        /// Receives the template result, with the decoded byte array at index 0 of Results when the
        /// call succeeded.
        /// </summary>
        private void OngetTemplateOperationCompleted(object arg) {
            if ((this.getTemplateCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises getTemplateCompletedEventArgs so that handlers see the template-specific
                // argument type.
                this.getTemplateCompletedHandlers(this, new getTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportSampleDataReturn", DataType="base64Binary")]
        public byte[] getReportSampleData(string reportAbsolutePath, string userID, string password) {
            // Fetches sample data for the report at reportAbsolutePath with credentials. The
            // response element getReportSampleDataReturn is declared base64Binary and is decoded
            // to bytes.
            object[] results = this.Invoke("getReportSampleData", new object[] {
                        reportAbsolutePath,
                        userID,
                        password});
            // Returns the decoded sample-data bytes from the first result.
            return ((byte[])(results[0]));
        }

        /// <remarks/>
        public void getReportSampleDataAsync(string reportAbsolutePath, string userID, string password) {
            // Forwards with a null userState.
            this.getReportSampleDataAsync(reportAbsolutePath, userID, password, null);
        }

        /// <remarks/>
        public void getReportSampleDataAsync(string reportAbsolutePath, string userID, string password, object userState) {
            // The sample-data callback is created once per client and then reused.
            if ((this.getReportSampleDataOperationCompleted == null)) {
                this.getReportSampleDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportSampleDataOperationCompleted);
            }
            // Starts the sample-data request and returns immediately.
            this.InvokeAsync("getReportSampleData", new object[] {
                        reportAbsolutePath,
                        userID,
                        password}, this.getReportSampleDataOperationCompleted, userState);
        }

        /// <summary>
        /// Handles sample-data completion on the captured context, but only when a subscriber
        /// exists.
        /// </summary>
        private void OngetReportSampleDataOperationCompleted(object arg) {
            if ((this.getReportSampleDataCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers receive getReportSampleDataCompletedEventArgs built from the generic
                // completion data.
                this.getReportSampleDataCompletedHandlers(this, new getReportSampleDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportSampleDataInSessionReturn", DataType="base64Binary")]
        public byte[] getReportSampleDataInSession(string reportAbsolutePath, string bipSessionToken) {
            // Session form of the sample-data request, sending reportAbsolutePath and then
            // bipSessionToken.
            object[] results = this.Invoke("getReportSampleDataInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken});
            // The bytes decoded from getReportSampleDataInSessionReturn are returned as they are.
            return ((byte[])(results[0]));
        }

        /// <remarks/>
        public void getReportSampleDataInSessionAsync(string reportAbsolutePath, string bipSessionToken) {
            // Delegates with a null userState.
            this.getReportSampleDataInSessionAsync(reportAbsolutePath, bipSessionToken, null);
        }

        /// <remarks/>
        public void getReportSampleDataInSessionAsync(string reportAbsolutePath, string bipSessionToken, object userState) {
            // Lazily creates the callback for session sample-data calls.
            if ((this.getReportSampleDataInSessionOperationCompleted == null)) {
                this.getReportSampleDataInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportSampleDataInSessionOperationCompleted);
            }
            // The asynchronous session sample-data request keeps the same two-argument order as
            // the blocking call.
            this.InvokeAsync("getReportSampleDataInSession", new object[] {
                        reportAbsolutePath,
                        bipSessionToken}, this.getReportSampleDataInSessionOperationCompleted, userState);
        }

        /// <summary>
        /// Re-raises session sample-data completion only when a handler is attached.
        /// </summary>
        private void OngetReportSampleDataInSessionOperationCompleted(object arg) {
            if ((this.getReportSampleDataInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the outcome in getReportSampleDataInSessionCompletedEventArgs.
                this.getReportSampleDataInSessionCompletedHandlers(this, new getReportSampleDataInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getXDOSchemaReturn", DataType="base64Binary")]
        public byte[] getXDOSchema(string reportAbsolutePath, string locale, string userID, string password) {
            // Requests getXDOSchema with reportAbsolutePath, locale, userID and password, in that
            // order. The return element is base64Binary, so its text is decoded into bytes.
            object[] results = this.Invoke("getXDOSchema", new object[] {
                        reportAbsolutePath,
                        locale,
                        userID,
                        password});
            // Returns the decoded schema bytes taken from results[0].
            return ((byte[])(results[0]));
        }

        /// <remarks/>
        public void getXDOSchemaAsync(string reportAbsolutePath, string locale, string userID, string password) {
            // Forwards with a null userState.
            this.getXDOSchemaAsync(reportAbsolutePath, locale, userID, password, null);
        }

        /// <remarks/>
        public void getXDOSchemaAsync(string reportAbsolutePath, string locale, string userID, string password, object userState) {
            // The schema callback is stored on first use so that later async schema calls share
            // it.
            if ((this.getXDOSchemaOperationCompleted == null)) {
                this.getXDOSchemaOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetXDOSchemaOperationCompleted);
            }
            // Control returns at once; the schema bytes reach OngetXDOSchemaOperationCompleted
            // later.
            this.InvokeAsync("getXDOSchema", new object[] {
                        reportAbsolutePath,
                        locale,
                        userID,
                        password}, this.getXDOSchemaOperationCompleted, userState);
        }

        /// <summary>
        /// Passes the schema result on to handlers; it is discarded when none are attached.
        /// </summary>
        private void OngetXDOSchemaOperationCompleted(object arg) {
            if ((this.getXDOSchemaCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers receive getXDOSchemaCompletedEventArgs.
                this.getXDOSchemaCompletedHandlers(this, new getXDOSchemaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getXDOSchemaInSessionReturn", DataType="base64Binary")]
        public byte[] getXDOSchemaInSession(string reportAbsolutePath, string locale, string bipSessionToken) {
            // Session form of getXDOSchema, in which bipSessionToken replaces the two credential
            // arguments and follows locale.
            object[] results = this.Invoke("getXDOSchemaInSession", new object[] {
                        reportAbsolutePath,
                        locale,
                        bipSessionToken});
            // The decoded bytes of getXDOSchemaInSessionReturn are returned from the first result.
            return ((byte[])(results[0]));
        }

        /// <remarks/>
        public void getXDOSchemaInSessionAsync(string reportAbsolutePath, string locale, string bipSessionToken) {
            // Appends a null userState.
            this.getXDOSchemaInSessionAsync(reportAbsolutePath, locale, bipSessionToken, null);
        }

        /// <remarks/>
        public void getXDOSchemaInSessionAsync(string reportAbsolutePath, string locale, string bipSessionToken, object userState) {
            // Creates and keeps the callback for session schema calls.
            if ((this.getXDOSchemaInSessionOperationCompleted == null)) {
                this.getXDOSchemaInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetXDOSchemaInSessionOperationCompleted);
            }
            // Starts the session schema request with the same argument order as the blocking form.
            this.InvokeAsync("getXDOSchemaInSession", new object[] {
                        reportAbsolutePath,
                        locale,
                        bipSessionToken}, this.getXDOSchemaInSessionOperationCompleted, userState);
        }

        /// <summary>
        /// Re-raises session schema completion only when a subscriber exists.
        /// </summary>
        private void OngetXDOSchemaInSessionOperationCompleted(object arg) {
            if ((this.getXDOSchemaInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the outcome in getXDOSchemaInSessionCompletedEventArgs.
                this.getXDOSchemaInSessionCompletedHandlers(this, new getXDOSchemaInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getTemplateInSessionReturn", DataType="base64Binary")]
        public byte[] getTemplateInSession(string reportAbsolutePath, string templateID, string locale, string bipSessionToken) {
            // Session form of getTemplate, sending reportAbsolutePath, templateID, locale and then
            // bipSessionToken.
            object[] results = this.Invoke("getTemplateInSession", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        bipSessionToken});
            // Returns the template bytes decoded from getTemplateInSessionReturn.
            return ((byte[])(results[0]));
        }

        /// <remarks/>
        public void getTemplateInSessionAsync(string reportAbsolutePath, string templateID, string locale, string bipSessionToken) {
            // Forwards with a null userState.
            this.getTemplateInSessionAsync(reportAbsolutePath, templateID, locale, bipSessionToken, null);
        }

        /// <remarks/>
        public void getTemplateInSessionAsync(string reportAbsolutePath, string templateID, string locale, string bipSessionToken, object userState) {
            // The session-template callback is created on the first async call and reused
            // afterwards.
            if ((this.getTemplateInSessionOperationCompleted == null)) {
                this.getTemplateInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetTemplateInSessionOperationCompleted);
            }
            // The template bytes arrive later through OngetTemplateInSessionOperationCompleted.
            this.InvokeAsync("getTemplateInSession", new object[] {
                        reportAbsolutePath,
                        templateID,
                        locale,
                        bipSessionToken}, this.getTemplateInSessionOperationCompleted, userState);
        }

        /// <summary>
        /// Dispatches session-template completion only when a handler is attached.
        /// </summary>
        private void OngetTemplateInSessionOperationCompleted(object arg) {
            if ((this.getTemplateInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers receive getTemplateInSessionCompletedEventArgs.
                this.getTemplateInSessionCompletedHandlers(this, new getTemplateInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("createReportWithDataModelReturn")]
        public string createReportWithDataModel(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string XLIFFFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] XLIFFData, bool updateFlag, string userID, string password) {
            // Sends ten values in signature order. templateData and XLIFFData are base64 encoded
            // through their parameter attributes, and updateFlag is written as the text true or
            // false. Several neighbouring entries are strings, so swapping two of them, such as
            // dataModelURL and templateFileName, would still compile but would put each value
            // under the wrong element name.
            object[] results = this.Invoke("createReportWithDataModel", new object[] {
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
            // The createReportWithDataModelReturn string comes back in the first result slot.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportWithDataModelAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string userID, string password) {
            // Forwards all ten arguments unchanged, with a null userState appended.
            this.createReportWithDataModelAsync(reportName, folderAbsolutePathURL, dataModelURL, templateFileName, templateData, XLIFFFileName, XLIFFData, updateFlag, userID, password, null);
        }
        
        /// <remarks/>
        public void createReportWithDataModelAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string userID, string password, object userState) {
            // Creates the report-creation callback on first use and keeps it in its field.
            if ((this.createReportWithDataModelOperationCompleted == null)) {
                this.createReportWithDataModelOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportWithDataModelOperationCompleted);
            }
            // Both byte arrays are held by reference until the asynchronous request is serialized,
            // so callers should not modify them before completion.
            this.InvokeAsync("createReportWithDataModel", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        dataModelURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        userID,
                        password}, this.createReportWithDataModelOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the report-creation outcome, with the returned string at index 0 of Results
        /// when the call succeeded.
        /// </summary>
        private void OncreateReportWithDataModelOperationCompleted(object arg) {
            // When no handler is attached, the server-side creation still happens, but its
            // returned string and any error go unseen.
            if ((this.createReportWithDataModelCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the outcome in createReportWithDataModelCompletedEventArgs for
                // subscribers.
                this.createReportWithDataModelCompletedHandlers(this, new createReportWithDataModelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("createReportWithDataModelInSessionReturn")]
        public string createReportWithDataModelInSession(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string XLIFFFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] XLIFFData, bool updateFlag, string bipSessionToken) {
            // Session form of report creation. It sends the same first eight values as the
            // credential form, then bipSessionToken in place of userID and password, and the two
            // byte arrays are again base64 encoded.
            object[] results = this.Invoke("createReportWithDataModelInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        dataModelURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        bipSessionToken});
            // Returns the createReportWithDataModelInSessionReturn string from results[0].
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportWithDataModelInSessionAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string bipSessionToken) {
            // Forwards the nine arguments with a null userState.
            this.createReportWithDataModelInSessionAsync(reportName, folderAbsolutePathURL, dataModelURL, templateFileName, templateData, XLIFFFileName, XLIFFData, updateFlag, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void createReportWithDataModelInSessionAsync(string reportName, string folderAbsolutePathURL, string dataModelURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string bipSessionToken, object userState) {
            // Lazily creates the callback for session report creation.
            if ((this.createReportWithDataModelInSessionOperationCompleted == null)) {
                this.createReportWithDataModelInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportWithDataModelInSessionOperationCompleted);
            }
            // Starts the session creation request; argument order must match the blocking
            // InSession method exactly.
            this.InvokeAsync("createReportWithDataModelInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        dataModelURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        bipSessionToken}, this.createReportWithDataModelInSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Re-raises session report-creation completion only when a handler is attached.
        /// </summary>
        private void OncreateReportWithDataModelInSessionOperationCompleted(object arg) {
            if ((this.createReportWithDataModelInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Handlers receive createReportWithDataModelInSessionCompletedEventArgs with the
                // results, error, cancellation flag and userState passed through.
                this.createReportWithDataModelInSessionCompletedHandlers(this, new createReportWithDataModelInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}

#pragma warning restore 1591
