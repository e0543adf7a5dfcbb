/*
 * Holds XML-serializable settings for a main menu font and a tool strip scaling size, wrapping
 * System.Drawing.Font so XmlSerializer can store it as text. The wrapper hides the Font from
 * serialization and exposes a string property that passes through the static converter in both
 * directions. The converter writes the name, size and unit with the invariant culture and reads
 * them back through the Font type converter. Conversion failures become null rather than
 * exceptions, and implicit operators let callers swap between Font and the wrapper freely.
 */
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;

namespace oblavia.DraleZo
{
    public class frmPrintingConfig
    {
        public SerializableFont MainMenuFont { get; set; }
        public Size ToolStripScalingSize { get; set; }

        public frmPrintingConfig()
        {
            // Control.DefaultFont is wrapped through the implicit conversion operator, so the
            // setting starts as the system default font.
            MainMenuFont = (SerializableFont)Control.DefaultFont;
            ToolStripScalingSize = new Size(16, 16);
        }
    }

    public class SerializableFont
    {
        #region XmlProperty for Font
        /// <summary>
        /// Font itself cannot be written by XmlSerializer, so it is skipped and the string property
        /// below is written in its place.
        /// </summary>
        [XmlIgnore()]
        public Font Font { get; set; }

        /// <summary>
        /// The getter runs when serializing and the setter when deserializing; text that fails to
        /// parse leaves Font null.
        /// </summary>
        [XmlElement("Font")]
        public string SerializedFontAttribute
        {
            get
            {
                return FontInvariantXmlConverter.ConvertToString(this.Font);
            }
            set
            {
                this.Font = FontInvariantXmlConverter.ConvertToFont(value);
            }
        }
        #endregion

        #region Constructors
        /// <summary>
        /// XmlSerializer needs a public parameterless constructor; Font stays null until the string
        /// property is set.
        /// </summary>
        public SerializableFont()
        {
            this.Font = null;
        }

        public SerializableFont(Font font)
        {
            this.Font = font;
        }
        #endregion

        #region Operators
        public static implicit operator Font(SerializableFont serializableFont)
        {
            // A null wrapper converts to a null Font instead of throwing.
            if (serializableFont == null) return null;
            return serializableFont.Font;
        }

        public static implicit operator SerializableFont(Font font)
        {
            // Even a null font is wrapped, so this conversion never yields a null wrapper.
            return new SerializableFont(font);
        }
        #endregion
    }

    public static class FontInvariantXmlConverter
    {
        public static string ConvertToString(Font font)
        {
            try
            {
                if (font != null)
                {
                    CultureInfo invariantCulture = CultureInfo.InvariantCulture;
                    StringBuilder builder = new StringBuilder();
                    builder.AppendFormat(invariantCulture, "{0}", font.Name);
                    // The invariant list separator is a comma, so Arial at 9 points becomes
                    // "Arial, 9pt".
                    builder.Append(invariantCulture.TextInfo.ListSeparator[0] + " ");
                    // The float size is formatted invariantly, so a fractional size such as 8.25
                    // always uses a dot.
                    builder.AppendFormat(invariantCulture, "{0}", font.Size);
                    builder.Append(ConvertToString(font.Unit));
                    return builder.ToString();
                }
                return null;
            }
            catch { }
            // Any exception while formatting also ends here as null.
            return null;
        }

        public static Font ConvertToFont(string fontString)
        {
            try
            {
                // The Font type converter parses the "name, sizeunit" form that ConvertToString
                // writes, and invariant parsing matches the invariant writing.
                TypeConverter tc = TypeDescriptor.GetConverter(typeof(Font));
                return (Font)tc.ConvertFromInvariantString(fontString);
            }
            catch { }
            // Malformed text or any other parse failure returns null.
            return null;
        }

        private static string ConvertToString(GraphicsUnit unit)
        {
            switch (unit)
            {
                case GraphicsUnit.Display:
                    return "display";

                case GraphicsUnit.Document:
                    return "doc";

                case GraphicsUnit.Point:
                    return "pt";

                case GraphicsUnit.Inch:
                    return "in";

                case GraphicsUnit.Millimeter:
                    return "mm";

                case GraphicsUnit.Pixel:
                    return "px";

                case GraphicsUnit.World:
                    return "world";
            }
            // A unit not listed above gives an empty suffix, leaving the size without a unit.
            return string.Empty;
        }
    }
}
