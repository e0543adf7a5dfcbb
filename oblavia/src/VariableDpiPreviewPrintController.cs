/*
 * Renders preview pages into bitmaps enlarged by the ratio of a chosen DPI to 96. It works on the
 * base controller's private page list, reached by reflection. OnStartPrint empties that list, and
 * OnStartPage appends one white page per call and returns a Graphics scaled so callers keep
 * drawing in paper units.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Reflection;
using System.Windows.Forms;

namespace oblavia
{
	internal class VariableDpiPreviewPrintController : PreviewPrintController 
	{
		private int m_Dpi;
		/// <summary>
		/// Resolved once in the constructor, and read again by pageInfoList on every access, so
		/// pages added here go into the list the base controller keeps.
		/// </summary>
		private FieldInfo m_fiPageInfoList;
		private Bitmap curBmp;
		private ArrayList pageInfoList 
		{
			get { 
				return (ArrayList)m_fiPageInfoList.GetValue(this); }
		}

		public VariableDpiPreviewPrintController() : this(96) { }
		public VariableDpiPreviewPrintController(int dpi)
		{
			m_Dpi = dpi;
			m_fiPageInfoList = typeof(PreviewPrintController).GetField("pageInfoList", BindingFlags.NonPublic | BindingFlags.Instance);
			Console.WriteLine("Creating VariableDpiPreviewPrintController with DPI={0}", m_Dpi);
		}

		public override void OnStartPrint(PrintDocument document, PrintEventArgs e)
		{
			Console.WriteLine(MethodInfo.GetCurrentMethod().Name);
			if (!document.PrinterSettings.IsValid)
				throw new InvalidPrinterException(document.PrinterSettings);
			// Disposes the bitmaps from an earlier run before clearing, so their image memory is
			// released rather than only dropped from the list.
			foreach (PreviewPageInfo lpPageInfo in pageInfoList) {
				lpPageInfo.Image.Dispose();
			}
			pageInfoList.Clear();
		}

		public override Graphics OnStartPage(PrintDocument document, PrintPageEventArgs e)
		{
			Console.WriteLine(MethodInfo.GetCurrentMethod().Name);
			Bitmap bitmap = new Bitmap(e.PageSettings.PaperSize.Width, e.PageSettings.PaperSize.Height);
			// Paper sizes are in hundredths of an inch; at DPI 300 the factor is 3.125, so an 850
			// x 1100 page becomes a 2656 x 3437 bitmap after truncation.
			float mfFactor = ( float )m_Dpi / 96;

			int w = (int) ( bitmap.Width * mfFactor );
			int h = (int) ( bitmap.Height * mfFactor);
			Bitmap nb = new Bitmap( bitmap, w, h );
			curBmp = nb;

			PreviewPageInfo pageInfo = new PreviewPageInfo(nb, new Size(e.PageSettings.PaperSize.Width, e.PageSettings.PaperSize.Height));
			pageInfoList.Add(pageInfo);
			Graphics g = Graphics.FromImage(pageInfo.Image);
			g.FillRectangle(new SolidBrush(Color.White), new Rectangle(new Point(0, 0), new Size(nb.Width, nb.Height)));
			// The same factor as the bitmap enlargement, so drawing in paper units fills the
			// larger bitmap.
			g.ScaleTransform(mfFactor, mfFactor);
			return g;
		}

		public override void OnEndPage(PrintDocument document, PrintPageEventArgs e)
		{
			base.OnEndPage(document, e);
		}
	}
}
