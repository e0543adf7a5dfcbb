using System.Xml.Serialization;

namespace oblavia
{
    /// <summary>
    /// A DieSheet is used to signify a specific manufacturers pad shape
    /// </summary>
    public class DieSheet
    {
        /// <summary>
        /// Gets or sets the Manufacturer of the DieSheet in Xml.
        /// </summary>
        /// <value>The Manufacturer of the DieSheet.</value>
        [XmlAttribute]
        public string Manufacturer
        {
            // Manufacturer is stored as an XML attribute, and XmlSerializer leaves the attribute
            // out when the value is null.
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the Model of the DieSheet in Xml.
        /// </summary>
        /// <value>The Model of the DieSheet.</value>
        [XmlAttribute]
        public string Model
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the Width of the DieSheet in Xml. 
        /// Represents the number of dies in the width of the sheet.
        /// </summary>
        /// <value>The Width of the DieSheet.</value>
        [XmlAttribute]
        public int Width
        {
            // Width is a count of dies across the sheet, not a physical length.
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the Height of the DieSheet in Xml.
        /// Represents the number of dies in the height of the sheet.
        /// </summary>
        /// <value>The Height of the DieSheet.</value>
        [XmlAttribute]
        public int Height
        {
            // Height is a count of dies down the sheet, not a physical length.
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a collection of Die in Xml. These represent the rows/cols of a DieSheet.
        /// </summary>
        /// <value>The dies of the DieSheet.</value>
        [XmlArray("Dies")]
        [XmlArrayItem("Die")]
        public DieCollection Dies
        {
            // This is written as a Dies element that wraps one Die element per entry.
            get;
            set;
        }
    }
}
