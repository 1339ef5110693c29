namespace FenvoNix.TBWebService {
    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        private getFolderContentsInSessionCompletedEventHandler s;
        private getDeliveryServiceDefinitionCompletedEventHandler t;
        private getDeliveryServiceDefinitionInSessionCompletedEventHandler u;
        private deliveryServiceCompletedEventHandler v;
        private deliveryServiceInSessionCompletedEventHandler w;
        private scheduleReportCompletedEventHandler x;
        private scheduleReportInSessionCompletedEventHandler y;
        private hasReportAccessCompletedEventHandler z;
        private hasReportAccessInSessionCompletedEventHandler aa;
        private isReportExistCompletedEventHandler ab;
        private isReportExistInSessionCompletedEventHandler ac;
        private isFolderExistCompletedEventHandler ad;
        private isFolderExistInSessionCompletedEventHandler ae;
        private getScheduledReportStatusCompletedEventHandler af;
        private getScheduledReportStatusInSessionCompletedEventHandler ag;
        private getListOfScheduledReportsStatusCompletedEventHandler ah;
        private getListOfScheduledReportsStatusInSessionCompletedEventHandler ai;
        private getScheduledReportInfoCompletedEventHandler aj;
        private getScheduledReportInfoInSessionCompletedEventHandler ak;
        private getScheduledReportHistoryInfoCompletedEventHandler al;
        private getScheduledReportHistoryInfoInSessionCompletedEventHandler am;
        private suspendScheduledReportCompletedEventHandler an;
        private suspendScheduledReportInSessionCompletedEventHandler ao;
        private resumeScheduledReportCompletedEventHandler ap;
        private resumeScheduledReportInSessionCompletedEventHandler aq;
        private deleteScheduledReportCompletedEventHandler ar;

        /// <remarks/>
        public event getFolderContentsInSessionCompletedEventHandler getFolderContentsInSessionCompleted {
            // Each event stores its handlers in its own private delegate field, so adding or
            // removing a handler here never affects the subscribers of any other completion event.
            add { s += value; }
            // Removing a handler that was never added leaves the field unchanged, and removing the
            // last handler sets the field back to null, so code that raises the event must check
            // for null first.
            remove { s -= value; }
        }
        
        /// <remarks/>
        public event getDeliveryServiceDefinitionCompletedEventHandler getDeliveryServiceDefinitionCompleted {
            // The plain and "InSession" forms of a call have separate events, so a handler
            // subscribed to one is never told when the other completes.
            add { t += value; }
            remove { t -= value; }
        }
        
        /// <remarks/>
        public event getDeliveryServiceDefinitionInSessionCompletedEventHandler getDeliveryServiceDefinitionInSessionCompleted {
            add { u += value; }
            remove { u -= value; }
        }
        
        /// <remarks/>
        public event deliveryServiceCompletedEventHandler deliveryServiceCompleted {
            // A handler added twice is called twice when the call completes, and one removal takes
            // away only the most recently added copy.
            add { v += value; }
            remove { v -= value; }
        }
        
        /// <remarks/>
        public event deliveryServiceInSessionCompletedEventHandler deliveryServiceInSessionCompleted {
            add { w += value; }
            remove { w -= value; }
        }
        
        /// <remarks/>
        public event scheduleReportCompletedEventHandler scheduleReportCompleted {
            add { x += value; }
            remove { x -= value; }
        }
        
        /// <remarks/>
        public event scheduleReportInSessionCompletedEventHandler scheduleReportInSessionCompleted {
            add { y += value; }
            remove { y -= value; }
        }
        
        /// <remarks/>
        public event hasReportAccessCompletedEventHandler hasReportAccessCompleted {
            add { z += value; }
            remove { z -= value; }
        }
        
        /// <remarks/>
        public event hasReportAccessInSessionCompletedEventHandler hasReportAccessInSessionCompleted {
            add { aa += value; }
            remove { aa -= value; }
        }
        
        /// <remarks/>
        public event isReportExistCompletedEventHandler isReportExistCompleted {
            add { ab += value; }
            remove { ab -= value; }
        }
        
        /// <remarks/>
        public event isReportExistInSessionCompletedEventHandler isReportExistInSessionCompleted {
            add { ac += value; }
            remove { ac -= value; }
        }
        
        /// <remarks/>
        public event isFolderExistCompletedEventHandler isFolderExistCompleted {
            add { ad += value; }
            remove { ad -= value; }
        }
        
        /// <remarks/>
        public event isFolderExistInSessionCompletedEventHandler isFolderExistInSessionCompleted {
            add { ae += value; }
            remove { ae -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportStatusCompletedEventHandler getScheduledReportStatusCompleted {
            // Each completion event has one field and no per-call state, so every handler here
            // runs for every completed call of this kind, including calls the subscriber did not
            // start.
            add { af += value; }
            remove { af -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportStatusInSessionCompletedEventHandler getScheduledReportStatusInSessionCompleted {
            add { ag += value; }
            remove { ag -= value; }
        }
        
        /// <remarks/>
        public event getListOfScheduledReportsStatusCompletedEventHandler getListOfScheduledReportsStatusCompleted {
            add { ah += value; }
            remove { ah -= value; }
        }

        /// <remarks/>
        public event getListOfScheduledReportsStatusInSessionCompletedEventHandler getListOfScheduledReportsStatusInSessionCompleted {
            add { ai += value; }
            remove { ai -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportInfoCompletedEventHandler getScheduledReportInfoCompleted {
            add { aj += value; }
            remove { aj -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportInfoInSessionCompletedEventHandler getScheduledReportInfoInSessionCompleted {
            add { ak += value; }
            remove { ak -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportHistoryInfoCompletedEventHandler getScheduledReportHistoryInfoCompleted {
            add { al += value; }
            remove { al -= value; }
        }
        
        /// <remarks/>
        public event getScheduledReportHistoryInfoInSessionCompletedEventHandler getScheduledReportHistoryInfoInSessionCompleted {
            add { am += value; }
            remove { am -= value; }
        }
        
        /// <remarks/>
        public event suspendScheduledReportCompletedEventHandler suspendScheduledReportCompleted {
            add { an += value; }
            remove { an -= value; }
        }
        
        /// <remarks/>
        public event suspendScheduledReportInSessionCompletedEventHandler suspendScheduledReportInSessionCompleted {
            add { ao += value; }
            remove { ao -= value; }
        }
        
        /// <remarks/>
        public event resumeScheduledReportCompletedEventHandler resumeScheduledReportCompleted {
            add { ap += value; }
            remove { ap -= value; }
        }
        
        /// <remarks/>
        public event resumeScheduledReportInSessionCompletedEventHandler resumeScheduledReportInSessionCompleted {
            add { aq += value; }
            remove { aq -= value; }
        }
        
        /// <remarks/>
        public event deleteScheduledReportCompletedEventHandler deleteScheduledReportCompleted {
            add { ar += value; }
            remove { ar -= value; }
        }
    }
}
