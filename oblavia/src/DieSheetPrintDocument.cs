using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;

namespace oblavia
{
    /// <summary>
    /// Represents a label die sheet.<br />
    /// This class extends <see cref="T:System.Drawing.Printing.PrintDocument"/>
    /// </summary>
    public class DieSheetPrintDocument : PrintDocument
    {
        /// <summary>
        /// Gets or Sets the array of cells to exclude from the document's pages.
        /// </summary>
        private int[] m_DisabledCells = new int[] { };
        /// <summary>
        /// The setter sorts the assigned array in place; OnBeginPrint relies on this ascending
        /// order.
        /// </summary>
        public int[] DisabledCells
        {
            get
            {
                return m_DisabledCells;
            }
            set
            {
                if (m_DisabledCells != value)
                {
                    m_DisabledCells = value;
                    Array.Sort(m_DisabledCells);
                }
            }
        }

        /// <summary>
        /// Gets the index of the current record in the labels data source
        /// </summary>
        public int RecordIndex { get; private set; }


        /// <summary>
        /// Gets or Sets the <see cref="DieSheet"/>
        /// </summary>
        public DieSheet DieSheet { get; set; }

        private int m_SkipCount;
        private int m_CurrentPage;

        /// <summary>
        /// Invokes just before the process of printing begins
        /// </summary>
        /// <param name="e">A <see cref="T:System.Drawing.Printing.PrintEventArgs"/> that contains the event data.</param>
        protected override void OnBeginPrint(PrintEventArgs e)
        {
            if (DieSheet == null)
            {
                throw new InvalidOperationException("DieSheet must be set before printing");
            }

            // FromPage is 1-based; the current page counter is 0-based.
            m_CurrentPage = PrinterSettings.FromPage - 1;

            // Calculate disabled dies to skip , so the record index will be incremented correctly.
            m_SkipCount = 0;
            // Counts disabled cells on pages before the first printed page, so record indexes
            // match a run from page 1. With 6 dies and FromPage 3, cells below 12 count.
            while (m_SkipCount < DisabledCells.Length && DisabledCells[m_SkipCount] < (m_CurrentPage * DieSheet.Dies.Count))
            {
                m_SkipCount++;
            }

            base.OnBeginPrint(e);
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            if (DieSheet != null)
            {
                // Mono hands every page the same graphics, so each page undoes its own setup.
                GraphicsState pageState = e.Graphics.Save();
                if (MonoSupport.IsRunningOnMono && !PrintController.IsPreview)
                {
                    MonoSupport.PrintInPoints(e.Graphics);
                }

                int cellIndex = m_CurrentPage * DieSheet.Dies.Count;

                if (!PrintController.IsPreview)
                {
                    // Hard margins are undone for real printing so die positions are measured from
                    // the sheet edge; preview has no hard margin.
                    e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX * e.Graphics.GetTranslateFactor(), -e.PageSettings.HardMarginY * e.Graphics.GetTranslateFactor());
                }

                // The page handler decides whether more pages follow; a page whose cells are all
                // disabled never calls it and goes on to the next page (ToPage still ends the job).
                e.HasMorePages = true;
                do
                {
                    // Cell indexes run across pages; a disabled cell prints nothing and shifts
                    // later records back by one.
                    if (Array.IndexOf(DisabledCells, cellIndex) == -1)
                    {
                        Die die = DieSheet.Dies[cellIndex % DieSheet.Dies.Count];
                        GraphicsState state = e.Graphics.Save();
                        e.Graphics.TranslateTransform(die.X * e.Graphics.GetTranslateFactor(), die.Y * e.Graphics.GetTranslateFactor());
                        e.Graphics.RotateTransform(-die.Rotation);
                        e.Graphics.SetClip(new RectangleF(0, 0, die.Width, die.Height));

                        // Record index is the cell index minus disabled cells so far, so disabled
                        // cells consume no data.
                        RecordIndex = cellIndex - m_SkipCount;
                        base.OnPrintPage(e);

                        e.Graphics.Restore(state);
                    }
                    else
                    {
                        m_SkipCount++;
                    }

                    cellIndex++;

                } while (cellIndex % DieSheet.Dies.Count != 0);
                e.Graphics.Restore(pageState);

                // Printing stops at ToPage even if the handler asks for more pages.
                e.HasMorePages = e.HasMorePages && m_CurrentPage < PrinterSettings.ToPage - 1;
                m_CurrentPage++;
            }
        }

        private void DrawDieBounds(Graphics g)
        {
            if (DieSheet != null)
            {
                foreach (var die in DieSheet.Dies)
                {
                    GraphicsState state = g.Save();
                    g.TranslateTransform(die.X * g.GetTranslateFactor(), die.Y * g.GetTranslateFactor());
                    g.RotateTransform(-die.Rotation);

                    g.DrawRectangle(Pens.Black, new Rectangle(0, 0, (int)die.Width, (int)die.Height));

                    g.Restore(state);
                }
            }
        }
    }
}
