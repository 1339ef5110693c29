/*
 * Calls a remote SOAP report service on its login, report-running and report-management
 * operations. Each operation has a blocking method that packs its arguments into an ordered object
 * array, sends it through the inherited Invoke, and casts the first returned element to the
 * declared result type. Most operations also have a pair of Async overloads. These start the same
 * call through InvokeAsync with a callback created once and then reused. The callback hands the
 * outcome to a matching Completed event. Operations take either a userID and password on every
 * call or a single token string in their place; login is the operation here that returns a string.
 */
namespace FenvoNix.TBWebService {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        public event updateTemplateForReportCompletedEventHandler updateTemplateForReportCompleted;
        /// <remarks/>
        public event updateTemplateForReportInSessionCompletedEventHandler updateTemplateForReportInSessionCompleted;
        /// <remarks/>
        public event uploadXLIFFForReportCompletedEventHandler uploadXLIFFForReportCompleted;
        /// <remarks/>
        public event updateXLIFFForReportInSessionCompletedEventHandler updateXLIFFForReportInSessionCompleted;
        /// <remarks/>
        public event updateXLIFFForReportCompletedEventHandler updateXLIFFForReportCompleted;
        /// <remarks/>
        public event uploadXLIFFForReportInSessionCompletedEventHandler uploadXLIFFForReportInSessionCompleted;
        /// <remarks/>
        public event uploadReportObjectCompletedEventHandler uploadReportObjectCompleted;
        /// <remarks/>
        public event uploadReportObjectInSessionCompletedEventHandler uploadReportObjectInSessionCompleted;
        /// <remarks/>
        public event downloadReportObjectCompletedEventHandler downloadReportObjectCompleted;
        /// <remarks/>
        public event downloadReportObjectInSessionCompletedEventHandler downloadReportObjectInSessionCompleted;
        /// <remarks/>
        public event getObjectSecurityXMLCompletedEventHandler getObjectSecurityXMLCompleted;
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("logoutReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool logout(string bipSessionToken) {
            // The array order must match the operation's parameter order, because Invoke
            // serializes the elements by position into the wrapped request element; here it holds
            // one element, the token.
            object[] results = this.Invoke("logout", new object[] {
                        bipSessionToken});
            // results[0] holds the value read from the logoutReturn element. Unboxing it to bool
            // fails unless the response deserialized to a boolean.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void logoutAsync(string bipSessionToken) {
            // Passing null as userState means a Completed handler cannot tell this call apart from
            // other concurrent logout calls by its state.
            this.logoutAsync(bipSessionToken, null);
        }
        
