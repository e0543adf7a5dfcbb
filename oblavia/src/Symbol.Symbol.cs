using System.Drawing;

namespace oblavia
{
    /// <summary>
    /// Class for graphic symbols.
    /// <para>Represents an individual graphic symbol, for printing on a label.  SymbolFactory manages a library of Symbol objects.  This present class primariliy exists to support the
    /// SymbolFactory, and symbols can mostly just be accessed from there instead.</para>
    /// </summary>
    public partial class Symbol
    {
        private SvgImage       m_SvgImage;  // Container for the image itself
        private string         m_Filename;  // Filename of the file pulled in as the Image
        private string         m_Name;  // Name, if specified.  Otherwise the Filename
        /// <summary>
        /// Print draws at exactly these values, so a Symbol created with empty bounds is drawn at
        /// 0,0 with zero width and height until SetBounds gives it a real rectangle.
        /// </summary>
        private RectangleF     m_Bounds;  // Location for drawing - X and Y are the upper left corner of the destination rectangle


        /// <summary>
        /// Format-agnostic container for drawing to Graphics
        /// </summary>
        public SvgImage SymbolImage
        {
            get { return m_SvgImage; }
            set { m_SvgImage = value; }
        }


        /// <summary>
        /// Filename of the image used for Symbol.Image
        /// </summary>
        public string Filename
        {
            get { return m_Filename; }
            set { m_Filename = value; }
        }


        /// <summary>
        /// Name of the Symbol if one has been specified, or the filename of the image
        /// </summary>
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }


        #region Constructors
        /// <summary>
        /// Private constructor to initialize by loading the passed-in file
        /// </summary>
        /// <param name="name">The name to give this graphic symbol</param>
        /// <param name="filename">Filename of the file to load as the Image property</param>
        /// <param name="image">Initialized SvgImage object</param>
        /// <param name="bounds">Dimentions of the graphic symbol</param>
        private Symbol(string name, string filename, SvgImage image, RectangleF bounds)
        {
            // The constructor is private, so only the nested SymbolFactory can create instances,
            // which keeps one Symbol per filename.
            m_SvgImage = image;
            m_Filename = filename;
            m_Name = name;
            m_Bounds = bounds;
        }
        #endregion // Constructors


        #region Methods
        /// <summary>
        /// Draw this symbol to the passed-in graphics object with its default scale
        /// </summary>
        /// <param name="g">Graphics object to draw to</param>
        public void Print(Graphics g)
        {
            g.DrawImage(m_SvgImage, m_Bounds.X, m_Bounds.Y, m_Bounds.Width, m_Bounds.Height);
        }


        /// <summary>
        /// Draw this symbol to the passed-in graphics object with its default scale and a multiplicative factor
        /// </summary>
        /// <param name="g">Graphics object to draw to</param>
        /// <param name="scaleWidth">Multiplicative factor to scale the width of the symbol</param>
        /// <param name="scaleHeight">Multiplicative factor to scale the height of the symbol</param>
        public void Print(Graphics g, float scaleWidth, float scaleHeight)
        {
            // Only the size is scaled; X and Y are not, so the upper-left corner stays fixed. For
            // example, bounds 10,20 50x40 with scales 2 and 0.5 draw at 10,20 with size 100x20.
            g.DrawImage(m_SvgImage, m_Bounds.X, m_Bounds.Y, m_Bounds.Width * scaleWidth, m_Bounds.Height * scaleHeight);
        }


        /// <summary>
        /// Set the drawing location of this graphic symbol
        /// </summary>
        /// <param name="bounds">Dimentions of the graphic symbol</param>
        public void SetBounds(RectangleF bounds)
        {
            // The factory hands the same instance to every caller of a filename, so a new
            // rectangle here moves the symbol for all of them.
            m_Bounds = bounds;
        }
        #endregion // Methods
    }
}
