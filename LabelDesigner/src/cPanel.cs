using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace EditModule
{
	/// <summary>
	/// A label: a panel PrintWidth x PrintHeight pixels (1/96 inch) holding the label's text and
	/// picture elements, shown at CumulativeScale and printed at full size. It is saved as a .dlpx
	/// document (XmlSerializer with the root "dlpx"):
	/// <code>
	/// &lt;dlpx&gt;&lt;printable_control&gt;&lt;name&gt;OSHA-4x6-2.dlpx&lt;/name&gt;&lt;width&gt;400&lt;/width&gt;&lt;height&gt;600&lt;/height&gt;
	///   &lt;text name="ProductIdentifier" x="10" y="10" width="380" height="50" font="Arial" size="16" bold="true" align="Center" border="false"&gt;text&lt;/text&gt;
	///   &lt;picture name="HazardSymbol1" x="10" y="70" width="100" height="100"&gt;image&lt;/picture&gt;
	/// &lt;/printable_control&gt;&lt;/dlpx&gt;
	/// </code>
	/// Positions and sizes are in pixels of 1/96 inch, font sizes in points. A picture holds its
	/// PrintImage (SVG, or the bitmap in its own format) in base64; one without an image is empty.
	/// </summary>
	public class cPanel : Panel, iPrintableControl, ICloneable, IXmlSerializable
	{
		private float m_CumulativeScale = 1;
		private bool m_BufferVisible = true;

		public cPanel()
		{
			BackColor = Color.White;
			pHighlight = new Panel();
			pDragSelect = new Panel();
		}

		public int PrintWidth { get; set; }

		public int PrintHeight { get; set; }

		/// <summary>
		/// The printed size in hundredths of an inch.
		/// </summary>
		public Size PrintSize
		{
			get { return new Size((int)Math.Round(PrintWidth * 100f / 96), (int)Math.Round(PrintHeight * 100f / 96)); }
		}

		/// <summary>
		/// The label's area inside the panel at the current scale.
		/// </summary>
		public Rectangle EditingSurface { get; private set; }

		public float CumulativeScale
		{
			get { return m_CumulativeScale; }
			set { m_CumulativeScale = value; }
		}

		/// <summary>
		/// The designer's selection highlight and drag rectangle; kept out of the label's controls.
		/// </summary>
		public Control pHighlight { get; private set; }

		public Control pDragSelect { get; private set; }

		public bool BufferVisible
		{
			get { return m_BufferVisible; }
			set { m_BufferVisible = value; }
		}

		public void ScaleReset()
		{
			ScaleLabel(1);
		}

		/// <summary>
		/// Lays the label and each element out at the given scale of its printed size.
		/// </summary>
		public void ScaleLabel(float scale)
		{
			m_CumulativeScale = scale;
			Size = new Size((int)Math.Round(PrintWidth * scale), (int)Math.Round(PrintHeight * scale));
			foreach (Control control in Controls)
			{
				iScalable element = control as iScalable;
				if (element != null)
					element.ScaleTo(scale);
			}
			SetEditingSurface();
		}

		public void SetEditingSurface()
		{
			EditingSurface = new Rectangle(0, 0, (int)Math.Round(PrintWidth * m_CumulativeScale), (int)Math.Round(PrintHeight * m_CumulativeScale));
		}

		/// <summary>
		/// The label shows the elements that are not controls on screen (hidden, with BufferVisible
		/// set) itself, each in its box, the first control on top.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			for (int i = Controls.Count - 1; i >= 0; i--)
			{
				Control control = Controls[i];
				if (control.Visible)
					continue;
				if (control is cTransparentLabelBase)
					((cTransparentLabelBase)control).Draw(e.Graphics, control.Bounds);
				else if (control is cPictureBox)
					((cPictureBox)control).Draw(e.Graphics, control.Bounds);
			}
		}

		/// <summary>
		/// Prints every element at its place on the label, the first control on top.
		/// </summary>
		public void Print(Graphics g)
		{
			if (!m_BufferVisible)
				return;
			for (int i = Controls.Count - 1; i >= 0; i--)
			{
				iPrintableControl element = Controls[i] as iPrintableControl;
				if (element != null)
					element.Print(g);
			}
		}

		/// <summary>
		/// A copy of the label as its .dlpx document holds it, at the same scale.
		/// </summary>
		public object Clone()
		{
			XmlSerializer xs = new XmlSerializer(typeof(cPanel), new XmlRootAttribute("dlpx"));
			using (MemoryStream memory = new MemoryStream())
			{
				xs.Serialize(memory, this);
				memory.Position = 0;
				cPanel copy = (cPanel)xs.Deserialize(memory);
				copy.ScaleLabel(m_CumulativeScale);
				return copy;
			}
		}

		#region IXmlSerializable

		public XmlSchema GetSchema()
		{
			return null;
		}

		public void ReadXml(XmlReader reader)
		{
			XmlDocument doc = new XmlDocument();
			doc.XmlResolver = null;
			doc.Load(reader.ReadSubtree());
			reader.Read();
			XmlElement label = (XmlElement)doc.DocumentElement.SelectSingleNode("printable_control");
			// The file name the label was saved under, e.g. "OSHA-4x6-2.dlpx".
			Name = label.SelectSingleNode("name").InnerText;
			PrintWidth = Int(label.SelectSingleNode("width").InnerText);
			PrintHeight = Int(label.SelectSingleNode("height").InnerText);
			foreach (XmlNode node in label.ChildNodes)
			{
				XmlElement e = node as XmlElement;
				if (e == null || (e.Name != "text" && e.Name != "picture"))
					continue;
				Rectangle position = new Rectangle(Int(e.GetAttribute("x")), Int(e.GetAttribute("y")), Int(e.GetAttribute("width")), Int(e.GetAttribute("height")));
				Control element;
				if (e.Name == "picture")
				{
					element = new cPictureBox { ActualPosition = position, PrintImage = e.InnerText.Length == 0 ? null : new oblavia.SvgImage(Convert.FromBase64String(e.InnerText)) };
				}
				else
				{
					cSwapTextBox text = new cSwapTextBox { ActualPosition = position };
					FontStyle style = e.GetAttribute("bold") == "true" ? FontStyle.Bold : FontStyle.Regular;
					text.PrintFont = new Font(e.GetAttribute("font"), float.Parse(e.GetAttribute("size"), CultureInfo.InvariantCulture), style);
					text.Font = text.PrintFont;
					if (e.HasAttribute("align"))
						text.Alignment = (StringAlignment)Enum.Parse(typeof(StringAlignment), e.GetAttribute("align"));
					text.BorderVisible = e.GetAttribute("border") == "true";
					text.PrintText = e.InnerText;
					element = text;
				}
				element.Name = e.GetAttribute("name");
				Controls.Add(element);
			}
			ScaleLabel(m_CumulativeScale);
		}

		public void WriteXml(XmlWriter writer)
		{
			writer.WriteStartElement("printable_control");
			writer.WriteElementString("name", Name);
			writer.WriteElementString("width", PrintWidth.ToString(CultureInfo.InvariantCulture));
			writer.WriteElementString("height", PrintHeight.ToString(CultureInfo.InvariantCulture));
			foreach (Control control in Controls)
			{
				cTransparentLabelBase text = control as cTransparentLabelBase;
				cPictureBox picture = control as cPictureBox;
				if (text == null && picture == null)
					continue;
				writer.WriteStartElement(text != null ? "text" : "picture");
				writer.WriteAttributeString("name", control.Name);
				Rectangle position = text != null ? text.ActualPosition : picture.ActualPosition;
				writer.WriteAttributeString("x", position.X.ToString(CultureInfo.InvariantCulture));
				writer.WriteAttributeString("y", position.Y.ToString(CultureInfo.InvariantCulture));
				writer.WriteAttributeString("width", position.Width.ToString(CultureInfo.InvariantCulture));
				writer.WriteAttributeString("height", position.Height.ToString(CultureInfo.InvariantCulture));
				if (text != null)
				{
					writer.WriteAttributeString("font", text.PrintFont.FontFamily.Name);
					writer.WriteAttributeString("size", text.PrintFont.Size.ToString(CultureInfo.InvariantCulture));
					writer.WriteAttributeString("bold", text.PrintFont.Bold ? "true" : "false");
					writer.WriteAttributeString("align", text.Alignment.ToString());
					writer.WriteAttributeString("border", text.BorderVisible ? "true" : "false");
					writer.WriteString(text.PrintText);
				}
				else if (picture.PrintImage != null)
				{
					MemoryStream image = new MemoryStream();
					picture.PrintImage.Save(image, picture.PrintImage.RawFormat);
					writer.WriteString(Convert.ToBase64String(image.ToArray()));
				}
				writer.WriteEndElement();
			}
			writer.WriteEndElement();
		}

		private static int Int(string value)
		{
			return int.Parse(value, CultureInfo.InvariantCulture);
		}

		#endregion
	}
}
