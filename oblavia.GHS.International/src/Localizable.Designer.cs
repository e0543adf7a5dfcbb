namespace oblavia.GHS.International {
    /// <summary>
    ///   A strongly-typed resource class, for looking up localized strings, etc.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class Localizable {
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal Localizable() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("oblavia.GHS.International.Localizable", typeof(Localizable).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to "{0}" cannot be printed: the label is not valid for the EU authority or has more hazard symbols than the label holds..
        /// </summary>
        internal static string CannotPrintIncompatibleFormatted {
            get {
                return ResourceManager.GetString("CannotPrintIncompatibleFormatted", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to CAS Number.
        /// </summary>
        internal static string CasNumber {
            get {
                return ResourceManager.GetString("CasNumber", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Creating the GHS database. Please wait....
        /// </summary>
        internal static string CreatingDatabaseMessage {
            get {
                return ResourceManager.GetString("CreatingDatabaseMessage", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Creating Database.
        /// </summary>
        internal static string CreatingDatabaseTitle {
            get {
                return ResourceManager.GetString("CreatingDatabaseTitle", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Database Not Found.
        /// </summary>
        internal static string DatabaseNotFoundError {
            get {
                return ResourceManager.GetString("DatabaseNotFoundError", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to EC Number.
        /// </summary>
        internal static string EcNumber {
            get {
                return ResourceManager.GetString("EcNumber", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to The hazard statements are too long for this label size..
        /// </summary>
        internal static string HazardStatementsTooLong {
            get {
                return ResourceManager.GetString("HazardStatementsTooLong", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to The precautionary statements are too long for this label size..
        /// </summary>
        internal static string PrecautionaryStatementsTooLong {
            get {
                return ResourceManager.GetString("PrecautionaryStatementsTooLong", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Print Error.
        /// </summary>
        internal static string PrintError {
            get {
                return ResourceManager.GetString("PrintError", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to Product Name.
        /// </summary>
        internal static string ProductName {
            get {
                return ResourceManager.GetString("ProductName", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to The supplemental information is too long for this label size..
        /// </summary>
        internal static string SupplementalInfoTooLong {
            get {
                return ResourceManager.GetString("SupplementalInfoTooLong", resourceCulture);
            }
        }

        /// <summary>
        ///   Looks up a localized string similar to UN Number.
        /// </summary>
        internal static string UnNumber {
            get {
                return ResourceManager.GetString("UnNumber", resourceCulture);
            }
        }
    }
}
