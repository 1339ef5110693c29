/*
 * Keeps one multicast delegate field per report-service operation's completion and exposes each
 * field as a public event whose add and remove accessors combine a subscriber into that field or
 * take it out. The matching On...OperationCompleted callbacks in the class's other part read these
 * fields when an asynchronous call finishes. Each callback raises its delegate only when the field
 * is not null. A handler must be subscribed before the matching ...Async call completes, because
 * the field is read at completion time and a later subscriber misses that result. Each event and
 * its field are independent of the others, and no call order between operations is enforced here.
 */
namespace FenvoNix.TBWebService {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    
    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        /// <summary>
        /// Each field starts null and stays null until a handler is added. Delegate.Remove returns
        /// null once the last handler is taken out, so removing every subscriber puts the field
        /// back to null. That null is what the completion callbacks test before they raise
        /// anything.
        /// </summary>
        private deleteScheduledReportInSessionCompletedEventHandler deleteScheduledReportInSessionCompletedHandlers;
        private deleteScheduledReportHistoryCompletedEventHandler deleteScheduledReportHistoryCompletedHandlers;
        private deleteScheduledReportHistoryInSessionCompletedEventHandler deleteScheduledReportHistoryInSessionCompletedHandlers;
        /// <summary>
        /// OncreateReportInSessionOperationCompleted reads this field. It wraps the call's results,
        /// error, cancellation flag and user state in a createReportInSessionCompletedEventArgs and
        /// passes that to the delegate stored here.
        /// </summary>
        private createReportInSessionCompletedEventHandler createReportInSessionCompletedHandlers;
        private updateReportDefinitionCompletedEventHandler updateReportDefinitionCompletedHandlers;
        private updateReportDefinitionInSessionCompletedEventHandler updateReportDefinitionInSessionCompletedHandlers;
        private createReportFolderCompletedEventHandler createReportFolderCompletedHandlers;
        private createReportFolderInSessionCompletedEventHandler createReportFolderInSessionCompletedHandlers;
        private uploadTemplateForReportCompletedEventHandler uploadTemplateForReportCompletedHandlers;
        private uploadTemplateForReportInSessionCompletedEventHandler uploadTemplateForReportInSessionCompletedHandlers;
        private removeTemplateForReportCompletedEventHandler removeTemplateForReportCompletedHandlers;
        private removeTemplateForReportInSessionCompletedEventHandler removeTemplateForReportInSessionCompletedHandlers;
        /// <summary>
        /// Each finished uploadReportDataChunkAsync call invokes this delegate once. With several
        /// chunk uploads in flight, a handler runs once per completed call and can only tell them
        /// apart by the user state passed when each call started.
        /// </summary>
        private uploadReportDataChunkCompletedEventHandler uploadReportDataChunkCompletedHandlers;
        private downloadReportDataChunkCompletedEventHandler downloadReportDataChunkCompletedHandlers;
        private uploadReportCompletedEventHandler uploadReportCompletedHandlers;
        private uploadReportInSessionCompletedEventHandler uploadReportInSessionCompletedHandlers;
        private deleteReportInSessionCompletedEventHandler deleteReportInSessionCompletedHandlers;
        private deleteFolderCompletedEventHandler deleteFolderCompletedHandlers;
        private deleteFolderInSessionCompletedEventHandler deleteFolderInSessionCompletedHandlers;
        /// <summary>
        /// The field's delegate type fixes the event-args type that subscribers of
        /// getTemplateCompleted receive, so the event, the field and the handler type must all name
        /// the same operation.
        /// </summary>
        private getTemplateCompletedEventHandler getTemplateCompletedHandlers;
        private getReportSampleDataCompletedEventHandler getReportSampleDataCompletedHandlers;
        private getReportSampleDataInSessionCompletedEventHandler getReportSampleDataInSessionCompletedHandlers;
        private getXDOSchemaCompletedEventHandler getXDOSchemaCompletedHandlers;
        private getXDOSchemaInSessionCompletedEventHandler getXDOSchemaInSessionCompletedHandlers;
        private getTemplateInSessionCompletedEventHandler getTemplateInSessionCompletedHandlers;
        private createReportWithDataModelCompletedEventHandler createReportWithDataModelCompletedHandlers;
        private createReportWithDataModelInSessionCompletedEventHandler createReportWithDataModelInSessionCompletedHandlers;

