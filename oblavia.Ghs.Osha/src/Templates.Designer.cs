namespace oblavia.Ghs.Osha {
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    internal class Templates {
        private static global::System.Resources.ResourceManager resourceMan;
        private static global::System.Globalization.CultureInfo resourceCulture;
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Templates() {
        }
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("oblavia.Ghs.Osha.Templates", typeof(Templates).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        internal static byte[] OSHA_10_5x8_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_10_5x8_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_10_5x8_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_10_5x8_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_10_5x8_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_10_5x8_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_10_5x8_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_10_5x8_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_10_5x8_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_10_5x8_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_12x9_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_12x9_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_12x9_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_12x9_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_12x9_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_12x9_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_12x9_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_12x9_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_12x9_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_12x9_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x2_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x2_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x2_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x2_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x2_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x2_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x2_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x2_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x2_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x2_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x4_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x4_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x4_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x4_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x4_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x4_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x4_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x4_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_2x4_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_2x4_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_3x4_5_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_3x4_5_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_3x4_5_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_3x4_5_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_3x4_5_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_3x4_5_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_3x4_5_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_3x4_5_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_3x4_5_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_3x4_5_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x11_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x11_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x11_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x11_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x11_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x11_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x11_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x11_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x11_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x11_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x6_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x6_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x6_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x6_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x6_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x6_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x6_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x6_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_4x6_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_4x6_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_6x9_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_6x9_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_6x9_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_6x9_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_6x9_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_6x9_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_6x9_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_6x9_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_6x9_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_6x9_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_8x10_5_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_8x10_5_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_8x10_5_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_8x10_5_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_8x10_5_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_8x10_5_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_8x10_5_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_8x10_5_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_8x10_5_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_8x10_5_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x12_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x12_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x12_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x12_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x12_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x12_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x12_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x12_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x12_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x12_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x4_1 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x4_1", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x4_2 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x4_2", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x4_3 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x4_3", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x4_4 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x4_4", resourceCulture);
                return ((byte[])(obj));
            }
        }
        internal static byte[] OSHA_9x4_5 {
            get {
                object obj = ResourceManager.GetObject("OSHA_9x4_5", resourceCulture);
                return ((byte[])(obj));
            }
        }
    }
}
