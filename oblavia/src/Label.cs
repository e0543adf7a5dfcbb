using System.Collections;

namespace printlib
{
    /// <summary>
    /// The data of one printable label (nfpa, lanlador): its size in hundredths of an inch, its
    /// orientation, and its fields under string keys. A key never set reads as null.
    /// It lives outside namespace oblavia so that inside it Label still means the form control.
    /// </summary>
    public abstract class Label
    {
        private readonly Hashtable m_Fields = new Hashtable();

        protected Label(int w, int h, bool landscape)
        {
            Width = w;
            Height = h;
            Landscape = landscape;
        }

        public object this[string key]
        {
            get { return m_Fields[key]; }
            set { m_Fields[key] = value; }
        }

        public int Width { get; set; }

        public int Height { get; set; }

        public bool Landscape { get; private set; }
    }
}
