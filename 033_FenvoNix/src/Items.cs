/*
 * Holds flat records for parameters, their choice entries and folder entries, plus one generic
 * completion-args base whose Result checks for an error or a cancel before casting the first slot
 * of the results array to T.
 */
using System.Collections.Generic;

namespace FenvoNix
{
    // Plain items that BipPublicSC hands to its callers in place of the proxy types.
    public class ParamItem
    {
        public string name;
        public string label;
        public string datatype;
        public string dateformat;
        public string datefrom;
        public string dateto;
        public string defaultvalue;
        public string uitype;
        public bool multivaluesallowed;
        /// <summary>
        /// Each entry is one label and value pair.
        /// </summary>
        public List<ParamLovItem> lovl;
    }

    public class ParamLovItem
    {
        public string label;
        public string value;
    }

    public class FolderItem
    {
        public string absolutepath;
        public string displayname;
        public string lastmodified;
        public string type;
    }

    // Common form of the *CompletedEventArgs classes the proxies' delegates name.
    public class ProxyCompletedEventArgs<T> : System.ComponentModel.AsyncCompletedEventArgs
    {
        private object[] results;

        internal ProxyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
            this.results = results;
        }

        public T Result
        {
            get
            {
                // Throws TargetInvocationException wrapping Error when the call failed, or
                // InvalidOperationException when it was cancelled, so results is never read in
                // those cases.
                this.RaiseExceptionIfNecessary();
                return ((T)(this.results[0]));
            }
        }
    }
}
