/*
 * Keeps the subscriber lists for the completion events of this SOAP client proxy's asynchronous
 * calls. These cover folder contents, delivery service definitions and delivery, report
 * scheduling, access and existence checks, scheduled-report status, info and history, and
 * suspending, resuming and deleting scheduled reports. Each event has explicit add and remove
 * accessors that only combine a handler into, or remove it from, one private delegate field of the
 * event's own handler type. The fields are null until a handler is added.
 */
namespace FenvoNix.TBWebService {
    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        /// <summary>
        /// The 26 fields below match the 26 events declared after them one to one. Each holds an
        /// immutable multicast delegate, so += and -= build a new combined or reduced delegate and
        /// assign it, rather than changing the old one.
        /// </summary>
        private getFolderContentsInSessionCompletedEventHandler getFolderContentsInSessionCompletedHandlers;
        private getDeliveryServiceDefinitionCompletedEventHandler getDeliveryServiceDefinitionCompletedHandlers;
        private getDeliveryServiceDefinitionInSessionCompletedEventHandler getDeliveryServiceDefinitionInSessionCompletedHandlers;
        private deliveryServiceCompletedEventHandler deliveryServiceCompletedHandlers;
        private deliveryServiceInSessionCompletedEventHandler deliveryServiceInSessionCompletedHandlers;
        private scheduleReportCompletedEventHandler scheduleReportCompletedHandlers;
        private scheduleReportInSessionCompletedEventHandler scheduleReportInSessionCompletedHandlers;
        private hasReportAccessCompletedEventHandler hasReportAccessCompletedHandlers;
        private hasReportAccessInSessionCompletedEventHandler hasReportAccessInSessionCompletedHandlers;
        private isReportExistCompletedEventHandler isReportExistCompletedHandlers;
        private isReportExistInSessionCompletedEventHandler isReportExistInSessionCompletedHandlers;
        private isFolderExistCompletedEventHandler isFolderExistCompletedHandlers;
        private isFolderExistInSessionCompletedEventHandler isFolderExistInSessionCompletedHandlers;
        private getScheduledReportStatusCompletedEventHandler getScheduledReportStatusCompletedHandlers;
        private getScheduledReportStatusInSessionCompletedEventHandler getScheduledReportStatusInSessionCompletedHandlers;
        private getListOfScheduledReportsStatusCompletedEventHandler getListOfScheduledReportsStatusCompletedHandlers;
        private getListOfScheduledReportsStatusInSessionCompletedEventHandler getListOfScheduledReportsStatusInSessionCompletedHandlers;
        private getScheduledReportInfoCompletedEventHandler getScheduledReportInfoCompletedHandlers;
        private getScheduledReportInfoInSessionCompletedEventHandler getScheduledReportInfoInSessionCompletedHandlers;
        private getScheduledReportHistoryInfoCompletedEventHandler getScheduledReportHistoryInfoCompletedHandlers;
        private getScheduledReportHistoryInfoInSessionCompletedEventHandler getScheduledReportHistoryInfoInSessionCompletedHandlers;
        private suspendScheduledReportCompletedEventHandler suspendScheduledReportCompletedHandlers;
        private suspendScheduledReportInSessionCompletedEventHandler suspendScheduledReportInSessionCompletedHandlers;
        private resumeScheduledReportCompletedEventHandler resumeScheduledReportCompletedHandlers;
        private resumeScheduledReportInSessionCompletedEventHandler resumeScheduledReportInSessionCompletedHandlers;
        /// <summary>
        /// Each field keeps the exact delegate type of its event, because the accessor combines the
        /// incoming value of that type with the field and assigns the result back. A mismatched
        /// type would not compile.
        /// </summary>
        private deleteScheduledReportCompletedEventHandler deleteScheduledReportCompletedHandlers;

