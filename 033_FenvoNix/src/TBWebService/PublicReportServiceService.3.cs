namespace FenvoNix.TBWebService {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    
    public partial class PublicReportServiceService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        private deleteScheduledReportInSessionCompletedEventHandler at;
        private deleteScheduledReportHistoryCompletedEventHandler au;
        private deleteScheduledReportHistoryInSessionCompletedEventHandler av;
        private createReportInSessionCompletedEventHandler aw;
        private updateReportDefinitionCompletedEventHandler ax;
        private updateReportDefinitionInSessionCompletedEventHandler ay;
        private createReportFolderCompletedEventHandler az;
        private createReportFolderInSessionCompletedEventHandler ba;
        private uploadTemplateForReportCompletedEventHandler bb;
        private uploadTemplateForReportInSessionCompletedEventHandler bc;
        private removeTemplateForReportCompletedEventHandler bd;
        private removeTemplateForReportInSessionCompletedEventHandler be;
        private uploadReportDataChunkCompletedEventHandler bf;
        private downloadReportDataChunkCompletedEventHandler bg;
        private uploadReportCompletedEventHandler bh;
        private uploadReportInSessionCompletedEventHandler bi;
        private deleteReportInSessionCompletedEventHandler bj;
        private deleteFolderCompletedEventHandler bk;
        private deleteFolderInSessionCompletedEventHandler bl;
        private getTemplateCompletedEventHandler bm;
        private getReportSampleDataCompletedEventHandler bn;
        private getReportSampleDataInSessionCompletedEventHandler bo;
        private getXDOSchemaCompletedEventHandler bp;
        private getXDOSchemaInSessionCompletedEventHandler bq;
        private getTemplateInSessionCompletedEventHandler br;
        private createReportWithDataModelCompletedEventHandler bs;
        private createReportWithDataModelInSessionCompletedEventHandler bt;

        /// <remarks/>
        public event deleteScheduledReportInSessionCompletedEventHandler deleteScheduledReportInSessionCompleted {
            // Each event's add and remove must name the same member, and no two events may share
            // one. Otherwise unsubscribing would miss the handler, or a handler would be tied to
            // another operation's completion.
            add { this.at += value; }
            remove { this.at -= value; }
        }
        
        /// <remarks/>
        public event deleteScheduledReportHistoryCompletedEventHandler deleteScheduledReportHistoryCompleted {
            add { this.au += value; }
            remove { this.au -= value; }
        }
        
        /// <remarks/>
        public event deleteScheduledReportHistoryInSessionCompletedEventHandler deleteScheduledReportHistoryInSessionCompleted {
            // The session and non-session variants of an operation use separate members (au here,
            // av for this one). A handler for one variant is never attached to the other, so
            // callers who use both must subscribe to both.
            add { this.av += value; }
            remove { this.av -= value; }
        }
        
        /// <remarks/>
        public event createReportInSessionCompletedEventHandler createReportInSessionCompleted {
            add { this.aw += value; }
            remove { this.aw -= value; }
        }
        
        /// <remarks/>
        public event updateReportDefinitionCompletedEventHandler updateReportDefinitionCompleted {
            add { this.ax += value; }
            remove { this.ax -= value; }
        }
        
        /// <remarks/>
        public event updateReportDefinitionInSessionCompletedEventHandler updateReportDefinitionInSessionCompleted {
            add { this.ay += value; }
            remove { this.ay -= value; }
        }
        
        /// <remarks/>
        public event createReportFolderCompletedEventHandler createReportFolderCompleted {
            add { this.az += value; }
            remove { this.az -= value; }
        }
        
        /// <remarks/>
        public event createReportFolderInSessionCompletedEventHandler createReportFolderInSessionCompleted {
            // createReportFolderInSessionCompleted continues the member sequence from az to ba. A
            // new event needs a member not already used by any event in this class.
            add { this.ba += value; }
            remove { this.ba -= value; }
        }
        
        /// <remarks/>
        public event uploadTemplateForReportCompletedEventHandler uploadTemplateForReportCompleted {
            add { this.bb += value; }
            remove { this.bb -= value; }
        }
        
        /// <remarks/>
        public event uploadTemplateForReportInSessionCompletedEventHandler uploadTemplateForReportInSessionCompleted {
            add { this.bc += value; }
            remove { this.bc -= value; }
        }
        
        /// <remarks/>
        public event removeTemplateForReportCompletedEventHandler removeTemplateForReportCompleted {
            add { this.bd += value; }
            remove { this.bd -= value; }
        }
        
        /// <remarks/>
        public event removeTemplateForReportInSessionCompletedEventHandler removeTemplateForReportInSessionCompleted {
            add { this.be += value; }
            remove { this.be -= value; }
        }
        
        /// <remarks/>
        public event uploadReportDataChunkCompletedEventHandler uploadReportDataChunkCompleted {
            add { this.bf += value; }
            remove { this.bf -= value; }
        }
        
        /// <remarks/>
        public event downloadReportDataChunkCompletedEventHandler downloadReportDataChunkCompleted {
            add { this.bg += value; }
            remove { this.bg -= value; }
        }
        
        /// <remarks/>
        public event uploadReportCompletedEventHandler uploadReportCompleted {
            add { this.bh += value; }
            remove { this.bh -= value; }
        }
        
        /// <remarks/>
        public event uploadReportInSessionCompletedEventHandler uploadReportInSessionCompleted {
            add { this.bi += value; }
            remove { this.bi -= value; }
        }
        
        /// <remarks/>
        public event deleteReportInSessionCompletedEventHandler deleteReportInSessionCompleted {
            add { this.bj += value; }
            remove { this.bj -= value; }
        }
        
        /// <remarks/>
        public event deleteFolderCompletedEventHandler deleteFolderCompleted {
            add { this.bk += value; }
            remove { this.bk -= value; }
        }
        
        /// <remarks/>
        public event deleteFolderInSessionCompletedEventHandler deleteFolderInSessionCompleted {
            add { this.bl += value; }
            remove { this.bl -= value; }
        }
        
        /// <remarks/>
        public event getTemplateCompletedEventHandler getTemplateCompleted {
            add { this.bm += value; }
            remove { this.bm -= value; }
        }
        
        /// <remarks/>
        public event getReportSampleDataCompletedEventHandler getReportSampleDataCompleted {
            add { this.bn += value; }
            remove { this.bn -= value; }
        }
        
        /// <remarks/>
        public event getReportSampleDataInSessionCompletedEventHandler getReportSampleDataInSessionCompleted {
            add { this.bo += value; }
            remove { this.bo -= value; }
        }
        
        /// <remarks/>
        public event getXDOSchemaCompletedEventHandler getXDOSchemaCompleted {
            add { this.bp += value; }
            remove { this.bp -= value; }
        }
        
        /// <remarks/>
        public event getXDOSchemaInSessionCompletedEventHandler getXDOSchemaInSessionCompleted {
            add { this.bq += value; }
            remove { this.bq -= value; }
        }
        
        /// <remarks/>
        public event getTemplateInSessionCompletedEventHandler getTemplateInSessionCompleted {
            add { this.br += value; }
            remove { this.br -= value; }
        }
        
        /// <remarks/>
        public event createReportWithDataModelCompletedEventHandler createReportWithDataModelCompleted {
            add { this.bs += value; }
            remove { this.bs -= value; }
        }
        
        /// <remarks/>
        public event createReportWithDataModelInSessionCompletedEventHandler createReportWithDataModelInSessionCompleted {
            // This is the last event in the sequence, and it reads and writes only bt, like the
            // others, which each touch only their own member.
            add { this.bt += value; }
            remove { this.bt -= value; }
        }
    }
}

#pragma warning restore 1591