        /// <remarks/>
        public event deleteScheduledReportInSessionCompletedEventHandler deleteScheduledReportInSessionCompleted {
            // Each event's add and remove must name the same member, and no two events may share
            // one. Otherwise unsubscribing would miss the handler, or a handler would be tied to
            // another operation's completion.
            add { this.deleteScheduledReportInSessionCompletedHandlers += value; }
            // Delegate subtraction removes the last matching occurrence of value from the
            // invocation list. Removing a handler that was never added leaves the field as it was
            // instead of throwing.
            remove { this.deleteScheduledReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deleteScheduledReportHistoryCompletedEventHandler deleteScheduledReportHistoryCompleted {
            // Adding the same handler twice puts it in the invocation list twice. It then runs
            // twice for each completed deleteScheduledReportHistory call until it has been removed
            // twice.
            add { this.deleteScheduledReportHistoryCompletedHandlers += value; }
            remove { this.deleteScheduledReportHistoryCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deleteScheduledReportHistoryInSessionCompletedEventHandler deleteScheduledReportHistoryInSessionCompleted {
            // The session and non-session variants of an operation use separate members (au here,
            // av for this one). A handler for one variant is never attached to the other, so
            // callers who use both must subscribe to both.
            add { this.deleteScheduledReportHistoryInSessionCompletedHandlers += value; }
            remove { this.deleteScheduledReportHistoryInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event createReportInSessionCompletedEventHandler createReportInSessionCompleted {
            // Handlers in the combined delegate run in the order they were added. They run on the
            // thread where the completion callback is posted, which for InvokeAsync calls is the
            // synchronization context captured when the call began.
            add { this.createReportInSessionCompletedHandlers += value; }
            remove { this.createReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event updateReportDefinitionCompletedEventHandler updateReportDefinitionCompleted {
            add { this.updateReportDefinitionCompletedHandlers += value; }
            remove { this.updateReportDefinitionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event updateReportDefinitionInSessionCompletedEventHandler updateReportDefinitionInSessionCompleted {
            add { this.updateReportDefinitionInSessionCompletedHandlers += value; }
            remove { this.updateReportDefinitionInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event createReportFolderCompletedEventHandler createReportFolderCompleted {
            // Subscribing here affects only completions of createReportFolderAsync calls on this
            // proxy instance. Each instance has its own field, so a handler added to one proxy
            // never hears another proxy's results.
            add { this.createReportFolderCompletedHandlers += value; }
            remove { this.createReportFolderCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event createReportFolderInSessionCompletedEventHandler createReportFolderInSessionCompleted {
            // createReportFolderInSessionCompleted continues the member sequence from az to ba. A
            // new event needs a member not already used by any event in this class.
            add { this.createReportFolderInSessionCompletedHandlers += value; }
            remove { this.createReportFolderInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event uploadTemplateForReportCompletedEventHandler uploadTemplateForReportCompleted {
            add { this.uploadTemplateForReportCompletedHandlers += value; }
            remove { this.uploadTemplateForReportCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event uploadTemplateForReportInSessionCompletedEventHandler uploadTemplateForReportInSessionCompleted {
            add { this.uploadTemplateForReportInSessionCompletedHandlers += value; }
            // A remove that runs while a call is still in flight takes effect for that call as
            // well. The completion callback reads the field only when the result arrives, not when
            // the call was started.
            remove { this.uploadTemplateForReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event removeTemplateForReportCompletedEventHandler removeTemplateForReportCompleted {
            add { this.removeTemplateForReportCompletedHandlers += value; }
            remove { this.removeTemplateForReportCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event removeTemplateForReportInSessionCompletedEventHandler removeTemplateForReportInSessionCompleted {
            add { this.removeTemplateForReportInSessionCompletedHandlers += value; }
            remove { this.removeTemplateForReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event uploadReportDataChunkCompletedEventHandler uploadReportDataChunkCompleted {
            // If a handler in this list throws, the handlers after it do not run for that
            // completion. The exception then leaves the completion callback.
            add { this.uploadReportDataChunkCompletedHandlers += value; }
            remove { this.uploadReportDataChunkCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event downloadReportDataChunkCompletedEventHandler downloadReportDataChunkCompleted {
            add { this.downloadReportDataChunkCompletedHandlers += value; }
            remove { this.downloadReportDataChunkCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event uploadReportCompletedEventHandler uploadReportCompleted {
            // Passing null as value leaves the field unchanged, because combining a delegate with
            // null returns the other operand.
            add { this.uploadReportCompletedHandlers += value; }
            remove { this.uploadReportCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event uploadReportInSessionCompletedEventHandler uploadReportInSessionCompleted {
            add { this.uploadReportInSessionCompletedHandlers += value; }
            remove { this.uploadReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deleteReportInSessionCompletedEventHandler deleteReportInSessionCompleted {
            add { this.deleteReportInSessionCompletedHandlers += value; }
            remove { this.deleteReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deleteFolderCompletedEventHandler deleteFolderCompleted {
            // As with every accessor here, the stored delegate is replaced by a new combined
            // instance rather than changed in place. A completion that has already read the old
            // value still calls the old list.
            add { this.deleteFolderCompletedHandlers += value; }
            remove { this.deleteFolderCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deleteFolderInSessionCompletedEventHandler deleteFolderInSessionCompleted {
            add { this.deleteFolderInSessionCompletedHandlers += value; }
            remove { this.deleteFolderInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getTemplateCompletedEventHandler getTemplateCompleted {
            add { this.getTemplateCompletedHandlers += value; }
            remove { this.getTemplateCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getReportSampleDataCompletedEventHandler getReportSampleDataCompleted {
            // The field written here is read only by the sample-data completion callback for the
            // non-session variant.
            add { this.getReportSampleDataCompletedHandlers += value; }
            remove { this.getReportSampleDataCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getReportSampleDataInSessionCompletedEventHandler getReportSampleDataInSessionCompleted {
            add { this.getReportSampleDataInSessionCompletedHandlers += value; }
            remove { this.getReportSampleDataInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getXDOSchemaCompletedEventHandler getXDOSchemaCompleted {
            // Subscribers are told about failures through the args object's error, not through an
            // exception, because the failure travels with the completion instead of being thrown
            // from the Async call.
            add { this.getXDOSchemaCompletedHandlers += value; }
            remove { this.getXDOSchemaCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getXDOSchemaInSessionCompletedEventHandler getXDOSchemaInSessionCompleted {
            add { this.getXDOSchemaInSessionCompletedHandlers += value; }
            remove { this.getXDOSchemaInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getTemplateInSessionCompletedEventHandler getTemplateInSessionCompleted {
            add { this.getTemplateInSessionCompletedHandlers += value; }
            remove { this.getTemplateInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event createReportWithDataModelCompletedEventHandler createReportWithDataModelCompleted {
            // A handler stays attached across any number of createReportWithDataModel calls until
            // it is removed. One subscription therefore covers every later asynchronous call of
            // that operation on this proxy.
            add { this.createReportWithDataModelCompletedHandlers += value; }
            remove { this.createReportWithDataModelCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event createReportWithDataModelInSessionCompletedEventHandler createReportWithDataModelInSessionCompleted {
            // This is the last event in the sequence, and it reads and writes only its own field, like the
            // others, which each touch only their own member.
            add { this.createReportWithDataModelInSessionCompletedHandlers += value; }
            // Once a handler is removed here, completions of createReportWithDataModelInSession
            // calls already under way no longer reach it. The callback reads this field only when
            // each result arrives.
            remove { this.createReportWithDataModelInSessionCompletedHandlers -= value; }
        }
    }
}

#pragma warning restore 1591
