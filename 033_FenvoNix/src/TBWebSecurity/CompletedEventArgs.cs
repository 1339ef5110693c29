/*
 * Declares one completion-args type per asynchronous security call. Each is a thin subclass that
 * forwards results, error, cancel flag and caller state unchanged to ProxyCompletedEventArgs. The
 * type argument fixes what Result returns: every class here uses object, so callers cast the value
 * themselves, except isReportDeveloper, which unboxes to bool. The constructors are internal, so
 * only code in this assembly creates these objects.
 */
namespace FenvoNix.TBWebSecurity {
    // Completion arguments of the asynchronous calls, one per delegate of this proxy.
    public partial class assignRolesToUserCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Result hands back results[0] as it is stored; with T = object the cast never fails, even
        /// for null.
        /// </summary>
        internal assignRolesToUserCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class checkObjectPermissionsCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// userState is passed on to UserState, which lets a handler tell apart several pending
        /// calls of this kind.
        /// </summary>
        internal checkObjectPermissionsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class checkObjectPermissionsInSessionCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// When Error is set, Result throws before it indexes results, so a failed call may pass
        /// null results.
        /// </summary>
        internal checkObjectPermissionsInSessionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createRoleCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Result is untyped, so a handler has to know what the proxy put in slot 0 before it
        /// casts.
        /// </summary>
        internal createRoleCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class createUserCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// An empty results array makes Result throw IndexOutOfRangeException, because Result
        /// always reads slot 0.
        /// </summary>
        internal createUserCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteRoleCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// The constructor does no checks; a null results array only fails later, when Result is
        /// read on a successful call.
        /// </summary>
        internal deleteRoleCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class deleteUserCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Because the class is partial, other files in this namespace can add members to it
        /// without changing this constructor.
        /// </summary>
        internal deleteUserCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getBIPHTTPSessionIntervalCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// The TBWebService class of the same name types Result as int; this one leaves it as
        /// object.
        /// </summary>
        internal getBIPHTTPSessionIntervalCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getObjectSecurityXMLCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Its TBWebService namesake returns byte[]; here the value comes back typed only as
        /// object.
        /// </summary>
        internal getObjectSecurityXMLCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class getSecurityModelCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// TBWebService's getSecurityModel types Result as string; this one does not.
        /// </summary>
        internal getSecurityModelCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class impersonateCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// impersonate here yields object, while the TBWebService version yields string.
        /// </summary>
        internal impersonateCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isAdminCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// A cancelled call makes Result throw InvalidOperationException instead of returning a
        /// value.
        /// </summary>
        internal isAdminCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isDataModelDeveloperCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Error, Cancelled and UserState come unchanged from the base class; this type adds
        /// nothing but its name.
        /// </summary>
        internal isDataModelDeveloperCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isExcelAnalyzerCompletedEventArgs : ProxyCompletedEventArgs<object> {
        internal isExcelAnalyzerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isOnlineAnalyzerCompletedEventArgs : ProxyCompletedEventArgs<object> {
        internal isOnlineAnalyzerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isReportDeveloperCompletedEventArgs : ProxyCompletedEventArgs<bool> {
        /// <summary>
        /// This is the only bool-typed class here. Result unboxes results[0], so a null slot throws
        /// NullReferenceException and a boxed non-bool throws InvalidCastException. For example,
        /// results = { true } gives true.
        /// </summary>
        internal isReportDeveloperCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isSchedulerCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Untyped like its neighbours, unlike the bool-typed isReportDeveloper just above it.
        /// </summary>
        internal isSchedulerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class isUserExistsCompletedEventArgs : ProxyCompletedEventArgs<object> {
        internal isUserExistsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class loginCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// TBWebService's login returns string; this login leaves the value as object.
        /// </summary>
        internal loginCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class logoutCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// TBWebService's logout returns bool; here the value stays object.
        /// </summary>
        internal logoutCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class notifyBIEEPreferencesUpdatedCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// With or without WithString, both notify classes return an untyped object Result.
        /// </summary>
        internal notifyBIEEPreferencesUpdatedCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class notifyBIEEPreferencesUpdatedWithStringCompletedEventArgs : ProxyCompletedEventArgs<object> {
        internal notifyBIEEPreferencesUpdatedWithStringCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class removeRolesFromUserCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Has the same constructor shape as assignRolesToUser, and its Result is likewise untyped.
        /// </summary>
        internal removeRolesFromUserCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateRoleCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// Like createRole, the update form returns an untyped Result.
        /// </summary>
        internal updateRoleCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class updateUserCompletedEventArgs : ProxyCompletedEventArgs<object> {
        internal updateUserCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
    public partial class validateLoginCompletedEventArgs : ProxyCompletedEventArgs<object> {
        /// <summary>
        /// validateLogin yields bool in TBWebService but object here.
        /// </summary>
        internal validateLoginCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(results, exception, cancelled, userState) { }
    }
}
