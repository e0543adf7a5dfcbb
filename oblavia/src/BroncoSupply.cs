/*
 * Describes a label supply by loading its size, colours, material and format from the native
 * supplyc library, then draws a scaled preview of a continuous label onto a Graphics surface. The
 * constructor calls initTrimSupply with the supply id before it reads any getter, because the
 * getters take no arguments. Draw uses only the stored properties.
 */
namespace oblavia {
	using System;
	using System.Drawing;
	using System.Drawing.Printing;
	using System.Drawing.Drawing2D;

	public class BroncoSupply {
		public Boolean IsContinuous { get; internal set; }
		public Single Width { get; internal set; }
		public Color Color { get; internal set; }
		public Single StripeWidth { get; internal set; }
		public Color StripeColor { get; internal set; }
		public Single Length { get; internal set; }
		public Single GapLength { get; internal set; }
		public Int32 RollLength { get; internal set; }

		public SupplyC.Material Material { get; internal set; }
		public SupplyC.Format Format { get; internal set; }

		/// <summary>
		/// A null or empty id returns at once and leaves every property at its default: false,
		/// zero, Color.Empty, and the Undefined members of Material and Format.
		/// </summary>
		public BroncoSupply(String supplyId) {
			if (String.IsNullOrEmpty(supplyId)) {
				return;
			}

			SupplyC.initTrimSupply(supplyId, supplyId.Length);
			IsContinuous = (SupplyC.getContinuous() == 1);
			// Sizes arrive as whole inches plus sixteenths. For example, 2 inches and 8 sixteenths
			// give 2.5.
			Width = SupplyC.getRollWidthInches() + (SupplyC.getRollWidthFrac() / 16F);
			Length = SupplyC.getNonContinuousLengthInt() + (SupplyC.getNonContinuousLengthFrac() / 16F);
			GapLength = SupplyC.getNonContiguousGapWidth() / 16F;

			StripeWidth = SupplyC.getSecColorWidthInches() + (SupplyC.getSecColorWidthFrac() / 16F);
			// The native number indexes the colour table directly, with no offset added, and the
			// same is done for Color below. A number outside the table throws
			// IndexOutOfRangeException.
			StripeColor = SupplyC.StripeColors[SupplyC.getSecondaryColor()];
			Material = (SupplyC.Material)SupplyC.getMaterialType();
			Format = (SupplyC.Format)SupplyC.getFormat();
			Color = SupplyC.SupplyColors[SupplyC.getColor()];
			RollLength = SupplyC.getRollLengthFeet();
		}

		/// <summary>
		/// Saving and restoring the graphics state keeps the translate and scale transforms out of
		/// the caller's later drawing.
		/// </summary>
		public void Draw(Graphics g, RectangleF rectF) {
			GraphicsState gs = g.Save();
			DrawContinuous(g, rectF);
			g.Restore(gs);
		}

		private void DrawContinuous(Graphics g, RectangleF rectF) {
			Single labelLength = this.Length == 0 ? this.Width : this.Length; // If length is 0, label is square
			Single labelWidth = this.Width;
			Single stripeWidth = this.StripeWidth;
			// Fits the label into rectF at its length-to-width ratio, with length along x. For a
			// 100x50 rectangle and a 4x1 label, rHeight is 200, which exceeds 100, so the else
			// branch keeps width 100, sets height 25 and moves it 12.5 down. The scale of 100/4 =
			// 25 then maps the 4x1 label to 100x25.
			Single rHeight = rectF.Height * (labelLength / labelWidth); // Scaled height of whole label
			Single rWidth = rectF.Width * (labelWidth / labelLength); // Scaled width of whole label
			// labelLength and height are NOT always the same!

			if (rHeight <= rectF.Width) { // Label is closer to square than allowable.
				rectF = new RectangleF(rectF.X + (rectF.Width - rHeight) / 2, rectF.Y, rHeight, rectF.Height);
			} else { // Label is closer to maximum length than allowable.
				rectF = new RectangleF(rectF.X, rectF.Y + (rectF.Height - rWidth) / 2, rectF.Width, rWidth);
			}

			g.TranslateTransform(rectF.X, rectF.Y);
			g.ScaleTransform(rectF.Width / labelLength, rectF.Width / labelLength);

			using (Brush b = new SolidBrush(this.Color)) {
				RectangleF main = new RectangleF(PointF.Empty, new SizeF(labelLength, labelWidth));
				g.FillRectangle(b, main);
			}

			using (Brush b = new SolidBrush(this.StripeColor)) {
				// The stripe is painted over the top edge of the label and spans its full length.
				if (this.StripeWidth > 0) {
					RectangleF stripe1 = new RectangleF(PointF.Empty, new SizeF(labelLength, stripeWidth));
					g.FillRectangle(b, stripe1);
				}
			}
		}

		private void DrawNonContinuous(Graphics g, RectangleF rectF) {
			using (Brush b = new SolidBrush(this.Color)) {
			}
		}
	}
}