        /// <remarks/>
        public void logoutAsync(string bipSessionToken, object userState) {
            // The delegate is built on the first async call only and then kept in the field, so
            // later calls reuse one SendOrPostCallback instead of allocating a new one each time.
            if ((this.logoutOperationCompleted == null)) {
                this.logoutOperationCompleted = new System.Threading.SendOrPostCallback(this.OnlogoutOperationCompleted);
            }
            // InvokeAsync returns at once. When the exchange ends, the callback receives an
            // InvokeCompletedEventArgs carrying the results or the error, and the userState given
            // here.
            this.InvokeAsync("logout", new object[] {
                        bipSessionToken}, this.logoutOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once per finished async logout. It turns the generic completion data into the typed
        /// event arguments for subscribers.
        /// </summary>
        private void OnlogoutOperationCompleted(object arg) {
            // With no subscriber the outcome, including any error, is dropped silently. Callers
            // must attach a handler before starting the async call if they need the result.
            if ((this.logoutCompleted != null)) {
                // The cast depends on InvokeAsync always handing its callback an
                // InvokeCompletedEventArgs.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Failures arrive in Error and cancellation in Cancelled instead of being thrown.
                // Handlers should check both before reading a result.
                this.logoutCompleted(this, new logoutCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("impersonateReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string impersonate(string adminUsername, string adminPassword, string username) {
            // Three strings go out in this order, the admin name, the admin password and the
            // target user name. Swapping any two would send each value in the wrong element.
            object[] results = this.Invoke("impersonate", new object[] {
                        adminUsername,
                        adminPassword,
                        username});
            // The result is cast to string, so a missing return element yields null rather than an
            // exception.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void impersonateAsync(string adminUsername, string adminPassword, string username) {
            // Forwards with a null userState, the same as every parameterless-state overload in
            // this class.
            this.impersonateAsync(adminUsername, adminPassword, username, null);
        }
        
        /// <remarks/>
        public void impersonateAsync(string adminUsername, string adminPassword, string username, object userState) {
            // Like the logout path, this creates the completion delegate only once and then keeps
            // it for reuse.
            if ((this.impersonateOperationCompleted == null)) {
                this.impersonateOperationCompleted = new System.Threading.SendOrPostCallback(this.OnimpersonateOperationCompleted);
            }
            // The argument array mirrors the blocking impersonate call element for element. The
            // sync and async paths therefore put the same data on the wire.
            this.InvokeAsync("impersonate", new object[] {
                        adminUsername,
                        adminPassword,
                        username}, this.impersonateOperationCompleted, userState);
        }
        
        /// <summary>
        /// Wraps the finished impersonate call so that subscribers get the returned string through
        /// the typed event arguments.
        /// </summary>
        private void OnimpersonateOperationCompleted(object arg) {
            if ((this.impersonateCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The original userState is passed through unchanged, which lets a handler match
                // this completion with the call that started it.
                this.impersonateCompleted(this, new impersonateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("getReportParametersReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ParamNameValues getReportParameters(ReportRequest reportRequest, string userID, string password) {
            // The ReportRequest object is serialized as a structured element, followed by the two
            // credential strings, in that order.
            object[] results = this.Invoke("getReportParameters", new object[] {
                        reportRequest,
                        userID,
                        password});
            // The cast succeeds only if the response element deserialized into a ParamNameValues
            // instance, or was null.
            return ((ParamNameValues)(results[0]));
        }
        
        /// <remarks/>
        public void getReportParametersAsync(ReportRequest reportRequest, string userID, string password) {
            // Supplies a null userState, so concurrent calls made through this overload cannot be
            // told apart in the Completed event.
            this.getReportParametersAsync(reportRequest, userID, password, null);
        }
        
        /// <remarks/>
        public void getReportParametersAsync(ReportRequest reportRequest, string userID, string password, object userState) {
            // Checks and then sets the field without a lock. Two threads starting their first call
            // together may each build a delegate, but either one serves equally.
            if ((this.getReportParametersOperationCompleted == null)) {
                this.getReportParametersOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportParametersOperationCompleted);
            }
            // These arguments are the same three, in the same order, as in the blocking
            // getReportParameters.
            this.InvokeAsync("getReportParameters", new object[] {
                        reportRequest,
                        userID,
                        password}, this.getReportParametersOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises getReportParametersCompleted only when someone is subscribed, and the typed
        /// arguments give access to the ParamNameValues result.
        /// </summary>
        private void OngetReportParametersOperationCompleted(object arg) {
            if ((this.getReportParametersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState all come straight from the completion
                // data and are not checked here.
                this.getReportParametersCompleted(this, new getReportParametersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("createReportReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string createReport(string reportName, string folderAbsolutePathURL, string templateFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] templateData, string XLIFFFileName, [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] XLIFFData, bool updateFlag, string userID, string password) {
            // Nine elements go out in order, from reportName at index 0 to password at index 8.
            // The two byte arrays are sent as base64 text because of their XmlElement DataType; a
            // 3-byte templateData, for example, becomes 4 base64 characters. updateFlag is passed
            // as a boxed bool.
            object[] results = this.Invoke("createReport", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        userID,
                        password});
            // createReport returns a string read from the createReportReturn element, and null if
            // that element is absent.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void createReportAsync(string reportName, string folderAbsolutePathURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string userID, string password) {
            // Passes all nine arguments on unchanged and adds a null userState as the tenth.
            this.createReportAsync(reportName, folderAbsolutePathURL, templateFileName, templateData, XLIFFFileName, XLIFFData, updateFlag, userID, password, null);
        }
        
        /// <remarks/>
        public void createReportAsync(string reportName, string folderAbsolutePathURL, string templateFileName, byte[] templateData, string XLIFFFileName, byte[] XLIFFData, bool updateFlag, string userID, string password, object userState) {
            // This is the same lazy, build-once setup of the completion delegate as the other
            // async operations use.
            if ((this.createReportOperationCompleted == null)) {
                this.createReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OncreateReportOperationCompleted);
            }
            // The array must keep the same nine-element order as the blocking createReport, since
            // the request is built from position and not from parameter names.
            this.InvokeAsync("createReport", new object[] {
                        reportName,
                        folderAbsolutePathURL,
                        templateFileName,
                        templateData,
                        XLIFFFileName,
                        XLIFFData,
                        updateFlag,
                        userID,
                        password}, this.createReportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Delivers the createReport outcome to subscribers. Nothing happens when no handler is
        /// attached.
        /// </summary>
        private void OncreateReportOperationCompleted(object arg) {
            if ((this.createReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Any SOAP fault or transport error during the upload shows up in the Error
                // property of these arguments.
                this.createReportCompleted(this, new createReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("deleteReportReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool deleteReport(string reportAbsolutePath, string userID, string password) {
            // Sends the report path and the credentials, and the service's boolean answer comes
            // back as the first result.
            object[] results = this.Invoke("deleteReport", new object[] {
                        reportAbsolutePath,
                        userID,
                        password});
            // Unboxing to bool requires the response to carry a boolean deleteReportReturn value.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void deleteReportAsync(string reportAbsolutePath, string userID, string password) {
            // Uses a null userState, which matches the pattern of every short async overload here.
            this.deleteReportAsync(reportAbsolutePath, userID, password, null);
        }
        
        /// <remarks/>
        public void deleteReportAsync(string reportAbsolutePath, string userID, string password, object userState) {
            if ((this.deleteReportOperationCompleted == null)) {
                this.deleteReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OndeleteReportOperationCompleted);
            }
            // The three arguments keep the same order as in the blocking deleteReport call.
            this.InvokeAsync("deleteReport", new object[] {
                        reportAbsolutePath,
                        userID,
                        password}, this.deleteReportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises deleteReportCompleted with the boolean result, or the error, wrapped in typed
        /// arguments.
        /// </summary>
        private void OndeleteReportOperationCompleted(object arg) {
            if ((this.deleteReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.deleteReportCompleted(this, new deleteReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("validateLoginReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool validateLogin(string userID, string password) {
            // Only the two credential strings are sent, with userID first and password second.
            object[] results = this.Invoke("validateLogin", new object[] {
                        userID,
                        password});
            // The boolean answer is read from validateLoginReturn and unboxed. Any failure to
            // reach the service throws from Invoke instead of returning false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void validateLoginAsync(string userID, string password) {
            // Starts the async check with no caller state attached.
            this.validateLoginAsync(userID, password, null);
        }
        
        /// <remarks/>
        public void validateLoginAsync(string userID, string password, object userState) {
            if ((this.validateLoginOperationCompleted == null)) {
                this.validateLoginOperationCompleted = new System.Threading.SendOrPostCallback(this.OnvalidateLoginOperationCompleted);
            }
            // This argument array matches the blocking validateLogin exactly.
            this.InvokeAsync("validateLogin", new object[] {
                        userID,
                        password}, this.validateLoginOperationCompleted, userState);
        }
        
        /// <summary>
        /// Passes the validation outcome to validateLoginCompleted subscribers, if there are any.
        /// </summary>
        private void OnvalidateLoginOperationCompleted(object arg) {
            if ((this.validateLoginCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.validateLoginCompleted(this, new validateLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("loginReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string login(string userID, string password) {
            // Sends userID and password and expects a string back. That string has the same type
            // as the token argument that logout and runReportInSession take.
            object[] results = this.Invoke("login", new object[] {
                        userID,
                        password});
            // A missing loginReturn element makes this null and not an exception, so callers
            // should check for null before they use the value.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void loginAsync(string userID, string password) {
            this.loginAsync(userID, password, null);
        }
        
        /// <remarks/>
        public void loginAsync(string userID, string password, object userState) {
            // Builds the login completion delegate on first use and keeps it in the field after
            // that.
            if ((this.loginOperationCompleted == null)) {
                this.loginOperationCompleted = new System.Threading.SendOrPostCallback(this.OnloginOperationCompleted);
            }
            // The same two credentials go out, in the same order as in the blocking login.
            this.InvokeAsync("login", new object[] {
                        userID,
                        password}, this.loginOperationCompleted, userState);
        }
        
        /// <summary>
        /// Hands the login result string to loginCompleted handlers through
        /// loginCompletedEventArgs.
        /// </summary>
        private void OnloginOperationCompleted(object arg) {
            if ((this.loginCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.loginCompleted(this, new loginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("getSecurityModelReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string getSecurityModel() {
            // An empty array sends an empty wrapper element, because this operation takes no
            // parameters.
            object[] results = this.Invoke("getSecurityModel", new object[0]);
            // The string comes from getSecurityModelReturn. Nothing here checks its content.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void getSecurityModelAsync() {
            // Starts the parameterless async call with a null userState.
            this.getSecurityModelAsync(null);
        }
        
        /// <remarks/>
        public void getSecurityModelAsync(object userState) {
            // Creates the completion delegate once per proxy instance and reuses it afterwards.
            if ((this.getSecurityModelOperationCompleted == null)) {
                this.getSecurityModelOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetSecurityModelOperationCompleted);
            }
            // Like the blocking form, this sends an empty argument array.
            this.InvokeAsync("getSecurityModel", new object[0], this.getSecurityModelOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises getSecurityModelCompleted, and only when a handler is attached.
        /// </summary>
        private void OngetSecurityModelOperationCompleted(object arg) {
            if ((this.getSecurityModelCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getSecurityModelCompleted(this, new getSecurityModelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("getBIPHTTPSessionIntervalReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int getBIPHTTPSessionInterval() {
            // Takes no arguments and returns a single integer from the service.
            object[] results = this.Invoke("getBIPHTTPSessionInterval", new object[0]);
            // Unboxing to int requires the response to carry an integer value; the number is
            // returned exactly as the service sent it.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void getBIPHTTPSessionIntervalAsync() {
            // Forwards to the state-taking overload with a null userState.
            this.getBIPHTTPSessionIntervalAsync(null);
        }
        
        /// <remarks/>
        public void getBIPHTTPSessionIntervalAsync(object userState) {
            // Follows the same build-once rule for the callback as every other async operation in
            // this class.
            if ((this.getBIPHTTPSessionIntervalOperationCompleted == null)) {
                this.getBIPHTTPSessionIntervalOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetBIPHTTPSessionIntervalOperationCompleted);
            }
            // Sends an empty parameter array, the same as the blocking call.
            this.InvokeAsync("getBIPHTTPSessionInterval", new object[0], this.getBIPHTTPSessionIntervalOperationCompleted, userState);
        }
        
        /// <summary>
        /// Passes the integer result, or any error, to getBIPHTTPSessionIntervalCompleted
        /// subscribers.
        /// </summary>
        private void OngetBIPHTTPSessionIntervalOperationCompleted(object arg) {
            if ((this.getBIPHTTPSessionIntervalCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getBIPHTTPSessionIntervalCompleted(this, new getBIPHTTPSessionIntervalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("runReportReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReportResponse runReport(ReportRequest reportRequest, string userID, string password) {
            // Sends the ReportRequest together with per-call credentials. Unlike
            // runReportInSession, it does not use a token.
            object[] results = this.Invoke("runReport", new object[] {
                        reportRequest,
                        userID,
                        password});
            // The result is the deserialized ReportResponse, or null if the response carried no
            // runReportReturn element.
            return ((ReportResponse)(results[0]));
        }
        
        /// <remarks/>
        public void runReportAsync(ReportRequest reportRequest, string userID, string password) {
            // Starts runReport asynchronously with a null userState.
            this.runReportAsync(reportRequest, userID, password, null);
        }
        
        /// <remarks/>
        public void runReportAsync(ReportRequest reportRequest, string userID, string password, object userState) {
            if ((this.runReportOperationCompleted == null)) {
                this.runReportOperationCompleted = new System.Threading.SendOrPostCallback(this.OnrunReportOperationCompleted);
            }
            // The same three arguments, in order, as the blocking runReport. Completion is
            // reported through the shared runReport callback.
            this.InvokeAsync("runReport", new object[] {
                        reportRequest,
                        userID,
                        password}, this.runReportOperationCompleted, userState);
        }
        
        /// <summary>
        /// Delivers the ReportResponse, or the error, to runReportCompleted handlers when any are
        /// attached.
        /// </summary>
        private void OnrunReportOperationCompleted(object arg) {
            if ((this.runReportCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.runReportCompleted(this, new runReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("runReportInSessionReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", ResponseNamespace="http://xmlns.oracle.com/oxp/service/PublicReportService", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReportResponse runReportInSession(ReportRequest reportRequest, string bipSessionToken) {
            // Sends the same ReportRequest as runReport, but one token string takes the place of
            // userID and password. Only a blocking form of this operation is shown.
            object[] results = this.Invoke("runReportInSession", new object[] {
                        reportRequest,
                        bipSessionToken});
            // The cast to ReportResponse matches the result type of runReport, so callers can
            // handle both results the same way.
            return ((ReportResponse)(results[0]));
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("getReportDefinitionReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ReportDefinition getReportDefinition(string reportAbsolutePath, string userID, string password) {
            // Unlike the other operations, this one's attribute sets no Request or Response
            // namespace, so its wrapper elements fall back to the proxy's default namespace. The
            // arguments are the path followed by the credentials.
            object[] results = this.Invoke("getReportDefinition", new object[] {
                        reportAbsolutePath,
                        userID,
                        password});
            // The first result is cast to ReportDefinition, and a missing return element gives
            // null.
            return ((ReportDefinition)(results[0]));
        }
        
        /// <remarks/>
        [return: System.Xml.Serialization.XmlElementAttribute("getFolderContentsReturn")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public CatalogContents getFolderContents(string folderAbsolutePath, string userID, string password) {
            // Like getReportDefinition, this operation gives no explicit namespace and passes the
            // folder path first, then the two credential strings.
            object[] results = this.Invoke("getFolderContents", new object[] {
                        folderAbsolutePath,
                        userID,
                        password});
            // Returns the deserialized CatalogContents, or null when the response holds no
            // getFolderContentsReturn element.
            return ((CatalogContents)(results[0]));
        }
    }
}
