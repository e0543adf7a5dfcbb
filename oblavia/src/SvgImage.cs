/*
 * Loads pictures that may be either SVG documents or raster or metafile images, and presents both
 * through one wrapper. SvgFactory keeps a process-wide, lock-guarded cache that hands out one
 * shared SvgDocument per filename. SvgImage holds either an SvgDocument or a GDI+ Image. Its
 * public constructors funnel into OpenStream, which picks SVG by file extension, by sniffing the
 * first five characters, or as a fallback when Image.FromStream rejects the data. An SVG is
 * rendered to a bitmap only when CachedImage is first read, and the size, format, save and
 * conversion members all read through it.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;

using System.Drawing;
using System.Drawing.Imaging;

using Svg;

namespace oblavia
{
    public class SvgFactory
    {
        /// <summary>
        /// Keyed by the filename string exactly as passed, so different spellings of one path load
        /// separately. Entries are never removed, and every caller for a key receives the same
        /// SvgDocument instance.
        /// </summary>
        static Dictionary<String, SvgDocument> s_Svgs = new Dictionary<string, SvgDocument>();

        public static SvgDocument OpenSvg(String filename)
        {
            SvgDocument svgdoc = null;

            // Lookup and load both happen under one lock, so concurrent requests for the same file
            // parse it only once. Other callers wait while a file loads.
            lock (typeof(SvgFactory))
            {
                if (s_Svgs == null)
                {
                    s_Svgs = new Dictionary<string, SvgDocument>();
                }

                try
                {
                    // A null filename makes TryGetValue throw ArgumentNullException, which is
                    // caught and printed, and the method returns null. Exceptions of other types
                    // propagate to the caller.
                    if (!s_Svgs.TryGetValue(filename, out svgdoc))
                    {
                        s_Svgs.Add(filename, SvgDocument.Open(filename));
                        s_Svgs.TryGetValue(filename, out svgdoc);
                    }
                }
                catch (ArgumentNullException ane)
                {
                    Console.WriteLine("Exception in SvgFactory.OpenSvg(string): {0}", ane.Message);
                }
                catch (ArgumentException ae)
                {
                    Console.WriteLine("Exception in SvgFactory.OpenSvg(string): {0}", ae.Message);
                }
            }

            return svgdoc;
        }
    }

    /// <summary>
    /// A wrapper around an SvgDocument or an Image. Allows for conversion and graceful display.
    /// If an SvgDocument is created first, the SvgDocument is always used instead of the Image.
    /// The image is created every time the object is changed, and rendered only as needed.
    /// </summary>
    public class SvgImage : IDisposable
    {
        private Image m_CachedImage = null;
        internal SvgDocument m_Svg;
        private Boolean m_Disposed = false;
        private String m_Filename = String.Empty;

        /// <summary>
        /// Renders the SVG once with Draw and keeps the bitmap. Only Dispose and the EMF/WMF branch
        /// of OpenStream reset the field, so later edits to m_Svg do not reach an image that has
        /// already been rendered.
        /// </summary>
        internal Image CachedImage
        {
            get
            {
                if (m_CachedImage != null)
                    return m_CachedImage;

                if (m_Svg == null)
                    return null;

                m_CachedImage = m_Svg.Draw();

                return m_CachedImage;
            }
        }

        /// <summary>
        /// Width, Height and Size read CachedImage, so they trigger rendering for an SVG. They
        /// throw NullReferenceException when neither an SVG nor an image is held.
        /// </summary>
        public Int32 Width
        {
            get { return CachedImage.Width; }
        }

        public Int32 Height
        {
            get { return CachedImage.Height; }
        }

        public Size Size
        {
            get { return CachedImage.Size; }
        }

        /// <summary>
        /// An SVG takes precedence over any image. Otherwise the GDI+ format is matched in turn,
        /// and an unmatched one throws ArgumentException. OpenStream relies on that exception to
        /// fall back to SVG parsing.
        /// </summary>
        public SvgImageFormat RawFormat
        {
            get
            {
                if (m_Svg == null && CachedImage == null)
                    throw new NullReferenceException();

                if (m_Svg != null)
                    return SvgImageFormat.Svg;

                if (CachedImage.RawFormat.Equals(ImageFormat.Bmp))
                    return SvgImageFormat.Bmp;

                if (CachedImage.RawFormat.Equals(ImageFormat.Emf))
                    return SvgImageFormat.Emf;

                if (CachedImage.RawFormat.Equals(ImageFormat.Exif))
                    return SvgImageFormat.Exif;

                if (CachedImage.RawFormat.Equals(ImageFormat.Gif))
                    return SvgImageFormat.Gif;

                if (CachedImage.RawFormat.Equals(ImageFormat.Icon))
                    return SvgImageFormat.Icon;

                if (CachedImage.RawFormat.Equals(ImageFormat.Jpeg))
                    return SvgImageFormat.Jpeg;

                if (CachedImage.RawFormat.Equals(ImageFormat.MemoryBmp))
                    return SvgImageFormat.MemoryBmp;

                if (CachedImage.RawFormat.Equals(ImageFormat.Png))
                    return SvgImageFormat.Png;

                if (CachedImage.RawFormat.Equals(ImageFormat.Tiff))
                    return SvgImageFormat.Tiff;

                if (CachedImage.RawFormat.Equals(ImageFormat.Wmf))
                    return SvgImageFormat.Wmf;

                throw new ArgumentException();
            }
        }

        #region Constructors

        /// <summary>
        /// Opens the file at the requested location to view the SVG or image.
        /// If the file is an SVG, the SVG image is opened.
        /// If the file is not an SVG file, the locked stream is provided to the Image class.
        /// </summary>
        /// <param name="filename"></param>
        /// <exception cref="System.ArgumentException" />
        public SvgImage(String filename)
        {
            // The filename is stored before OpenStream runs because OpenStream checks its
            // extension. The stream is left open, since Image.FromStream needs its stream for the
            // whole life of the image.
            m_Filename = filename;
            FileStream fs = new FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read);
            OpenStream(fs);
        }

        /// <summary>
        /// Opens the incoming stream to view the SVG or image.
        /// If the file is an SVG, the SVG image is opened.
        /// If the file is not an SVG file, the locked stream is provided to the Image class.
        /// </summary>
        /// <param name="stream"></param>
        /// <exception cref="System.ArgumentException" />
        public SvgImage(Stream stream)
        {
            // No filename is set, so the content is always sniffed.
            OpenStream(stream);
        }

        /// <summary>
        /// Opens the incoming data to view the SVG or image.
        /// If the data is an SVG file, the SVG image is opened.
        /// If the data is not an SVG file, the locked stream is provided to the Image class.
        /// </summary>
        /// <param name="imageData"></param>
        /// <exception cref="System.ArgumentException" />
        public SvgImage(Byte[] imageData)
        {
            // The stream stays open: a bitmap read from it keeps using it.
            OpenStream(new MemoryStream(imageData));
        }

        private SvgImage(Image image)
        {
            // Cloning lets the caller dispose its own image independently.
            m_CachedImage = (Image)image.Clone();
        }

        private SvgImage(SvgDocument svgDoc)
        {
            // A deep copy keeps later edits to either document from affecting the other.
            m_Svg = (SvgDocument)svgDoc.DeepCopy<SvgDocument>();
        }

        ~SvgImage()
        {
            // Passing false keeps the finalizer from touching the managed Image.
            Dispose(false);
        }

        private void OpenStream(Stream stream)
        {
            if (stream == null)
                return;

            // The comparison is exact and case-sensitive, so a file ending in ".SVG" goes through
            // sniffing instead.
            if (!String.IsNullOrEmpty(m_Filename) && Path.GetExtension(m_Filename) == ".svg")
            {
                m_Svg = SvgDocument.Open<SvgDocument>(stream);
                return;
            }

            // StreamReader buffers more than five characters and skips a byte-order mark, so the
            // seek back to 0 is required before any parser reads the stream. For example, "<svg
            // xmlns=..." upper-cases to "<SVG " and matches a case below.
            StreamReader sr = new StreamReader(stream);
            Char[] v = new Char[5];
            sr.Read(v, 0, v.Length);
            stream.Seek(0, SeekOrigin.Begin);
            switch (new String(v).ToUpperInvariant())
            {
                case "<?XML":
                case "<!DOC":
                case "<SVG ":
                case "<SVG>":
                    m_Svg = SvgDocument.Open<SvgDocument>(stream);
                    break;
                default:
                    try
                    {
                        m_CachedImage = Image.FromStream(stream);

                        // m_Svg is still null here, so RawFormat inspects the new image. An
                        // unknown format throws ArgumentException, which the catch below handles.
                        if (RawFormat == SvgImageFormat.Emf ||
                            RawFormat == SvgImageFormat.Wmf)
                        {
                            // The ArgumentException raised here is caught by the handler below.
                            // That handler then tries to parse the EMF or WMF data as SVG.
                            if (MonoSupport.IsRunningOnMono)
                            {
                                m_Filename = String.Empty;
                                m_CachedImage.Dispose();
                                m_CachedImage = null;
                                throw new ArgumentException("EMF and WMF formats not supported on Linux.");
                            }
                        }
                    }
                    catch (ArgumentException)
                    {
                        // Image.FromStream has already read from the stream, so the stream is
                        // rewound before the SVG parse.
                        stream.Seek(0, SeekOrigin.Begin);
                        m_Svg = SvgDocument.Open<SvgDocument>(stream);
                    }
                    break;
            }
        }

        #endregion

        #region Saving

        /// <summary>
        /// Saves in the held content's own format.
        /// </summary>
        public void Save(String filename)
        {
            FileStream fs = new FileStream(filename, FileMode.Create, FileAccess.Write, FileShare.Read);
            Save(fs, this.RawFormat);
            fs.Close();
        }

        public void Save(String filename, SvgImageFormat format)
        {
            FileStream fs = new FileStream(filename, FileMode.Create, FileAccess.Write, FileShare.Read);
            Save(fs, format);
            fs.Close();
        }

        public void Save(Stream stream, SvgImageFormat format)
        {
            // SVG-backed content can only be written out as SVG.
            if ((this.RawFormat == SvgImageFormat.Svg) && (format != SvgImageFormat.Svg))
                throw new ArgumentException("SVG format images cannot be saved as any other type.");

            switch (format)
            {
                case SvgImageFormat.Bmp:
                    m_CachedImage.Save(stream, ImageFormat.Bmp);
                    break;
                case SvgImageFormat.Emf:
                    m_CachedImage.Save(stream, ImageFormat.Emf);
                    break;
                case SvgImageFormat.Exif:
                    m_CachedImage.Save(stream, ImageFormat.Exif);
                    break;
                case SvgImageFormat.Gif:
                    m_CachedImage.Save(stream, ImageFormat.Gif);
                    break;
                case SvgImageFormat.Icon:
                    m_CachedImage.Save(stream, ImageFormat.Icon);
                    break;
                case SvgImageFormat.Jpeg:
                    m_CachedImage.Save(stream, ImageFormat.Jpeg);
                    break;
                case SvgImageFormat.MemoryBmp:
                    m_CachedImage.Save(stream, ImageFormat.MemoryBmp);
                    break;
                case SvgImageFormat.Png:
                    m_CachedImage.Save(stream, ImageFormat.Png);
                    break;
                case SvgImageFormat.Svg:
                    // Disposing the XmlTextWriter also closes the underlying stream, so the
                    // caller's stream is closed after an SVG save.
                    using (System.Xml.XmlTextWriter xtw = new System.Xml.XmlTextWriter(stream, System.Text.Encoding.UTF8))
                        m_Svg.Write(xtw);
                    break;
                case SvgImageFormat.Tiff:
                    m_CachedImage.Save(stream, ImageFormat.Tiff);
                    break;
                case SvgImageFormat.Wmf:
                    m_CachedImage.Save(stream, ImageFormat.Wmf);
                    break;
                // An unrecognised format writes nothing.
                default:
                    break;
            }
        }

        #endregion

        #region Conversions

        public static implicit operator SvgImage(Image image)
        {
            if (image == null)
                return null;

            return new SvgImage(image);
        }

        /// <summary>
        /// Returns a clone of the rendered bitmap, which the caller owns and must dispose. For SVG
        /// content this triggers rendering.
        /// </summary>
        public static explicit operator Image(SvgImage svgImage)
        {
            if (svgImage == null)
                return null;

            return (Image)svgImage.CachedImage.Clone();
        }

        public static explicit operator SvgImage(SvgDocument svgDoc)
        {
            if (svgDoc == null)
                return null;

            return new SvgImage(svgDoc);
        }

        #endregion
        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// m_Disposed makes repeated calls harmless. Only the cached bitmap is released; m_Svg
        /// stays referenced.
        /// </summary>
        protected void Dispose(Boolean disposing)
        {
            if (!m_Disposed)
            {
                if (disposing && m_CachedImage != null)
                {
                    m_CachedImage.Dispose();
                    m_CachedImage = null;
                }

                m_Disposed = true;
            }
        }

        #endregion
    }
}
