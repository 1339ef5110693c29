/*
 * Exposes two read-only web service URL settings through one shared, synchronized settings
 * instance. Each getter looks up its value by name in the settings store, which yields the
 * attribute default unless the configuration supplies another value.
 */
namespace FenvoNix.Properties
{
    // Default service URLs of the proxies; BipPublicSC.Server points them at the chosen server.
    internal sealed partial class Settings : System.Configuration.ApplicationSettingsBase
    {
        /// <summary>
        /// Synchronized wraps the instance so that its property access takes a lock, which lets
        /// several threads share Default.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [System.Configuration.ApplicationScopedSettingAttribute()]
        [System.Configuration.SpecialSettingAttribute(System.Configuration.SpecialSetting.WebServiceUrl)]
        [System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:9704/xmlpserver/services/PublicReportService")]
        public string FenvoNix_TBWebService_PublicReportServiceService
        {
            // The indexer key must equal the property name, or the lookup throws
            // SettingsPropertyNotFoundException.
            get { return ((string)(this["FenvoNix_TBWebService_PublicReportServiceService"])); }
        }

        [System.Configuration.ApplicationScopedSettingAttribute()]
        [System.Configuration.SpecialSettingAttribute(System.Configuration.SpecialSetting.WebServiceUrl)]
        [System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:9704/xmlpserver/services/v2/ReportService")]
        public string FenvoNix_DorneLia_ReportService
        {
            get { return ((string)(this["FenvoNix_DorneLia_ReportService"])); }
        }
    }
}
