using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace oblavia
{
    /// <summary>
    /// Shows the pages of a die-cut sheet print as the die sheet lays them out. It draws the pages
    /// itself and asks its PaintDie handler to draw the record of each die, in the die's own
    /// coordinates (hundredths of an inch) and clipped to it, as DieSheetPrintDocument does on
    /// paper. Clicking a die turns its cell off or on again; a cell that is off takes no record.
    /// Cells are numbered across pages: page p, die d is cell p * dies + d.
    /// </summary>
    public class DieSheetPrintPreviewControl : Control
    {
        /// <summary>Returns whether more records follow the one drawn.</summary>
        public delegate bool DieSheetPaintDieEventHandler(object sender, DieSheetPaintDieEventArgs e);

        public class DieSheetPaintDieEventArgs : EventArgs
        {
            public int RecordIndex { get; set; }
            public Graphics Graphics { get; set; }
        }

        private const int PageMargin = 10;

        private DieSheet m_DieSheet;
        private int[] m_DisabledCells = new int[] { };
        private bool m_AutoZoom = true;
        private double m_Zoom = 1.0;
        private int m_Columns = 1;
        private int m_Rows = 1;
        private int m_StartPage;
        private int m_PageCount;

        public event DieSheetPaintDieEventHandler PaintDie;
        public event EventHandler PageCountChanged;

        public DieSheetPrintPreviewControl()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public DieSheetPrintDocument Document { get; set; }

        /// <summary>Setting another sheet turns every cell on again.</summary>
        public DieSheet DieSheet
        {
            get { return m_DieSheet; }
            set
            {
                m_DieSheet = value;
                m_DisabledCells = new int[] { };
                OnPageCountChanged();
                Invalidate();
            }
        }

        /// <summary>The cells that are off, in ascending order.</summary>
        public int[] DisabledCells
        {
            get { return m_DisabledCells; }
            set
            {
                m_DisabledCells = value ?? new int[] { };
                Array.Sort(m_DisabledCells);
                Invalidate();
            }
        }

        /// <summary>When set, the pages are scaled to fill the control.</summary>
        public bool AutoZoom
        {
            get { return m_AutoZoom; }
            set { m_AutoZoom = value; Invalidate(); }
        }

        /// <summary>
        /// 1.0 shows the sheet at its real size; setting it on the shown control turns AutoZoom
        /// off. A form's designer code sets it before the control is created, after AutoZoom, and
        /// that keeps AutoZoom as the designer set it.
        /// </summary>
        public double Zoom
        {
            get { return m_Zoom; }
            set { m_Zoom = value; m_AutoZoom = m_AutoZoom && !Created; Invalidate(); }
        }

        public int Columns
        {
            get { return m_Columns; }
            set { m_Columns = Math.Max(1, value); Invalidate(); }
        }

        public int Rows
        {
            get { return m_Rows; }
            set { m_Rows = Math.Max(1, value); Invalidate(); }
        }

        /// <summary>The first page shown, counted from 0.</summary>
        public int StartPage
        {
            get { return m_StartPage; }
            set { m_StartPage = Math.Max(0, value); Invalidate(); }
        }

        public bool UseAntiAlias { get; set; }

        /// <summary>
        /// The pages needed for this many records with the cells that are off; the preview shows
        /// no page past them.
        /// </summary>
        public int CalculatePageCount(int recordCount)
        {
            int dies = DieCount;
            int pages = 0;
            if (dies > 0 && recordCount > 0)
            {
                int cell = -1;
                for (int placed = 0; placed < recordCount; )
                {
                    cell++;
                    if (Array.BinarySearch(m_DisabledCells, cell) < 0)
                        placed++;
                }
                pages = cell / dies + 1;
            }
            m_PageCount = pages;
            return pages;
        }

        private int DieCount
        {
            get { return (m_DieSheet == null || m_DieSheet.Dies == null) ? 0 : m_DieSheet.Dies.Count; }
        }

        /// <summary>Pixels per hundredth of an inch.</summary>
        private float PixelsPerUnit(Graphics g)
        {
            if (!m_AutoZoom)
                return (float)(m_Zoom * g.DpiX / 100.0);
            float width = (ClientSize.Width - (m_Columns + 1) * PageMargin) / (float)(m_Columns * m_DieSheet.Width);
            float height = (ClientSize.Height - (m_Rows + 1) * PageMargin) / (float)(m_Rows * m_DieSheet.Height);
            return Math.Max(0.01f, Math.Min(width, height));
        }

        /// <summary>Where each shown page is drawn, by page number.</summary>
        private Dictionary<int, RectangleF> PageBounds(float scale)
        {
            var bounds = new Dictionary<int, RectangleF>();
            int lastPage = Math.Max(m_PageCount, 1) - 1;
            for (int i = 0; i < m_Columns * m_Rows && m_StartPage + i <= lastPage; i++)
            {
                int column = i % m_Columns, row = i / m_Columns;
                bounds[m_StartPage + i] = new RectangleF(
                    PageMargin + column * (m_DieSheet.Width * scale + PageMargin),
                    PageMargin + row * (m_DieSheet.Height * scale + PageMargin),
                    m_DieSheet.Width * scale, m_DieSheet.Height * scale);
            }
            return bounds;
        }

        /// <summary>Maps die coordinates on a page to the control.</summary>
        private static Matrix DieTransform(RectangleF page, float scale, Die die)
        {
            Matrix m = new Matrix();
            m.Translate(page.X, page.Y);
            m.Scale(scale, scale);
            m.Translate(die.X, die.Y);
            m.Rotate(-die.Rotation);
            return m;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (DieCount == 0 || m_DieSheet.Width <= 0 || m_DieSheet.Height <= 0)
                return;
            Graphics g = e.Graphics;
            g.SmoothingMode = UseAntiAlias ? SmoothingMode.AntiAlias : SmoothingMode.Default;
            float scale = PixelsPerUnit(g);
            bool moreRecords = true;
            foreach (KeyValuePair<int, RectangleF> page in PageBounds(scale))
            {
                g.FillRectangle(Brushes.DimGray, page.Value.X + 3, page.Value.Y + 3, page.Value.Width, page.Value.Height);
                g.FillRectangle(Brushes.White, page.Value);
                for (int d = 0; d < DieCount; d++)
                {
                    Die die = m_DieSheet.Dies[d];
                    int cell = page.Key * DieCount + d;
                    bool enabled = Array.BinarySearch(m_DisabledCells, cell) < 0;
                    GraphicsState state = g.Save();
                    using (Matrix m = DieTransform(page.Value, scale, die))
                        g.MultiplyTransform(m);
                    RectangleF area = new RectangleF(0, 0, die.Width, die.Height);
                    if (enabled && moreRecords && PaintDie != null)
                    {
                        GraphicsState dieState = g.Save();
                        g.SetClip(area);
                        moreRecords = PaintDie(this, new DieSheetPaintDieEventArgs { RecordIndex = RecordIndex(cell), Graphics = g });
                        g.Restore(dieState);
                    }
                    using (Pen pen = new Pen(Color.Gray, 0))
                    {
                        if (!enabled)
                        {
                            g.FillRectangle(Brushes.LightGray, area);
                            g.DrawLine(pen, area.Left, area.Top, area.Right, area.Bottom);
                            g.DrawLine(pen, area.Left, area.Bottom, area.Right, area.Top);
                        }
                        g.DrawRectangle(pen, area.X, area.Y, area.Width, area.Height);
                    }
                    g.Restore(state);
                }
            }
        }

        /// <summary>The record a cell takes: its number less the cells before it that are off.</summary>
        private int RecordIndex(int cell)
        {
            int before = 0;
            while (before < m_DisabledCells.Length && m_DisabledCells[before] < cell)
                before++;
            return cell - before;
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (DieCount == 0 || e.Button != MouseButtons.Left)
                return;
            using (Graphics g = CreateGraphics())
            {
                float scale = PixelsPerUnit(g);
                foreach (KeyValuePair<int, RectangleF> page in PageBounds(scale))
                {
                    for (int d = 0; d < DieCount; d++)
                    {
                        Die die = m_DieSheet.Dies[d];
                        PointF[] point = { e.Location };
                        using (Matrix m = DieTransform(page.Value, scale, die))
                        {
                            m.Invert();
                            m.TransformPoints(point);
                        }
                        if (new RectangleF(0, 0, die.Width, die.Height).Contains(point[0]))
                        {
                            ToggleCell(page.Key * DieCount + d);
                            return;
                        }
                    }
                }
            }
        }

        private void ToggleCell(int cell)
        {
            var cells = new List<int>(m_DisabledCells);
            if (!cells.Remove(cell))
                cells.Add(cell);
            DisabledCells = cells.ToArray();
            OnPageCountChanged();
        }

        protected virtual void OnPageCountChanged()
        {
            if (PageCountChanged != null)
                PageCountChanged(this, EventArgs.Empty);
        }
    }
}
