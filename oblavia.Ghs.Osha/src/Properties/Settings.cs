/*
 * Holds the module's user-scoped settings. Each property reads and writes the
 * ApplicationSettingsBase indexer under its own name, with defaults taken from
 * DefaultSettingValueAttribute. Values stay in memory until a save; MainControl and ModuleSettings
 * call Save, SaveMono or SaveXPlat right after they write.
 */
namespace oblavia.Ghs.Osha.Properties {
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0")]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// Wrapped with Synchronized so that access to the single shared instance returned by
        /// Default is serialized.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string preferredprinter {
            get {
                return ((string)(this["preferredprinter"]));
            }
            set {
                this["preferredprinter"] = value;
            }
        }
        
        /// <summary>
        /// Defaults to 0 and is read and written through MainControl.XOffset; ycalibrationoffset
        /// below works the same way for YOffset.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public int xcalibrationoffset {
            get {
                return ((int)(this["xcalibrationoffset"]));
            }
            set {
                this["xcalibrationoffset"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public int ycalibrationoffset {
            get {
                return ((int)(this["ycalibrationoffset"]));
            }
            set {
                this["ycalibrationoffset"] = value;
            }
        }
        
        /// <summary>
        /// The empty default makes MainControl.DatabaseFile fall back to chemicals.db in the data
        /// folder.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string dbPath {
            get {
                return ((string)(this["dbPath"]));
            }
            set {
                this["dbPath"] = value;
            }
        }
        
        /// <summary>
        /// Applied to the form by MainControl.Load and changed through the DefaultFont property.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Arial")]
        public string defaultFont {
            get {
                return ((string)(this["defaultFont"]));
            }
            set {
                this["defaultFont"] = value;
            }
        }
        
        /// <summary>
        /// This setting has no default attribute, so it reads null until it is first assigned.
        /// UpdateDatabaseHistory and DatabaseHistory both check for that null.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        public DatabasePathCollection databaseHistory {
            get {
                return ((DatabasePathCollection)(this["databaseHistory"]));
            }
            set {
                this["databaseHistory"] = value;
            }
        }
        
        /// <summary>
        /// The True default makes the MainControl constructor run its path upgrade check once and
        /// then store False.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool UpgradeRequired {
            get {
                return ((bool)(this["UpgradeRequired"]));
            }
            set {
                this["UpgradeRequired"] = value;
            }
        }
        
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool FixedSymbols {
            get {
                return ((bool)(this["FixedSymbols"]));
            }
            set {
                this["FixedSymbols"] = value;
            }
        }
        
        /// <summary>
        /// The default of 1 is the minimum of the count box in ModuleSettings, which loads this
        /// value into that box.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("1")]
        public int FixedSymbolsCount {
            get {
                return ((int)(this["FixedSymbolsCount"]));
            }
            set {
                this["FixedSymbolsCount"] = value;
            }
        }
    }
}
