/*
 * Declares one completion-argument class for each asynchronous operation of the proxy, 34 classes
 * in 17 pairs. Each pair is a plain call and its InSession counterpart, and both share one result
 * type. Every constructor only passes the result array, exception, cancelled flag and user state
 * on to ProxyCompletedEventArgs<T>. The type argument of that base class is the only thing that
 * sets the classes apart. The constructors are internal, so only this assembly creates these
 * objects; partial lets other declarations of the same classes add members.
 */
namespace FenvoNix.DorneLia {
    // Completion arguments of the asynchronous calls, one per delegate of this proxy.
    public partial class createReportCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// Typed as string, like the uploadReportDataChunk pair further down.
        /// </summary>
        internal createReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<string> {
        internal createReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class downloadReportDataChunkCompletedEventArgs : ProxyCompletedEventArgs<ReportDataChunk> {
        /// <summary>
        /// The download pair's result type is ReportDataChunk, while the upload pair completes with
        /// string.
        /// </summary>
        internal downloadReportDataChunkCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class downloadReportDataChunkInSessionCompletedEventArgs : ProxyCompletedEventArgs<ReportDataChunk> {
        internal downloadReportDataChunkInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportDefinitionCompletedEventArgs : ProxyCompletedEventArgs<ReportDefinition> {
        /// <summary>
        /// The definition is read back as ReportDefinition; the updateReportDefinition pair
        /// completes with bool.
        /// </summary>
        internal getReportDefinitionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportDefinitionInSessionCompletedEventArgs : ProxyCompletedEventArgs<ReportDefinition> {
        internal getReportDefinitionInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportParametersCompletedEventArgs : ProxyCompletedEventArgs<ParamNameValues> {
        /// <summary>
        /// Typed as the single ParamNameValues object, whereas getTemplateParameters below uses an
        /// array of ParamNameValue.
        /// </summary>
        internal getReportParametersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportParametersInSessionCompletedEventArgs : ProxyCompletedEventArgs<ParamNameValues> {
        internal getReportParametersInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportSampleDataCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// The first of three byte[] pairs, alongside getTemplate and getXDOSchema.
        /// </summary>
        internal getReportSampleDataCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getReportSampleDataInSessionCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        internal getReportSampleDataInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// Typed as byte[], the same as the sample data and XDO schema pairs.
        /// </summary>
        internal getTemplateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateInSessionCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        internal getTemplateInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateParametersCompletedEventArgs : ProxyCompletedEventArgs<ParamNameValue[]> {
        /// <summary>
        /// An array of ParamNameValue, unlike the ParamNameValues type of getReportParameters.
        /// </summary>
        internal getTemplateParametersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getTemplateParametersInSessionCompletedEventArgs : ProxyCompletedEventArgs<ParamNameValue[]> {
        internal getTemplateParametersInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getXDOSchemaCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        /// <summary>
        /// Typed as byte[], like getReportSampleData and getTemplate.
        /// </summary>
        internal getXDOSchemaCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getXDOSchemaInSessionCompletedEventArgs : ProxyCompletedEventArgs<byte[]> {
        internal getXDOSchemaInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class removeTemplateForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// The first of the bool pairs; remove, update and upload operations on templates, XLIFF
        /// and the report definition all complete with bool.
        /// </summary>
        internal removeTemplateForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class removeTemplateForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal removeTemplateForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class runDataModelCompletedEventArgs : ProxyCompletedEventArgs<ReportResponse> {
        /// <summary>
        /// Typed as ReportResponse, which the runReport pair also uses.
        /// </summary>
        internal runDataModelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class runDataModelInSessionCompletedEventArgs : ProxyCompletedEventArgs<ReportResponse> {
        internal runDataModelInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class runReportCompletedEventArgs : ProxyCompletedEventArgs<ReportResponse> {
        /// <summary>
        /// Typed as ReportResponse, the same as the runDataModel pair.
        /// </summary>
        internal runReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class runReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<ReportResponse> {
        internal runReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateReportDefinitionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Typed as bool, like the other update operations that follow.
        /// </summary>
        internal updateReportDefinitionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateReportDefinitionInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal updateReportDefinitionInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateTemplateForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal updateTemplateForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateTemplateForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal updateTemplateForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateXLIFFForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal updateXLIFFForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateXLIFFForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal updateXLIFFForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadReportDataChunkCompletedEventArgs : ProxyCompletedEventArgs<string> {
        /// <summary>
        /// Typed as string, matching createReport rather than the ReportDataChunk of the download
        /// pair.
        /// </summary>
        internal uploadReportDataChunkCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadReportDataChunkInSessionCompletedEventArgs : ProxyCompletedEventArgs<string> {
        internal uploadReportDataChunkInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadTemplateForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// Typed as bool, as are the XLIFF upload pair and the remove and update template pairs.
        /// </summary>
        internal uploadTemplateForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadTemplateForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal uploadTemplateForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadXLIFFForReportCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        internal uploadXLIFFForReportCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class uploadXLIFFForReportInSessionCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// The InSession variant passes its arguments through unchanged, exactly like the plain
        /// one.
        /// </summary>
        internal uploadXLIFFForReportInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
}
