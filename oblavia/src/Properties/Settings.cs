/*
 * Gives typed properties over the application's stored settings. Each getter reads a named entry
 * through the ApplicationSettingsBase indexer and casts it to the property type, and each setter
 * writes the same entry back. When nothing has been stored, the value comes from the
 * DefaultSettingValue string, converted to the property type. One connection string is
 * application-scoped and read-only, the rest are user-scoped and writable, and all access goes
 * through the single Default instance.
 */
namespace oblavia.Properties {
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0" +
        ".0")]
    public sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        /// <summary>
        /// Wrapped with ApplicationSettingsBase.Synchronized so reads and writes from several
        /// threads are serialized; every caller shares this one instance through Default.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        /// <summary>
        /// Application-scoped, so it has no setter and cannot be changed through this class; the
        /// ConnectionString special setting marks it as a connection string, and the
        /// |DataDirectory| token in the default is left for the data provider to expand.
        /// </summary>
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\\nfpa.sdf;Persist Security Info=True")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.ConnectionString)]
        public string nfpaConnectionString {
            get {
                return ((string)(this["nfpaConnectionString"]));
            }
        }
        /// <summary>
        /// User-scoped entries change only in memory when set and persist only after Save is called
        /// on the settings object; the first read of an entry loads it from storage or, if absent,
        /// from the default attribute.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool nfpaShowSymbols {
            get {
                return ((bool)(this["nfpaShowSymbols"]));
            }
            set {
                this["nfpaShowSymbols"] = value;
            }
        }
        /// <summary>
        /// The default's data source is the literal text dbPath; nothing in this class replaces it
        /// with a real path.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Data Source=dbPath;Persist Security Info=False;")]
        public string sdfConStr {
            get {
                return ((string)(this["sdfConStr"]));
            }
            set {
                this["sdfConStr"] = value;
            }
        }
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("English")]
        public string DefaultLanguage {
            get {
                return ((string)(this["DefaultLanguage"]));
            }
            set {
                this["DefaultLanguage"] = value;
            }
        }
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool PrintFullColor {
            get {
                return ((bool)(this["PrintFullColor"]));
            }
            set {
                this["PrintFullColor"] = value;
            }
        }
        /// <summary>
        /// The default text Inch is converted to the MeasurementUnit enum by member name, so that
        /// member must keep this name for the default to load.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Inch")]
        public MeasurementUnit defaultUnit {
            get {
                return ((MeasurementUnit)(this["defaultUnit"]));
            }
            set {
                this["defaultUnit"] = value;
            }
        }
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool AnalyticsEnabled {
            get {
                return ((bool)(this["AnalyticsEnabled"]));
            }
            set {
                this["AnalyticsEnabled"] = value;
            }
        }
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("00000000-0000-0000-0000-000000000000")]
        public global::System.Guid AnalyticsClientId {
            get {
                // The cast unboxes the stored Guid; when nothing is stored, the default string is
                // parsed into a Guid first.
                return ((global::System.Guid)(this["AnalyticsClientId"]));
            }
            set {
                this["AnalyticsClientId"] = value;
            }
        }
    }
}
