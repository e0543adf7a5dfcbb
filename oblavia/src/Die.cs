using System.Drawing;
using System.Xml.Serialization;

namespace oblavia
{
    /// <summary>
    /// A die position on a sheet, read from XML attributes, with rotation in degrees.
    /// </summary>
    public class Die
    {
        private RectangleF m_Bounds = RectangleF.Empty;

        [XmlAttribute]
        public float X { get; set; }

        [XmlAttribute]
        public float Y { get; set; }

        [XmlAttribute]
        public float Width { get; set; }

        [XmlAttribute]
        public float Height { get; set; }

        [XmlAttribute]
        public float Rotation { get; set; }

        /// <summary>
        /// Gets the <see cref="System.Drawing.PointF"/> that represents the upper-left corner of the die per mm
        /// </summary>
        [XmlIgnore]
        public PointF Location
        {
            get
            {
                return Bounds.Location;
            }
        }

        /// <summary>
        /// Gets the <see cref="System.Drawing.SizeF"/> that represents the Width and Height of the die per mm
        /// </summary>
        [XmlIgnore]
        public SizeF Size
        {
            get
            {
                return Bounds.Size;
            }
        }

        /// <summary>
        /// Gets the <see cref="System.Drawing.RectangleF"/> that represents the bounds of the die.
        /// </summary>
        [XmlIgnore]
        public RectangleF Bounds
        {
            get
            {
                // Bounds are cached on first read, so later changes to X, Y, Width or Height are
                // not reflected unless all four were zero.
                if (m_Bounds == RectangleF.Empty)
                {
                    m_Bounds = new RectangleF(X, Y, Width, Height);
                }

                return m_Bounds;
            }
        }
    }
}
