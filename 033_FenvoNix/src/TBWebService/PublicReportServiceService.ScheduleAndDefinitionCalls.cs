/*
 * Exposes report-service SOAP operations as methods of the client proxy: deleting scheduled
 * reports and their history, creating reports and folders, updating report definitions, uploading
 * and removing templates, and uploading data chunks. Most operations have a blocking method that
 * calls Invoke and casts results[0], plus an event-based form. In that form an Async overload
 * lazily builds a SendOrPostCallback and passes it to InvokeAsync along with the arguments and a
 * user state. When the call finishes, the matching On...OperationCompleted method wraps the
 * InvokeCompletedEventArgs in an operation-specific args object and raises the handler field that
 * the event accessors maintain. Many operations come in pairs, one taking userID and password and
 * an InSession twin taking bipSessionToken in their place.
 */
namespace FenvoNix.TBWebService
{
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public void resumeScheduledReportInSessionAsync(string scheduledJobID, string bipSessionToken, object userState) {
            // The callback delegate is created on first use and kept in a field. Every later
            // resumeScheduledReportInSessionAsync call on this instance reuses it instead of
            // allocating a new one.
            if ((this.resumeScheduledReportInSessionOperationCompleted == null)) {
                this.resumeScheduledReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnresumeScheduledReportInSessionOperationCompleted);
            }
            // InvokeAsync returns at once. The string names the proxy method whose SOAP metadata
            // describes the request, and the array must list the values in that method's parameter
            // order, here scheduledJobID then bipSessionToken. userState comes back unchanged in
            // the completion args and is also the key that CancelAsync takes.
            this.InvokeAsync("resumeScheduledReportInSession", new object[] {
                        scheduledJobID,
                        bipSessionToken}, this.resumeScheduledReportInSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the asynchronous call finishes, with arg being the InvokeCompletedEventArgs
        /// that InvokeAsync produced. With no subscriber nothing happens, so the result, any Error
        /// and a cancellation all go unreported.
        /// </summary>
        private void OnresumeScheduledReportInSessionOperationCompleted(object arg) {
            if ((this.resumeScheduledReportInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are copied into the operation's own args
                // type, and the proxy itself is passed as sender. Subscribers read the outcome
                // through that args object.
                this.resumeScheduledReportInSessionCompletedHandlers(this, new resumeScheduledReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteScheduledReportReturn")]
        public bool deleteScheduledReport(string scheduledJobID, string userID, string password) {
            // Invoke blocks until the SOAP response arrives. Under the Wrapped and Literal
            // settings above, the three values go out as child elements of a deleteScheduledReport
            // element in the request namespace. A SOAP fault from the service surfaces as an
            // exception from Invoke, so no bool is returned in that case.
            object[] results = this.Invoke("deleteScheduledReport", new object[] {
                        scheduledJobID,
                        userID,
                        password});
            // results holds the deserialized response parts in order, and its first entry is the
            // deleteScheduledReportReturn element named by the return attribute. The cast unboxes
            // it, so it throws if that entry is null or is not a bool.
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void deleteScheduledReportAsync(string scheduledJobID, string userID, string password) {
            // This overload passes null as userState. Its completions carry no state to tell
            // concurrent deleteScheduledReport calls apart, so callers starting several at once
            // should use the overload that takes userState.
            this.deleteScheduledReportAsync(scheduledJobID, userID, password, null);
        }
        
        /// <remarks/>
        public void deleteScheduledReportAsync(string scheduledJobID, string userID, string password, object userState) {
            // The check and the assignment are not locked. The field only ever receives a delegate
            // to the same method, so whichever call sets it leaves an equivalent callback.
            if ((this.deleteScheduledReportOperationCompleted == null)) {
                this.deleteScheduledReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteScheduledReportOperationCompleted);
            }
            // The order scheduledJobID, userID, password matches deleteScheduledReport's
            // signature, whose attributes shape the request. Reordering either the array or the
            // signature without the other would send values under the wrong element names.
            this.InvokeAsync("deleteScheduledReport", new object[] {
                        scheduledJobID,
                        userID,
                        password}, this.deleteScheduledReportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Reads the handler field at completion time, so only handlers subscribed by then are
        /// called. If a handler throws, the handlers after it are skipped and the exception leaves
        /// this callback.
        /// </summary>
        private void OndeleteScheduledReportOperationCompleted(object arg) {
            if ((this.deleteScheduledReportCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.deleteScheduledReportCompletedHandlers(this, new deleteScheduledReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteScheduledReportInSessionReturn")]
        public bool deleteScheduledReportInSession(string scheduledJobID, string bipSessionToken) {
            // Same request shape as deleteScheduledReport, but the two-element array sends
            // bipSessionToken where userID and password would go. The request body of this variant
            // therefore carries no password.
            object[] results = this.Invoke("deleteScheduledReportInSession", new object[] {
                        scheduledJobID,
                        bipSessionToken});
            // The bool comes from the deleteScheduledReportInSessionReturn element. Like the other
            // bool results here, it cannot be null without the unboxing cast throwing.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void deleteScheduledReportInSessionAsync(string scheduledJobID, string bipSessionToken) {
            // Forwards with a null userState, exactly as the other short Async overloads do.
            this.deleteScheduledReportInSessionAsync(scheduledJobID, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void deleteScheduledReportInSessionAsync(string scheduledJobID, string bipSessionToken, object userState) {
            if ((this.deleteScheduledReportInSessionOperationCompleted == null)) {
                this.deleteScheduledReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteScheduledReportInSessionOperationCompleted);
            }
            // Uses the InSession operation name and callback. A completion of this call never
            // reaches handlers subscribed only to the non-session deleteScheduledReport event.
            this.InvokeAsync("deleteScheduledReportInSession", new object[] {
                        scheduledJobID,
                        bipSessionToken}, this.deleteScheduledReportInSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// The field read here is the one that the deleteScheduledReportInSessionCompleted add and
        /// remove accessors update. Subscribing through that event is what makes this callback
        /// raise anything.
        /// </summary>
        private void OndeleteScheduledReportInSessionOperationCompleted(object arg) {
            if ((this.deleteScheduledReportInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.deleteScheduledReportInSessionCompletedHandlers(this, new deleteScheduledReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteScheduledReportHistoryReturn")]
        public bool deleteScheduledReportHistory(string scheduledJobID, string userID, string password) {
            // Takes the same three strings and returns a bool just like deleteScheduledReport, so
            // only the operation-name string and the method's own attributes tell the two requests
            // apart. Pairing the wrong name with this signature would still serialize without
            // error.
            object[] results = this.Invoke("deleteScheduledReportHistory", new object[] {
                        scheduledJobID,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void deleteScheduledReportHistoryAsync(string scheduledJobID, string userID, string password) {
            // The short overload exists so callers who need no state can skip the argument. Its
            // completions cannot be matched to a particular call.
            this.deleteScheduledReportHistoryAsync(scheduledJobID, userID, password, null);
        }
        
        /// <remarks/>
        public void deleteScheduledReportHistoryAsync(string scheduledJobID, string userID, string password, object userState) {
            if ((this.deleteScheduledReportHistoryOperationCompleted == null)) {
                this.deleteScheduledReportHistoryOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteScheduledReportHistoryOperationCompleted);
            }
            // The arguments match the synchronous deleteScheduledReportHistory signature one for
            // one. The completion goes to OndeleteScheduledReportHistoryOperationCompleted through
            // the cached callback.
            this.InvokeAsync("deleteScheduledReportHistory", new object[] {
                        scheduledJobID,
                        userID,
                        password}, this.deleteScheduledReportHistoryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises deleteScheduledReportHistoryCompleted, whose accessors write the field tested
        /// here.
        /// </summary>
        private void OndeleteScheduledReportHistoryOperationCompleted(object arg) {
            if ((this.deleteScheduledReportHistoryCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.deleteScheduledReportHistoryCompletedHandlers(this, new deleteScheduledReportHistoryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("deleteScheduledReportHistoryInSessionReturn")]
        public bool deleteScheduledReportHistoryInSession(string scheduledJobID, string bipSessionToken) {
            // The InSession history delete sends only the job ID and the session token, in that
            // order, mirroring deleteScheduledReportInSession.
            object[] results = this.Invoke("deleteScheduledReportHistoryInSession", new object[] {
                        scheduledJobID,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void deleteScheduledReportHistoryInSessionAsync(string scheduledJobID, string bipSessionToken) {
            this.deleteScheduledReportHistoryInSessionAsync(scheduledJobID, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void deleteScheduledReportHistoryInSessionAsync(string scheduledJobID, string bipSessionToken, object userState) {
            if ((this.deleteScheduledReportHistoryInSessionOperationCompleted == null)) {
                this.deleteScheduledReportHistoryInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteScheduledReportHistoryInSessionOperationCompleted);
            }
            // userState from the caller is passed straight through and appears again in the
            // completion args' UserState.
            this.InvokeAsync("deleteScheduledReportHistoryInSession", new object[] {
                        scheduledJobID,
                        bipSessionToken}, this.deleteScheduledReportHistoryInSessionOperationCompleted, userState);
        }
        
        private void OndeleteScheduledReportHistoryInSessionOperationCompleted(object arg) {
            if ((this.deleteScheduledReportHistoryInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.deleteScheduledReportHistoryInSessionCompletedHandlers(this, new deleteScheduledReportHistoryInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("createReportInSessionReturn")]
        public string createReportInSession(string reportName, string folderAbsolutePathURL, string templateFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string XLIFFFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] XLIFFData, bool updateFlag, string bipSessionToken) {
            // Eight values go out in signature order. templateData and XLIFFData are byte arrays
            // that the base64Binary attribute writes as base64 text, so every 3 bytes become 4
            // characters; a 3-byte template, for example, is sent as 4 characters. updateFlag is
            // serialized as an XML boolean.
            object[] results = this.Invoke("createReportInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        bipSessionToken});
            // The string result comes from createReportInSessionReturn. Casting a null entry to
            // string yields null, unlike the bool operations, whose unboxing cast throws on null.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportInSessionAsync(string reportName, string folderAbsolutePathURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string bipSessionToken) {
            this.createReportInSessionAsync(reportName, folderAbsolutePathURL, templateFileName, templateData, XLIFFFileName, XLIFFData, updateFlag, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void createReportInSessionAsync(string reportName, string folderAbsolutePathURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string bipSessionToken, object userState) {
            if ((this.createReportInSessionOperationCompleted == null)) {
                this.createReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportInSessionOperationCompleted);
            }
            // The async form sends the same eight values in the same order. The base64 encoding of
            // the two byte arrays happens when InvokeAsync serializes the request, not when this
            // array is built.
            this.InvokeAsync("createReportInSession", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        bipSessionToken}, this.createReportInSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handlers receive createReportInSessionCompletedEventArgs carrying the raw results array.
        /// The string result is reachable only through that args type.
        /// </summary>
        private void OncreateReportInSessionOperationCompleted(object arg) {
            if ((this.createReportInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.createReportInSessionCompletedHandlers(this, new createReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateReportDefinitionReturn")]
        public bool updateReportDefinition(string reportAbsPath, ReportDefinition newReportDefn, string userID, string password) {
            // newReportDefn is a ReportDefinition object that the serializer writes as a nested
            // element. Its XML shape comes from that type's own serialization attributes, while
            // this method only decides that it is the second parameter.
            object[] results = this.Invoke("updateReportDefinition", new object[] {
                        reportAbsPath,
                        newReportDefn,
                        userID,
                        password});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void updateReportDefinitionAsync(string reportAbsPath, ReportDefinition newReportDefn, string userID, string password) {
            // Passing null as userState leaves concurrent updateReportDefinition completions
            // indistinguishable to their handlers.
            this.updateReportDefinitionAsync(reportAbsPath, newReportDefn, userID, password, null);
        }
        
        /// <remarks/>
        public void updateReportDefinitionAsync(string reportAbsPath, ReportDefinition newReportDefn, string userID, string password, object userState) {
            if ((this.updateReportDefinitionOperationCompleted == null)) {
                this.updateReportDefinitionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnupdateReportDefinitionOperationCompleted);
            }
            // Sends the same four values, in the same order, as the blocking
            // updateReportDefinition.
            this.InvokeAsync("updateReportDefinition", new object[] {
                        reportAbsPath,
                        newReportDefn,
                        userID,
                        password}, this.updateReportDefinitionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Reached only through the callback cached in updateReportDefinitionOperationCompleted,
        /// and raises nothing when no handler is attached.
        /// </summary>
        private void OnupdateReportDefinitionOperationCompleted(object arg) {
            if ((this.updateReportDefinitionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateReportDefinitionCompletedHandlers(this, new updateReportDefinitionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("updateReportDefinitionInSessionReturn")]
        public bool updateReportDefinitionInSession(string reportAbsPath, ReportDefinition newReportDefn, string bipSessionToken) {
            // Replaces userID and password with bipSessionToken. The path and the definition keep
            // their first two positions.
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
            // The cached callback routes this completion to
            // OnupdateReportDefinitionInSessionOperationCompleted, which raises the InSession
            // event and not the non-session one.
            this.InvokeAsync("updateReportDefinitionInSession", new object[] {
                        reportAbsPath,
                        newReportDefn,
                        bipSessionToken}, this.updateReportDefinitionInSessionOperationCompleted, userState);
        }
        
        private void OnupdateReportDefinitionInSessionOperationCompleted(object arg) {
            if ((this.updateReportDefinitionInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.updateReportDefinitionInSessionCompletedHandlers(this, new updateReportDefinitionInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("createReportFolderReturn")]
        public string createReportFolder(string folderAbsolutePath, string userID, string password) {
            // Takes the absolute path of the folder to create plus credentials, and returns the
            // createReportFolderReturn element as a string.
            object[] results = this.Invoke("createReportFolder", new object[] {
                        folderAbsolutePath,
                        userID,
                        password});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportFolderAsync(string folderAbsolutePath, string userID, string password) {
            this.createReportFolderAsync(folderAbsolutePath, userID, password, null);
        }
        
        /// <remarks/>
        public void createReportFolderAsync(string folderAbsolutePath, string userID, string password, object userState) {
            if ((this.createReportFolderOperationCompleted == null)) {
                this.createReportFolderOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportFolderOperationCompleted);
            }
            // The argument order folderAbsolutePath, userID, password must stay aligned with
            // createReportFolder's signature.
            this.InvokeAsync("createReportFolder", new object[] {
                        folderAbsolutePath,
                        userID,
                        password}, this.createReportFolderOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises createReportFolderCompleted with the string result inside
        /// createReportFolderCompletedEventArgs.
        /// </summary>
        private void OncreateReportFolderOperationCompleted(object arg) {
            if ((this.createReportFolderCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.createReportFolderCompletedHandlers(this, new createReportFolderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("createReportFolderInSessionReturn")]
        public string createReportFolderInSession(string folderAbsolutePath, string bipSessionToken) {
            // The session twin of createReportFolder sends the path followed by the session token.
            object[] results = this.Invoke("createReportFolderInSession", new object[] {
                        folderAbsolutePath,
                        bipSessionToken});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportFolderInSessionAsync(string folderAbsolutePath, string bipSessionToken) {
            this.createReportFolderInSessionAsync(folderAbsolutePath, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void createReportFolderInSessionAsync(string folderAbsolutePath, string bipSessionToken, object userState) {
            if ((this.createReportFolderInSessionOperationCompleted == null)) {
                this.createReportFolderInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportFolderInSessionOperationCompleted);
            }
            // The callback is created on the first call and reused for later ones, as in every
            // Async method here.
            this.InvokeAsync("createReportFolderInSession", new object[] {
                        folderAbsolutePath,
                        bipSessionToken}, this.createReportFolderInSessionOperationCompleted, userState);
        }
        
        private void OncreateReportFolderInSessionOperationCompleted(object arg) {
            if ((this.createReportFolderInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.createReportFolderInSessionCompletedHandlers(this, new createReportFolderInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadTemplateForReportReturn")]
        public bool uploadTemplateForReport(string reportAbsolutePath, string templateName, string templateType, string locale, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string userID, string password) {
            // templateType and locale sit between templateName and templateData. The InSession
            // twin below puts templateFileName second and has no templateType, so switching
            // variants is more than swapping credentials for a token.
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
            // Forwards all seven values with a null userState.
            this.uploadTemplateForReportAsync(reportAbsolutePath, templateName, templateType, locale, templateData, userID, password, null);
        }
        
        /// <remarks/>
        public void uploadTemplateForReportAsync(string reportAbsolutePath, string templateName, string templateType, string locale, byte[] templateData, string userID, string password, object userState) {
            if ((this.uploadTemplateForReportOperationCompleted == null)) {
                this.uploadTemplateForReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadTemplateForReportOperationCompleted);
            }
            // The seven-value array must follow uploadTemplateForReport's parameter order.
            // templateData is base64-encoded during serialization.
            this.InvokeAsync("uploadTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateName,
                        templateType,
                        locale,
                        templateData,
                        userID,
                        password}, this.uploadTemplateForReportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises uploadTemplateForReportCompleted, handing subscribers the bool outcome inside the
        /// args object.
        /// </summary>
        private void OnuploadTemplateForReportOperationCompleted(object arg) {
            if ((this.uploadTemplateForReportCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadTemplateForReportCompletedHandlers(this, new uploadTemplateForReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadTemplateForReportInSessionReturn")]
        public bool uploadTemplateForReportInSession(string reportAbsolutePath, string templateFileName, string templateName, string locale, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string bipSessionToken) {
            // The order here is reportAbsolutePath, templateFileName, templateName, locale,
            // templateData, then bipSessionToken. This is six values against the seven of the
            // non-session form.
            object[] results = this.Invoke("uploadTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        templateName,
                        locale,
                        templateData,
                        bipSessionToken});
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void uploadTemplateForReportInSessionAsync(string reportAbsolutePath, string templateFileName, string templateName, string locale, byte[] templateData, string bipSessionToken) {
            this.uploadTemplateForReportInSessionAsync(reportAbsolutePath, templateFileName, templateName, locale, templateData, bipSessionToken, null);
        }
        
        /// <remarks/>
        public void uploadTemplateForReportInSessionAsync(string reportAbsolutePath, string templateFileName, string templateName, string locale, byte[] templateData, string bipSessionToken, object userState) {
            if ((this.uploadTemplateForReportInSessionOperationCompleted == null)) {
                this.uploadTemplateForReportInSessionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadTemplateForReportInSessionOperationCompleted);
            }
            // Sends the six values in the InSession signature's order, with userState passed
            // through unchanged.
            this.InvokeAsync("uploadTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        templateName,
                        locale,
                        templateData,
                        bipSessionToken}, this.uploadTemplateForReportInSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handlers for this completion must be subscribed to the InSession upload-template event.
        /// The non-session event is never raised from here.
        /// </summary>
        private void OnuploadTemplateForReportInSessionOperationCompleted(object arg) {
            if ((this.uploadTemplateForReportInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadTemplateForReportInSessionCompletedHandlers(this, new uploadTemplateForReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("removeTemplateForReportReturn")]
        public bool removeTemplateForReport(string reportAbsolutePath, string templateFileName, string userID, string password) {
            // Identifies the template to remove by report path and templateFileName, followed by
            // userID and password, and returns the removeTemplateForReportReturn bool.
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
            // The array matches removeTemplateForReport's four parameters in order.
            this.InvokeAsync("removeTemplateForReport", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        userID,
                        password}, this.removeTemplateForReportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Does nothing when no handler is subscribed, so a failed asynchronous removal is reported
        /// only to subscribers.
        /// </summary>
        private void OnremoveTemplateForReportOperationCompleted(object arg) {
            if ((this.removeTemplateForReportCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.removeTemplateForReportCompletedHandlers(this, new removeTemplateForReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("removeTemplateForReportInSessionReturn")]
        public bool removeTemplateForReportInSession(string reportAbsolutePath, string templateFileName, string bipSessionToken) {
            // Same target arguments as removeTemplateForReport, with bipSessionToken taking the
            // place of the two credential strings.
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
            // The completion is routed through the cached
            // removeTemplateForReportInSessionOperationCompleted callback.
            this.InvokeAsync("removeTemplateForReportInSession", new object[] {
                        reportAbsolutePath,
                        templateFileName,
                        bipSessionToken}, this.removeTemplateForReportInSessionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises the InSession remove-template event with a fresh args object for each completed
        /// call.
        /// </summary>
        private void OnremoveTemplateForReportInSessionOperationCompleted(object arg) {
            if ((this.removeTemplateForReportInSessionCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.removeTemplateForReportInSessionCompletedHandlers(this, new removeTemplateForReportInSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("uploadReportDataChunkReturn")]
        public string uploadReportDataChunk(string fileID, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] reportDataChunk, string reportRawDataChunk) {
            // Takes no credentials and no session token. The request carries only fileID and the
            // chunk in two forms: reportDataChunk as base64 bytes and reportRawDataChunk as a
            // string.
            object[] results = this.Invoke("uploadReportDataChunk", new object[] {
                        fileID,
                        reportDataChunk,
                        reportRawDataChunk});
            // The string result from uploadReportDataChunkReturn is returned unchanged. A null
            // entry passes through as null.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void uploadReportDataChunkAsync(string fileID, byte[] reportDataChunk, string reportRawDataChunk) {
            // Several chunk uploads can be in flight at once, and this overload gives their
            // completions no state to tell them apart.
            this.uploadReportDataChunkAsync(fileID, reportDataChunk, reportRawDataChunk, null);
        }
        
        /// <remarks/>
        public void uploadReportDataChunkAsync(string fileID, byte[] reportDataChunk, string reportRawDataChunk, object userState) {
            if ((this.uploadReportDataChunkOperationCompleted == null)) {
                this.uploadReportDataChunkOperationCompleted = new System.Threading.SendOrPostCallback(this.OnuploadReportDataChunkOperationCompleted);
            }
            // Sends fileID and both chunk forms in signature order, and hands userState back with
            // the completion.
            this.InvokeAsync("uploadReportDataChunk", new object[] {
                        fileID,
                        reportDataChunk,
                        reportRawDataChunk}, this.uploadReportDataChunkOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises the chunk-upload completion event once per finished call. Handlers match a
        /// completion to its chunk only through UserState.
        /// </summary>
        private void OnuploadReportDataChunkOperationCompleted(object arg) {
            if ((this.uploadReportDataChunkCompletedHandlers != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.uploadReportDataChunkCompletedHandlers(this, new uploadReportDataChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
