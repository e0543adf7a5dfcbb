using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using oblavia;

namespace EditModule
{
	/// <summary>
	/// A label element that draws itself on the printed page. Print draws at the element's
	/// position on the label, in pixels of 1/96 inch.
	/// </summary>
	public interface iPrintableControl
	{
		bool BufferVisible { get; set; }
		void Print(Graphics g);
	}

	/// <summary>
	/// A label element laid out in pixels of 1/96 inch (ActualPosition) and shown on screen at
	/// the label panel's scale.
	/// </summary>
	internal interface iScalable
	{
		Rectangle ActualPosition { get; set; }
		void ScaleTo(float scale);
	}

	/// <summary>
	/// A transparent text element: PrintText in PrintFont, wrapped in its box. Font is the screen
	/// font, PrintFont the one printed at ActualPosition.
	/// </summary>
	public class cTransparentLabelBase : Control, iPrintableControl, iScalable
	{
		private string m_PrintText = string.Empty;
		private Font m_PrintFont;
		private bool m_BufferVisible = true;
		private bool m_BorderVisible;

		public cTransparentLabelBase()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint
				| ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
			BackColor = Color.Transparent;
			m_PrintFont = Font;
		}

		public string PrintText
		{
			get { return m_PrintText; }
			set { m_PrintText = value ?? string.Empty; Text = m_PrintText; Invalidate(); }
		}

		public Font PrintFont
		{
			get { return m_PrintFont; }
			set { m_PrintFont = value; Invalidate(); }
		}

		public Rectangle ActualPosition { get; set; }

		public StringAlignment Alignment { get; set; }

		public bool BorderVisible
		{
			get { return m_BorderVisible; }
			set { m_BorderVisible = value; Invalidate(); }
		}

		public bool BufferVisible
		{
			get { return m_BufferVisible; }
			set { m_BufferVisible = value; Invalidate(); }
		}

		/// <summary>
		/// True when PrintText in PrintFont, wrapped at the element's width, is taller or wider than
		/// ActualPosition on the printed label.
		/// </summary>
		public bool IsTruncated
		{
			get
			{
				if (string.IsNullOrEmpty(m_PrintText) || m_PrintFont == null)
					return false;
				using (Bitmap b = new Bitmap(1, 1))
				{
					// One pixel is 1/96 inch, the unit of ActualPosition.
					b.SetResolution(96, 96);
					using (Graphics g = Graphics.FromImage(b))
					{
						SizeF size = g.MeasureString(m_PrintText, m_PrintFont, ActualPosition.Width, Format);
						return size.Height > ActualPosition.Height || size.Width > ActualPosition.Width;
					}
				}
			}
		}

		/// <summary>
		/// The screen font: PrintFont at the given scale.
		/// </summary>
		public void ScaleFont(float scale)
		{
			if (m_PrintFont != null)
				Font = new Font(m_PrintFont.FontFamily, Math.Max(1f, m_PrintFont.Size * scale), m_PrintFont.Style);
		}

		public void Clear()
		{
			PrintText = string.Empty;
		}

		void iScalable.ScaleTo(float scale)
		{
			Bounds = Scaled(ActualPosition, scale);
			ScaleFont(scale);
		}

		internal static Rectangle Scaled(Rectangle r, float scale)
		{
			return Rectangle.Round(new RectangleF(r.X * scale, r.Y * scale, r.Width * scale, r.Height * scale));
		}

		private StringFormat Format
		{
			get { return new StringFormat { Alignment = Alignment, Trimming = StringTrimming.Word }; }
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Draw(e.Graphics, ClientRectangle);
		}

		/// <summary>
		/// Draws the element as the screen shows it into the given box: by itself while it is a
		/// visible control, and by its label panel while it is hidden.
		/// </summary>
		internal void Draw(Graphics g, Rectangle box)
		{
			if (!m_BufferVisible)
				return;
			using (Brush brush = new SolidBrush(ForeColor))
				g.DrawString(Text, Font, brush, box, Format);
			if (m_BorderVisible)
				g.DrawRectangle(Pens.Black, box.X, box.Y, box.Width - 1, box.Height - 1);
		}

		public void Print(Graphics g)
		{
			if (!m_BufferVisible)
				return;
			if (!string.IsNullOrEmpty(m_PrintText))
				g.DrawString(m_PrintText, m_PrintFont, Brushes.Black, ActualPosition, Format);
			if (m_BorderVisible)
				g.DrawRectangle(Pens.Black, ActualPosition);
		}
	}

	/// <summary>
	/// A text element of the label whose text the module fills in.
	/// </summary>
	public class cSwapTextBox : cTransparentLabelBase
	{
	}

	/// <summary>
	/// A transparent frame drawn on screen around a label element, in HighlightColor. It is not
	/// printed.
	/// </summary>
	public class cTransparentPanel : Panel, iPrintableControl
	{
		private Color m_HighlightColor = Color.Red;

		public cTransparentPanel()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
			BackColor = Color.Transparent;
			BufferVisible = true;
		}

		public Color HighlightColor
		{
			get { return m_HighlightColor; }
			set { m_HighlightColor = value; Invalidate(); }
		}

		public bool BufferVisible { get; set; }

		protected override void OnPaint(PaintEventArgs e)
		{
			using (Pen pen = new Pen(m_HighlightColor, 2))
				e.Graphics.DrawRectangle(pen, 1, 1, Width - 2, Height - 2);
		}

		public void Print(Graphics g)
		{
		}
	}

	/// <summary>
	/// A picture element: PrintImage (SVG) fitted into its box, on screen and on the page.
	/// </summary>
	public class cPictureBox : Control, iPrintableControl, ICloneable, iScalable
	{
		private SvgImage m_PrintImage;
		private bool m_BufferVisible = true;

		public cPictureBox()
		{
			SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint
				| ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
			BackColor = Color.Transparent;
		}

		public SvgImage PrintImage
		{
			get { return m_PrintImage; }
			set { m_PrintImage = value; Invalidate(); }
		}

		public Rectangle ActualPosition { get; set; }

		public bool BufferVisible
		{
			get { return m_BufferVisible; }
			set { m_BufferVisible = value; Invalidate(); }
		}

		void iScalable.ScaleTo(float scale)
		{
			Bounds = cTransparentLabelBase.Scaled(ActualPosition, scale);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			Draw(e.Graphics, ClientRectangle);
		}

		internal void Draw(Graphics g, Rectangle box)
		{
			if (m_BufferVisible && m_PrintImage != null)
				g.DrawImage(m_PrintImage, box.X, box.Y, box.Width, box.Height);
		}

		public void Print(Graphics g)
		{
			if (m_BufferVisible && m_PrintImage != null)
				g.DrawImage(m_PrintImage, ActualPosition.X, ActualPosition.Y, ActualPosition.Width, ActualPosition.Height);
		}

		public object Clone()
		{
			cPictureBox copy = new cPictureBox();
			copy.Name = Name;
			copy.ActualPosition = ActualPosition;
			copy.Bounds = Bounds;
			copy.PrintImage = m_PrintImage;
			copy.BufferVisible = m_BufferVisible;
			return copy;
		}
	}
}
