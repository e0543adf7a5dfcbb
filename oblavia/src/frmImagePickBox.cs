/*
 * Runs a dialog where the user moves symbols from an "available" list to a "selected" list, up to
 * a maximum count, and can import image files as new symbols. Two name-keyed Hashtables, available
 * and selection, back the two list views. Both views share one ImageList keyed by symbol name.
 * Each constructor loads the available images before filling the selection, so selected items can
 * find their image by key. Imported files are copied into fm.SymbolDir and reported through
 * NewSymbols, and Selection assigns each chosen symbol a rectangle from fm.getSymbolRect.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Windows.Forms;
using System.Globalization;

namespace oblavia
{
    /// <summary>
    /// Pairs a display name with a barcode type; ToString returns the name, so list controls show
    /// it as the item's text.
    /// </summary>
    class cBarcodeListItem
    {
        public String Name;
        public TECIT.TBarCode.BarcodeType BarcodeType;
        
        public cBarcodeListItem()
        {
            Name = string.Empty;
            BarcodeType = default(TECIT.TBarCode.BarcodeType);
        }
        public cBarcodeListItem(string inName, string inType)
        {
            Name = inName;
            // Enum.Parse is case-sensitive here and throws if inType names no member of
            // BarcodeType.
            BarcodeType = (TECIT.TBarCode.BarcodeType)Enum.Parse(typeof(TECIT.TBarCode.BarcodeType), Convert.ToString(inType, CultureInfo.InvariantCulture));
        }
        public override string ToString()
        {
            return Name;
        }
    }
	/// <summary>
	/// Dialog for choosing symbols from the available ones.
	/// </summary>
	public partial class frmImagePickBox : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.ListView lvAvailable;
		private System.Windows.Forms.ImageList ilAvailable;
		private System.Windows.Forms.ListView lvSelected;
		/// <summary>
		/// Maps symbol name to Symbol for the chosen items; keying by name is what stops the same
		/// symbol being added twice.
		/// </summary>
		private System.Collections.Hashtable selection;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
        private System.Collections.Hashtable available;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton btnAddSelected;
        private System.Windows.Forms.ToolStripButton btnRemoveSelected;
        private System.Windows.Forms.ToolStripButton btnAddAll;
        private System.Windows.Forms.ToolStripButton btnRemoveAll;
        private System.Windows.Forms.Button btnImport;
        private frmNfpa fm;
        /// <summary>
        /// Upper bound on chosen symbols, enforced by both add buttons; the four-argument
        /// constructor overrides the default of 8.
        /// </summary>
        private int m_MAX_IMG = 8;
        /// <summary>
        /// Returns null rather than an empty array when nothing is chosen. Slots follow Hashtable
        /// enumeration order, not the on-screen order. With three chosen symbols, they get
        /// getSymbolRect(0), (1) and (2), and SetBounds changes the very Symbol objects stored in
        /// selection.
        /// </summary>
        public Symbol[] Selection
        {
            get
            {
                if (selection.Count == 0)
                    return null;
                Symbol[] ret = new Symbol[selection.Count];
                System.Collections.IDictionaryEnumerator re = selection.GetEnumerator();
                Int32 i = 0;
                while (re.MoveNext())
                {
                    ((Symbol)re.Value).SetBounds(fm.getSymbolRect(i));
                    ret[i++] = (Symbol)re.Value;
                }
                return ret;
            }
        }

        public Symbol[] NewSymbols
        {
            get { return m_NewSymbols.ToArray(); }
        }

        /// <summary>
        /// Holds symbols built by btnImport_Click that point at the copy in fm.SymbolDir.
        /// </summary>
        List<Symbol> m_NewSymbols = new List<Symbol>();

		/// <summary>
		/// If imgAvailable is null, imgSelected is ignored entirely. A selected symbol whose name
		/// is not among the available ones gets image index -1, which shows no image.
		/// </summary>
		public frmImagePickBox(Symbol[] imgSelected, Symbol[] imgAvailable, frmNfpa fm)
		{
			InitializeComponent();
            available = new System.Collections.Hashtable();
            selection = new System.Collections.Hashtable();
            this.fm = fm;
            if (imgAvailable != null)
            {
                LoadAvailableImages(imgAvailable);
                if (imgSelected != null)
                {
                    foreach (Symbol s in imgSelected)
                    {
                        if (s != null)
                        {
                            if (!selection.ContainsKey(s.Name))
                            {
                                lvSelected.Items.Add(s.Name, ilAvailable.Images.IndexOfKey(s.Name));
                                selection.Add(s.Name, s);
                            }
                        }
                    }
                }
            }
		}

        /// <summary>
        /// The list item uses loop index i as its image index, which matches only because each
        /// image is appended in the same order to an empty ImageList. A duplicate name makes
        /// Hashtable.Add throw. Metafiles are shrunk to the ImageList size before being added.
        /// </summary>
        private void LoadAvailableImages(Symbol[] imgAvailable)
        {
            Int32 i;
            for (i = 0; i < imgAvailable.Length; i++)
            {
                available.Add(imgAvailable[i].Name, imgAvailable[i]);
                Image img = (Image)imgAvailable[i].SymbolImage;
                if (img is System.Drawing.Imaging.Metafile)
                {
                    img = img.GetThumbnailImage(ilAvailable.ImageSize.Width, ilAvailable.ImageSize.Height, null, IntPtr.Zero);
                }
                ilAvailable.Images.Add(imgAvailable[i].Name, img);
                lvAvailable.Items.Add(imgAvailable[i].Name, i);
            }
        }

        /// <summary>
        /// Same as the three-argument constructor except that the maximum is set first.
        /// </summary>
        public frmImagePickBox(Symbol[] imgSelected, Symbol[] imgAvailable, frmNfpa fm,int maxImageNumber)
        {
            m_MAX_IMG = maxImageNumber;
            InitializeComponent();
            available = new System.Collections.Hashtable();
            selection = new System.Collections.Hashtable();
            this.fm = fm;
            if (imgAvailable != null)
            {
                LoadAvailableImages(imgAvailable);
                if (imgSelected != null)
                {
                    foreach (Symbol s in imgSelected)
                    {
                        if (s != null)
                        {
                            if (!selection.ContainsKey(s.Name))
                            {
                                lvSelected.Items.Add(s.Name, ilAvailable.Images.IndexOfKey(s.Name));
                                selection.Add(s.Name, s);
                            }
                        }
                    }
                }
            }
        }
		private void btnOK_Click(object sender, System.EventArgs e)
		{
            DialogResult = DialogResult.OK;
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
            DialogResult = DialogResult.Cancel;
		}

		private void frmImagePickBox_Load(object sender, System.EventArgs e)
		{
		}

        private void btnAddSelected_Click(object sender, System.EventArgs e)
        {
            // The test counts every highlighted item, including ones already chosen. With 7 of 8
            // chosen and 2 highlighted, the whole add is refused even if one of them is already in
            // the list.
            if ((selection.Count + lvAvailable.SelectedItems.Count) <= m_MAX_IMG)
            {
                foreach (ListViewItem lv in lvAvailable.SelectedItems)
                {
                    if (!selection.ContainsKey(lv.Text))
                    {
                        lvSelected.Items.Add((available[lv.Text] as Symbol).Name, ilAvailable.Images.IndexOfKey(lv.Text));
                        selection.Add(lv.Text, available[lv.Text]);
                    }
                }
            }
            else
            {
                // The localized format string receives the maximum count.
                MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, Localizable.MaxSymbolsFormatted, this.m_MAX_IMG), Localizable.OperationCanceled, MessageBoxButtons.OK);
            }
            
            

        }

        private void btnRemoveSelected_Click(object sender, System.EventArgs e)
        {
            foreach (ListViewItem lv in lvSelected.SelectedItems)
            {
                selection.Remove(lv.Text);
                lvSelected.Items.Remove(lv);
            }
            lvSelected.Refresh();
        }

        /// <summary>
        /// Replaces the whole selection with the first m_MAX_IMG entries in Hashtable enumeration
        /// order, not the sorted display order. With 10 available and a maximum of 8, exactly 8 are
        /// chosen.
        /// </summary>
        private void btnAddAll_Click(object sender, System.EventArgs e)
        {
            lvSelected.Items.Clear();
            selection = new System.Collections.Hashtable();
            Int32 i = 0;
            System.Collections.IDictionaryEnumerator re = available.GetEnumerator();
            while (re.MoveNext() && i < m_MAX_IMG)
            {
                i = i + 1;
                selection.Add((re.Value as Symbol).Name, re.Value);
                if (!lvSelected.Items.ContainsKey((re.Value as Symbol).Name))
                    lvSelected.Items.Add((re.Value as Symbol).Name, ilAvailable.Images.IndexOfKey((re.Value as Symbol).Name));
            }
        }

        private void btnRemoveAll_Click(object sender, System.EventArgs e)
        {
            lvSelected.Items.Clear();
            selection.Clear();
        }

        /// <summary>
        /// Each chosen file becomes a symbol named after its file name without extension. Names
        /// already present in available are skipped silently. The preview is rendered through
        /// SvgImage into a bitmap the size of the ImageList images.
        /// </summary>
        private void btnImport_Click(object sender, System.EventArgs e)
        {
            OpenFileDialog fd = new OpenFileDialog();
            if (MonoSupport.IsRunningOnMono)
            {
                fd.Filter = ImageFormatFilters.AllCategoriesMono;
            }
            else
            {
                fd.Filter = ImageFormatFilters.AllCategories;
            }
            fd.Multiselect = true;
            if (fd.ShowDialog() == DialogResult.OK)
            {
                foreach (String f in fd.FileNames)
                {
                    String name = Path.GetFileNameWithoutExtension(f);
                    if (!available.ContainsKey(name))
                    {
                        
                        // Read before the image is added, so it equals the new image's index in
                        // the list and picks the matching symbol rectangle.
                        Int32 imgidx = ilAvailable.Images.Count;
                        Bitmap img = new Bitmap(ilAvailable.ImageSize.Width, ilAvailable.ImageSize.Height);
                        Graphics g = Graphics.FromImage(img);
                        g.DrawImage(new SvgImage(f), 0, 0, ilAvailable.ImageSize.Width, ilAvailable.ImageSize.Height);
                        ilAvailable.Images.Add(name, img);
                        lvAvailable.Items.Add(name, name);
                        available.Add(name, Symbol.SymbolFactory.CreateSymbol(name, f, fm.getSymbolRect(imgidx)));
                        // Store file with settings
                        if (!File.Exists(Path.Combine(fm.SymbolDir, Path.GetFileName(f))))
                        {
                            // An existing file of the same name in SymbolDir is kept, not
                            // overwritten, yet the new symbol still points at that existing copy.
                            File.Copy(f, Path.Combine(fm.SymbolDir, Path.GetFileName(f)));
                        }
                        // This entry uses the copied path and no rectangle. The one stored in
                        // available uses the original path and a rectangle.
                        m_NewSymbols.Add(       Symbol.SymbolFactory.CreateSymbol(name, Path.Combine(fm.SymbolDir, Path.GetFileName(f))));        
                    }
                }
            }
        }

        /// <summary>
        /// Only available is released; selection stays intact, so Selection can still be read after
        /// the dialog closes.
        /// </summary>
        private void frmImagePickBox_FormClosed(object sender, FormClosedEventArgs e)
        {
            if (available != null)
            {
                available.Clear();
                available = null;
            }
            lvAvailable.Clear();
            lvSelected.Clear();
        }
        #region MessageBox
        MessageBoxProxy m_MessageBoxProxy;
        /// <summary>
        /// Lazily creates a proxy bound to this form; the MessageBox.Show call in this class goes
        /// through it rather than the WinForms static class.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (m_MessageBoxProxy == null)
                    m_MessageBoxProxy = new MessageBoxProxy(this);
                return m_MessageBoxProxy;
            }
        }
        #endregion
	} //Form end
}
