/*
 * Declares one completion-args type per asynchronous report-service call. Each is a pass-through
 * subclass of ProxyCompletedEventArgs whose type argument decides how Result converts the first
 * results slot. Most calls come in pairs, a plain form and an InSession form, and both members of
 * a pair share one result type: string, bool, int, byte[], one of the report message types, or
 * object. Reference types are cast without conversion, so a null slot gives a null Result. bool
 * and int are unboxed, so a null slot throws NullReferenceException. A failed or cancelled call
 * throws from Result before any slot is read.
 */
namespace FenvoNix.TBWebService {
    // Completion arguments of the asynchronous calls, one per delegate of this proxy.
    public partial class createReportCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// Result is string; results = { null } returns null without throwing, since a string cast
        /// needs no unboxing.
        /// </summary>
        internal createReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createReportFolderCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// Shares the string Result of createReport; the cast fails with InvalidCastException only
        /// if the slot holds a non-string.
        /// </summary>
        internal createReportFolderCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createReportFolderInSessionCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// InSession twin of createReportFolder, with the same string Result and the same
        /// pass-through constructor.
        /// </summary>
        internal createReportFolderInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// InSession twin of createReport; both read only results[0] and ignore any later slots.
        /// </summary>
        internal createReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createReportWithDataModelCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// The WithDataModel variant keeps the string Result of plain createReport, so handlers of
        /// both read the same type.
        /// </summary>
        internal createReportWithDataModelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createReportWithDataModelInSessionCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// Has the same string Result as its non-session WithDataModel partner; only the class name
        /// differs.
        /// </summary>
        internal createReportWithDataModelInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteFolderCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// This is the first bool type here. results = { true } gives true, while results = { null
        /// } throws NullReferenceException on unboxing.
        /// </summary>
        internal deleteFolderCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteFolderInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Uses the same bool unboxing as deleteFolder; a slot holding a string, for example,
        /// throws InvalidCastException.
        /// </summary>
        internal deleteFolderInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// deleteReport returns bool, so a handler should check Error or Cancelled first or catch
        /// what Result throws.
        /// </summary>
        internal deleteReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session form of deleteReport, also bool, with the same unboxing rules for a null or
        /// mistyped slot.
        /// </summary>
        internal deleteReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteScheduledReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Bool Result; a boxed int 1 in the slot is not converted and throws InvalidCastException.
        /// </summary>
        internal deleteScheduledReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteScheduledReportHistoryCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// History deletion shares the bool Result of deleteScheduledReport.
        /// </summary>
        internal deleteScheduledReportHistoryCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteScheduledReportHistoryInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session form of the history deletion, with the same bool unboxing.
        /// </summary>
        internal deleteScheduledReportHistoryInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteScheduledReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session form of deleteScheduledReport; Result is bool and unboxes the first slot.
        /// </summary>
        internal deleteScheduledReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deliveryServiceCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped: Result returns results[0] as object and leaves any cast to the handler.
        /// </summary>
        internal deliveryServiceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deliveryServiceInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session twin of deliveryService; it is also untyped, so null or any value passes
        /// through.
        /// </summary>
        internal deliveryServiceInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class downloadReportDataChunkCompletedEventArgs : ProxyCompletedEventArgs<ReportDataChunk> {
        /// <summary>
        /// Result is ReportDataChunk, a reference type, so a null slot yields null instead of
        /// throwing.
        /// </summary>
        internal downloadReportDataChunkCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class downloadReportObjectCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// byte[] Result; the cast returns the same array object held in results, with no copy
        /// made.
        /// </summary>
        internal downloadReportObjectCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class downloadReportObjectInSessionCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// Session twin of downloadReportObject, with the same byte[] Result and the same shared
        /// array.
        /// </summary>
        internal downloadReportObjectInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getBIPHTTPSessionIntervalCompletedEventArgs : ProxyCompletedEventArgs<int> {
        /// <summary>
        /// int Result, unboxed from the slot: null throws NullReferenceException and a boxed long
        /// throws InvalidCastException. For example, results = { 30 } gives 30.
        /// </summary>
        internal getBIPHTTPSessionIntervalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getDeliveryServiceDefinitionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped object Result, like deliveryService; the handler casts it to what it expects.
        /// </summary>
        internal getDeliveryServiceDefinitionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getDeliveryServiceDefinitionInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session twin with the same untyped Result as getDeliveryServiceDefinition.
        /// </summary>
        internal getDeliveryServiceDefinitionInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getFolderContentsCompletedEventArgs : ProxyCompletedEventArgs<CatalogContents> {
        /// <summary>
        /// Result is CatalogContents; a null slot passes through as null.
        /// </summary>
        internal getFolderContentsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getFolderContentsInSessionCompletedEventArgs : ProxyCompletedEventArgs<CatalogContents> {
        /// <summary>
        /// Session form of getFolderContents, with the same CatalogContents Result and null
        /// handling.
        /// </summary>
        internal getFolderContentsInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getListOfScheduledReportsStatusCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped: any value, or null, comes back without a cast failure.
        /// </summary>
        internal getListOfScheduledReportsStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getListOfScheduledReportsStatusInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session form of the status-list call, also untyped.
        /// </summary>
        internal getListOfScheduledReportsStatusInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getObjectSecurityXMLCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// byte[] Result here, while the TBWebSecurity class of the same name returns object.
        /// </summary>
        internal getObjectSecurityXMLCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportDefinitionCompletedEventArgs : ProxyCompletedEventArgs<ReportDefinition> {
        /// <summary>
        /// ReportDefinition Result; the cast fails only when the slot holds an object of another
        /// type.
        /// </summary>
        internal getReportDefinitionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportDefinitionInSessionCompletedEventArgs : ProxyCompletedEventArgs<ReportDefinition> {
        /// <summary>
        /// Session twin of getReportDefinition, with the same ReportDefinition Result.
        /// </summary>
        internal getReportDefinitionInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportParametersCompletedEventArgs : ProxyCompletedEventArgs<ParamNameValues> {
        /// <summary>
        /// ParamNameValues Result; the reference cast keeps null as null.
        /// </summary>
        internal getReportParametersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportParametersInSessionCompletedEventArgs : ProxyCompletedEventArgs<ParamNameValues> {
        /// <summary>
        /// Session twin of getReportParameters, with the same ParamNameValues Result.
        /// </summary>
        internal getReportParametersInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportSampleDataCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// byte[] Result; an empty array in the slot comes back as an empty array, not as null.
        /// </summary>
        internal getReportSampleDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportSampleDataInSessionCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// Session twin of getReportSampleData, with the same byte[] Result.
        /// </summary>
        internal getReportSampleDataInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getScheduledReportHistoryInfoCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped; Result reads results[0] only after the error and cancel checks pass.
        /// </summary>
        internal getScheduledReportHistoryInfoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getScheduledReportHistoryInfoInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Has the same object Result as its plain history-info partner.
        /// </summary>
        internal getScheduledReportHistoryInfoInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getScheduledReportInfoCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped object Result, like the history info call.
        /// </summary>
        internal getScheduledReportInfoCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getScheduledReportInfoInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of getScheduledReportInfo, also untyped.
        /// </summary>
        internal getScheduledReportInfoInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getScheduledReportStatusCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Result stays object, so the handler decides which type to cast it to.
        /// </summary>
        internal getScheduledReportStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getScheduledReportStatusInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of getScheduledReportStatus, with the same object Result.
        /// </summary>
        internal getScheduledReportStatusInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getSecurityModelCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// string Result, whereas the TBWebSecurity getSecurityModel class returns object.
        /// </summary>
        internal getSecurityModelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// byte[] Result, with the same plain reference cast as the other byte-array calls.
        /// </summary>
        internal getTemplateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateInSessionCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// Session twin of getTemplate, with the same byte[] Result.
        /// </summary>
        internal getTemplateInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateParametersCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Unlike getTemplate, the parameters call returns an untyped object.
        /// </summary>
        internal getTemplateParametersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateParametersInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of getTemplateParameters, with the same object Result.
        /// </summary>
        internal getTemplateParametersInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getXDOSchemaCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// byte[] Result; a null slot comes back as null.
        /// </summary>
        internal getXDOSchemaCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getXDOSchemaInSessionCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// Session twin of getXDOSchema, with the same byte[] Result.
        /// </summary>
        internal getXDOSchemaInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class hasReportAccessCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Result is object, not bool, so the handler does its own conversion.
        /// </summary>
        internal hasReportAccessCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class hasReportAccessInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session twin of hasReportAccess, with the same object Result.
        /// </summary>
        internal hasReportAccessInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class impersonateCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// string Result, while TBWebSecurity's impersonate returns object.
        /// </summary>
        internal impersonateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isFolderExistCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// object Result; as with hasReportAccess, no unboxing happens here.
        /// </summary>
        internal isFolderExistCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isFolderExistInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of isFolderExist, with the same object Result.
        /// </summary>
        internal isFolderExistInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isReportExistCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// object Result, so a null slot does not throw.
        /// </summary>
        internal isReportExistCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isReportExistInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of isReportExist, with the same object Result.
        /// </summary>
        internal isReportExistInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class loginCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// string Result, compared with object in the TBWebSecurity login class.
        /// </summary>
        internal loginCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class logoutCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result, compared with object in the TBWebSecurity logout class.
        /// </summary>
        internal logoutCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class removeTemplateForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result; read Error first, since Result rethrows it wrapped in
        /// TargetInvocationException.
        /// </summary>
        internal removeTemplateForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class removeTemplateForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session twin of removeTemplateForReport, with the same bool Result.
        /// </summary>
        internal removeTemplateForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class resumeScheduledReportCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped object Result; no conversion is done.
        /// </summary>
        internal resumeScheduledReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class resumeScheduledReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of resumeScheduledReport, with the same untyped Result.
        /// </summary>
        internal resumeScheduledReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class runReportCompletedEventArgs : ProxyCompletedEventArgs<ReportResponse> {
        /// <summary>
        /// ReportResponse Result; the handler gets the response object exactly as the proxy stored
        /// it.
        /// </summary>
        internal runReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class runReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<ReportResponse> {
        /// <summary>
        /// Session twin of runReport, with the same ReportResponse Result.
        /// </summary>
        internal runReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class scheduleReportCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Result is object; the handler casts it to whatever the proxy put in slot 0.
        /// </summary>
        internal scheduleReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class scheduleReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of scheduleReport, also untyped.
        /// </summary>
        internal scheduleReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class suspendScheduledReportCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped, like resumeScheduledReport.
        /// </summary>
        internal suspendScheduledReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class suspendScheduledReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Session partner of suspendScheduledReport, with the same object Result.
        /// </summary>
        internal suspendScheduledReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateReportDefinitionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result, unboxed: results = { false } gives false, while results = { null } throws
        /// NullReferenceException.
        /// </summary>
        internal updateReportDefinitionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateReportDefinitionInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session twin of updateReportDefinition, with the same bool Result.
        /// </summary>
        internal updateReportDefinitionInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateTemplateForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result; a cancelled call throws InvalidOperationException from Result instead of
        /// returning a value.
        /// </summary>
        internal updateTemplateForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateTemplateForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session twin of updateTemplateForReport, with the same bool Result.
        /// </summary>
        internal updateTemplateForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateXLIFFForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result, like the template update.
        /// </summary>
        internal updateXLIFFForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateXLIFFForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session twin of updateXLIFFForReport, with the same bool Result.
        /// </summary>
        internal updateXLIFFForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadReportCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// string Result, which every upload class here shares except the template and XLIFF ones,
        /// which are bool.
        /// </summary>
        internal uploadReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadReportDataChunkCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// string Result, unlike the download chunk call, which returns ReportDataChunk.
        /// </summary>
        internal uploadReportDataChunkCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// Session twin of uploadReport, with the same string Result.
        /// </summary>
        internal uploadReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadReportObjectCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// string Result, like uploadReport.
        /// </summary>
        internal uploadReportObjectCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadReportObjectInSessionCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// Session twin of uploadReportObject, with the same string Result.
        /// </summary>
        internal uploadReportObjectInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadTemplateForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result, unlike the string-typed report uploads.
        /// </summary>
        internal uploadTemplateForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadTemplateForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session twin of uploadTemplateForReport, with the same bool Result.
        /// </summary>
        internal uploadTemplateForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadXLIFFForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result, matching uploadTemplateForReport.
        /// </summary>
        internal uploadXLIFFForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadXLIFFForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Session twin of uploadXLIFFForReport, with the same bool Result.
        /// </summary>
        internal uploadXLIFFForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class validateLoginCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// bool Result, where the TBWebSecurity validateLogin class returns object.
        /// </summary>
        internal validateLoginCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
}