        /// <remarks/>
        public event getFolderContentsInSessionCompletedEventHandler getFolderContentsInSessionCompleted {
            // Each event stores its handlers in its own private delegate field, so adding or
            // removing a handler here never affects the subscribers of any other completion event.
            add { getFolderContentsInSessionCompletedHandlers += value; }
            // Removing a handler that was never added leaves the field unchanged, and removing the
            // last handler sets the field back to null, so code that raises the event must check
            // for null first.
            remove { getFolderContentsInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getDeliveryServiceDefinitionCompletedEventHandler getDeliveryServiceDefinitionCompleted {
            // The plain and "InSession" forms of a call have separate events, so a handler
            // subscribed to one is never told when the other completes.
            add { getDeliveryServiceDefinitionCompletedHandlers += value; }
            // Removal compares the target object and the method of the delegate. Unsubscribing
            // with a separately written lambda that has the same body leaves the original
            // subscribed, so keep the delegate instance that was added and pass that same instance
            // here.
            remove { getDeliveryServiceDefinitionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getDeliveryServiceDefinitionInSessionCompletedEventHandler getDeliveryServiceDefinitionInSessionCompleted {
            // When the stored delegate is invoked directly, its handlers run in the order they
            // were added. An exception thrown by one handler stops the handlers after it from
            // running for that completion.
            add { getDeliveryServiceDefinitionInSessionCompletedHandlers += value; }
            remove { getDeliveryServiceDefinitionInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deliveryServiceCompletedEventHandler deliveryServiceCompleted {
            // A handler added twice is called twice when the call completes, and one removal takes
            // away only the most recently added copy.
            add { deliveryServiceCompletedHandlers += value; }
            // Passing null to add or remove leaves the field as it was, because combining a
            // delegate with null, or removing null from it, returns the delegate unchanged.
            remove { deliveryServiceCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deliveryServiceInSessionCompletedEventHandler deliveryServiceInSessionCompleted {
            // Every change assigns a new delegate, so a copy of the field taken before invoking
            // keeps the handler list it had at that moment, even if handlers are added or removed
            // while it runs.
            add { deliveryServiceInSessionCompletedHandlers += value; }
            remove { deliveryServiceInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event scheduleReportCompletedEventHandler scheduleReportCompleted {
            // A handler added after the event has been raised is not called for that earlier
            // raising, so subscribe before starting the call whose completion should reach it.
            add { scheduleReportCompletedHandlers += value; }
            remove { scheduleReportCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event scheduleReportInSessionCompletedEventHandler scheduleReportInSessionCompleted {
            add { scheduleReportInSessionCompletedHandlers += value; }
            remove { scheduleReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event hasReportAccessCompletedEventHandler hasReportAccessCompleted {
            add { hasReportAccessCompletedHandlers += value; }
            remove { hasReportAccessCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event hasReportAccessInSessionCompletedEventHandler hasReportAccessInSessionCompleted {
            add { hasReportAccessInSessionCompletedHandlers += value; }
            remove { hasReportAccessInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event isReportExistCompletedEventHandler isReportExistCompleted {
            // The field holds a strong reference to each handler's target object, so a subscriber
            // stays reachable for as long as this proxy does, until its handler is removed.
            add { isReportExistCompletedHandlers += value; }
            remove { isReportExistCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event isReportExistInSessionCompletedEventHandler isReportExistInSessionCompleted {
            add { isReportExistInSessionCompletedHandlers += value; }
            remove { isReportExistInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event isFolderExistCompletedEventHandler isFolderExistCompleted {
            // Outside this class the event can only be subscribed to or unsubscribed from. Callers
            // cannot invoke it, read its handler list or clear it, since the backing field is
            // private.
            add { isFolderExistCompletedHandlers += value; }
            remove { isFolderExistCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event isFolderExistInSessionCompletedEventHandler isFolderExistInSessionCompleted {
            add { isFolderExistInSessionCompletedHandlers += value; }
            remove { isFolderExistInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportStatusCompletedEventHandler getScheduledReportStatusCompleted {
            // Each completion event has one field and no per-call state, so every handler here
            // runs for every completed call of this kind, including calls the subscriber did not
            // start.
            add { getScheduledReportStatusCompletedHandlers += value; }
            remove { getScheduledReportStatusCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportStatusInSessionCompletedEventHandler getScheduledReportStatusInSessionCompleted {
            add { getScheduledReportStatusInSessionCompletedHandlers += value; }
            remove { getScheduledReportStatusInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getListOfScheduledReportsStatusCompletedEventHandler getListOfScheduledReportsStatusCompleted {
            // Removing a combined delegate removes only a contiguous matching run. For example,
            // with A, B and C added in that order, removing the combination of A and C removes
            // nothing, because A, C does not appear as a run in A, B, C.
            add { getListOfScheduledReportsStatusCompletedHandlers += value; }
            remove { getListOfScheduledReportsStatusCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event getListOfScheduledReportsStatusInSessionCompletedEventHandler getListOfScheduledReportsStatusInSessionCompleted {
            add { getListOfScheduledReportsStatusInSessionCompletedHandlers += value; }
            remove { getListOfScheduledReportsStatusInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportInfoCompletedEventHandler getScheduledReportInfoCompleted {
            // The same method can be added to both this event and its InSession form, but each
            // needs its own removal, because the two lists are kept in different fields of
            // different delegate types.
            add { getScheduledReportInfoCompletedHandlers += value; }
            remove { getScheduledReportInfoCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportInfoInSessionCompletedEventHandler getScheduledReportInfoInSessionCompleted {
            add { getScheduledReportInfoInSessionCompletedHandlers += value; }
            remove { getScheduledReportInfoInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportHistoryInfoCompletedEventHandler getScheduledReportHistoryInfoCompleted {
            // After the last handler is removed the field is null again, and a later add starts a
            // new list holding just that handler.
            add { getScheduledReportHistoryInfoCompletedHandlers += value; }
            remove { getScheduledReportHistoryInfoCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportHistoryInfoInSessionCompletedEventHandler getScheduledReportHistoryInfoInSessionCompleted {
            add { getScheduledReportHistoryInfoInSessionCompletedHandlers += value; }
            remove { getScheduledReportHistoryInfoInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event suspendScheduledReportCompletedEventHandler suspendScheduledReportCompleted {
            add { suspendScheduledReportCompletedHandlers += value; }
            remove { suspendScheduledReportCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event suspendScheduledReportInSessionCompletedEventHandler suspendScheduledReportInSessionCompleted {
            add { suspendScheduledReportInSessionCompletedHandlers += value; }
            remove { suspendScheduledReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event resumeScheduledReportCompletedEventHandler resumeScheduledReportCompleted {
            // Suspend and resume have separate events, so a handler that follows a report's
            // suspended state must be added to both, and to both InSession forms, to see every
            // change.
            add { resumeScheduledReportCompletedHandlers += value; }
            remove { resumeScheduledReportCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event resumeScheduledReportInSessionCompletedEventHandler resumeScheduledReportInSessionCompleted {
            add { resumeScheduledReportInSessionCompletedHandlers += value; }
            remove { resumeScheduledReportInSessionCompletedHandlers -= value; }
        }
        
        /// <remarks/>
        public event deleteScheduledReportCompletedEventHandler deleteScheduledReportCompleted {
            // Subscribing here does not start a delete. The accessors only update the list of
            // handlers that this field holds.
            add { deleteScheduledReportCompletedHandlers += value; }
            remove { deleteScheduledReportCompletedHandlers -= value; }
        }
    }
}
