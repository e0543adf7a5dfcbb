/*
 * A WinForms ruler strip that draws numbered major ticks and graded minor ticks along its length,
 * plus an optional cursor and a highlighted artifact span. Positions are kept in pixels:
 * OriginOffset shifts ruler coordinates to control pixels, and ZoomLevel with
 * RulerUnit.PixelsPerUnit converts pixels to units. ScaleDivisions doubles or halves
 * m_DivisionScale so that a major step stays within the minimum and maximum sizes, and the setters
 * for divisions, size limits, zoom, unit and interval rerun it before repainting. OnPaint calls
 * DrawControl to redraw everything, while the cursor and artifact setters raise their events and
 * invalidate only the strip covering the old and new positions. The cursor can follow the mouse
 * through PreFilterMessage, and the control shifts itself when a scrollable parent scrolls.
 */
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System;

namespace RulerUI
{
    [DefaultProperty("Orientation")]
    public class Ruler : UserControl
    {
        #region "Members"
        /// <summary>
        /// Chooses which axis the ticks run along; every drawing helper switches between Width and
        /// Height on it.
        /// </summary>
        private RulerOrientation m_Orientation;
        private RulerCursor m_RulerCursor;
        /// <summary>
        /// Pixel shift between ruler coordinates and control pixels: a ruler coordinate x is drawn
        /// at x minus this value.
        /// </summary>
        private int m_OriginOffset;
        /// <summary>
        /// Cursor location in control pixels, not ruler coordinates; add m_OriginOffset to get its
        /// ruler coordinate.
        /// </summary>
        private int m_CursorPosition;
        /// <summary>
        /// Length of the measured span in ruler units; only ticks labelled inside 0..m_RealWidth
        /// get the rounding remainder spread over them.
        /// </summary>
        private float m_RealWidth;
        /// <summary>
        /// Start of the highlighted span in ruler pixels, with the offset applied at draw time;
        /// when it and m_ArtifactSize are both zero, no span is drawn.
        /// </summary>
        private int m_ArtifactOrigin;
        private int m_ArtifactSize;
        private float m_ZoomLevel = 1f;
        /// <summary>
        /// Number of minor divisions between major ticks; 1 draws no minor ticks and skips the
        /// minimum-size scaling.
        /// </summary>
        private int m_DivisionsCount = 1;
        /// <summary>
        /// Units covered by one major step; ScaleDivisions only doubles or halves it, so starting
        /// from 1 it stays a power of two.
        /// </summary>
        private float m_DivisionScale = 1f;
        /// <summary>
        /// Pixel bounds that ScaleDivisions enforces: this one for the smallest minor piece, the
        /// next for the whole major step.
        /// </summary>
        private int m_DivisionMinSize = 5;
        private int m_DivisionMaxSize = 100;
        /// <summary>
        /// Default unit of 96 pixels per unit, labelled as inches.
        /// </summary>
        private RulerUnit m_RulerUnit = new RulerUnit(96, "\"", "Inches");
        private int m_MajorDivisionInterval = 1;
        /// <summary>
        /// Color.Empty means the artifact span is inverted after the ticks are drawn instead of
        /// being filled before them.
        /// </summary>
        private Color m_RulerArtifactColor = Color.Empty;
        private bool m_ShowHighlight = true;
        private bool m_ShowRulerCursor = true;
        #endregion

        #region "Constructors"
        public Ruler()
        {
            InitializeComponent();
        }
        #endregion

        #region "Methods"
        /// <summary>
        /// Adjusts m_DivisionScale, starting from its current value, so that minor pieces are at
        /// least m_DivisionMinSize and a major step is at most m_DivisionMaxSize pixels. The step
        /// is split the same way DrawControl splits it: each piece is round(remaining pixels /
        /// pieces left), using Math.Round's round-half-to-even. For example, at zoom 0.25 with 10
        /// divisions, a 24-pixel step gives pieces of 2. Doubling to 48 still yields a 4 (18/4 =
        /// 4.5 rounds to 4), so the scale doubles again to 96 pixels, scale 4.
        /// </summary>
        private void ScaleDivisions()
        {
            // -1 marks that no width has been measured yet; with one division the loops never run,
            // the value stays -1, and the while test on m_DivisionsCount stops any minimum
            // scaling.
            int approximateMinDivisionSize = -1;

            int configuredExtraDivisionPixelWidth = 0;

            //Loop through to find the smallest actual division width
            int divisionCount = 0;
            // Only the first m_DivisionsCount - 1 pieces are measured; the last piece is whatever
            // is left up to the next major tick.
            for (divisionCount = 0; divisionCount < m_DivisionsCount - 1; divisionCount++)
            {
                int divisionWidth = Convert.ToInt32(Math.Round((double)(ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval - configuredExtraDivisionPixelWidth) / ((m_DivisionsCount) - divisionCount)));
                configuredExtraDivisionPixelWidth += divisionWidth;

                if (approximateMinDivisionSize > divisionWidth || approximateMinDivisionSize == -1)
                {
                    approximateMinDivisionSize = divisionWidth;
                }
            }

            //While the smallest division width is smaller than the preferred minimum,
            //scale the divisions (m_DivisionScale) until an optimal divion width is found
            while (approximateMinDivisionSize < m_DivisionMinSize && m_DivisionsCount > 1)
            {
                // Doubling the units per step doubles ZoomedScaledPixelsPerDivision, so each pass
                // roughly doubles every piece.
                m_DivisionScale *= 2;

                approximateMinDivisionSize = -1;
                configuredExtraDivisionPixelWidth = 0;
                for (divisionCount = 0; divisionCount < m_DivisionsCount - 1; divisionCount++)
                {
                    int divisionWidth = Convert.ToInt32(Math.Round((double)(ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval - configuredExtraDivisionPixelWidth) / ((m_DivisionsCount) - divisionCount)));
                    configuredExtraDivisionPixelWidth += divisionWidth;

                    if (approximateMinDivisionSize > divisionWidth || approximateMinDivisionSize == -1)
                    {
                        approximateMinDivisionSize = divisionWidth;
                    }
                }
            }

            // Runs after the minimum pass, so when the two limits conflict the maximum wins. For
            // example, zoom 4 gives a 384-pixel step, which is halved to 192 and then 96, leaving
            // scale 0.25.
            while (ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval > m_DivisionMaxSize)
            {
                m_DivisionScale /= 2;
            }

        }
        /// <summary>
        /// Paints the whole ruler onto g in a fixed order: artifact fill, then major ticks with
        /// labels and their minor ticks, then the cursor, then artifact inversion. OnPaint calls
        /// it, and it returns at once while the control is hidden.
        /// </summary>
        public void DrawControl(Graphics g)
        {
            if (!Visible) return;

            // With a single-line border, the drawing shifts one pixel up (horizontal) or left
            // (vertical); the None and Fixed3D branches change nothing.
            if (this.BorderStyle == BorderStyle.FixedSingle)
            {
                if (m_Orientation == RulerOrientation.Horizontal)
                {
                    g.TranslateTransform(0, -1);
                }
                else
                {
                    g.TranslateTransform(-1, 0);
                }
            }
            else if (this.BorderStyle == BorderStyle.None)
            {

            }
            else if (this.BorderStyle == BorderStyle.Fixed3D)
            {

            }

            Brush foreBrush = new SolidBrush(this.ForeColor);
            Brush artifactRegionBrush = new SolidBrush(m_RulerArtifactColor);
            Pen thePen = new Pen(foreBrush,1);

            // Filling before the ticks keeps them visible on top of the span; this happens only
            // when a color is set, otherwise the span is inverted at the end.
            if (m_ArtifactOrigin != 0 || m_ArtifactSize != 0)
            {
                if (m_RulerArtifactColor != Color.Empty && m_ShowHighlight)
                {
                    FillRectangle(ref g, artifactRegionBrush, m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize);
                }
            }

            // A zero step makes the integer division below throw DivideByZeroException, and
            // Convert.ToInt32 throws OverflowException for values outside Int32. Both are
            // ArithmeticException, which the empty handler swallows, leaving the frame partly
            // drawn; the brush and pen below are still disposed.
            try
            {
                // total width of the control     
                int unitWidth = (int)(m_RealWidth * m_RulerUnit.PixelsPerUnit * m_ZoomLevel);
                
                //total width of scaled units used in drawing divisions
                int totalWidth = (int)(ZoomedScaledPixelsPerDivision * (m_RealWidth / m_DivisionScale));

                //Range of the ruler
                int end = m_Orientation == RulerOrientation.Horizontal ? Width : Height;
                // unitWidth is the exact pixel length of m_RealWidth units and totalWidth the
                // length built from the truncated ZoomedScaledPixelsPerDivision, so remainder is
                // the pixels lost to truncation. For example, 96 pixels per unit at zoom 1.3 gives
                // a step of 124 instead of 124.8; for 8.5 units, unitWidth is 1060, totalWidth
                // 1054 and remainder 6. majorDivisionCount counts whole major steps inside the
                // offset.
                int majorDivisionCount = m_OriginOffset / (ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval);
                int drawableOriginOffset = -m_OriginOffset - Math.Abs(majorDivisionCount * ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval);
                // Ruler value 0 is drawn at pixel -m_OriginOffset, and the loop starts
                // majorDivisionCount + 1 steps before that, so ticks stay on multiples of the
                // step. For example, offset 250 and step 96 give count 2 and a start at -250 - 192
                // - 96 = -538, labelled -3; the tick at -250 is labelled 0.
                int pos = drawableOriginOffset - (ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval);
                int remainder = unitWidth - totalWidth;

                //currentpos saves current position of the control, so does position.
                //When scrolling through, the current number wil be adjusted by the current width

                for (int currentpos = pos; currentpos <= end; currentpos += ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval)
                {
                    int configuredExtraDivisionPixelWidth = 0;
                    int extraDivisionPixelWidth = 0;

                    // unitWidth - totalWidth - remainder is the extra pixels already added to
                    // earlier steps; subtracting it keeps labels at whole multiples of
                    // m_DivisionScale even after currentpos has been pushed right by those extras.
                    double number = (currentpos + m_OriginOffset - (unitWidth - totalWidth - remainder)) * m_DivisionScale / ZoomedScaledPixelsPerDivision;

                    // Extra pixels go only to steps whose label lies inside 0..m_RealWidth, each
                    // getting the remainder divided by the steps still left to the ruler end,
                    // rounded. For example, with remainder 6, step 124 and offset 0, the tick at 0
                    // gets round(6 / (1060/124 ≈ 8.55)) = 1.
                    if (remainder != 0 && number >= 0 && number < m_RealWidth)
                    {
                        extraDivisionPixelWidth = (int)Math.Round(Convert.ToDouble(remainder / ((float)(unitWidth - m_OriginOffset - currentpos) / (float)(ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval))), 0);
                    
                    }
                    // Major ticks use size 1, which spans the full thickness of the ruler.
                    DrawLine(ref g, thePen, currentpos, 1); // draw line at major division
                    DrawString(ref g, foreBrush, number.ToString(), currentpos); // draw major division's text
                    
                    // Splits the step plus its extra pixels into m_DivisionsCount pieces the way
                    // ScaleDivisions does, and draws the m_DivisionsCount - 1 inner ticks at the
                    // running totals.
                    for (int n = 0; n < m_DivisionsCount - 1; n++)
                    {
                        int divisionWidth = Convert.ToInt32(Math.Round(Convert.ToDouble((ZoomedScaledPixelsPerDivision * m_MajorDivisionInterval + extraDivisionPixelWidth - configuredExtraDivisionPixelWidth)) / (m_DivisionsCount - n)));

                        configuredExtraDivisionPixelWidth += divisionWidth;

                        int pixelPos = configuredExtraDivisionPixelWidth + currentpos;

                        // n + 1 is tested against a half, a quarter and an eighth of the division
                        // count, in that order, for tick lengths of 2/3, 1/2 and 2/5 of the
                        // thickness; anything else, including n 0, gets 1/4. For example, with 8
                        // divisions n 3 gets 2/3, n 1 and 5 get 1/2, n 2, 4 and 6 get 2/5, and n 0
                        // gets 1/4.
                        if (n != 0 && ((n + 1) % ((float)m_DivisionsCount / 2f)) == 0)
                        {
                            DrawLine(ref g, thePen, pixelPos, 1.5f);

                        }
                        else if (n != 0 && ((n + 1) % ((float)m_DivisionsCount / 4f)) == 0)
                        {
                            DrawLine(ref g, thePen, pixelPos, 2);
                        }
                        else if (n != 0 && ((n + 1) % ((float)m_DivisionsCount / 8f)) == 0)
                        {
                            DrawLine(ref g, thePen, pixelPos, 2.5f);
                        }
                        else
                        {
                            DrawLine(ref g, thePen, pixelPos, 4);
                        }
                    }

                    // The extra pixels push this step and every later one to the right; remainder
                    // shrinks by the same amount, so the subtracted term in the label grows with
                    // it.
                    currentpos += extraDivisionPixelWidth;
                    remainder -= extraDivisionPixelWidth;
                }

                //Draw cursor if it is set to visible
                if (m_ShowRulerCursor)
                {
                    // The Line cursor inverts a one-pixel strip, the Pointer cursor draws a filled
                    // triangle, and any other value draws nothing.
                    if (m_RulerCursor == RulerCursor.Line)
                    {
                        DrawInvertedLine(ref g, thePen, m_CursorPosition, 1);
                    }
                    else if (m_RulerCursor == RulerCursor.Pointer)
                    {
                        DrawPointer(ref g, foreBrush, m_CursorPosition);
                    }
                }

                //Invert artifact region background color if none is specified
                if (m_ArtifactOrigin != 0 || m_ArtifactSize != 0)
                {
                    // With no artifact color, the span is inverted after the ticks, so both the
                    // ticks and the background inside it flip.
                    if (m_RulerArtifactColor == Color.Empty && m_ShowHighlight)
                    {
                        InvertRectangle(ref g, m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize);
                    }
                }
            }
            catch (ArithmeticException)
            {

            }
            foreBrush.Dispose();
            thePen.Dispose();
        }
        /// <summary>
        /// Horizontal labels sit at the top edge starting at pos; vertical ones start at the left
        /// edge with StringFormatFlags.DirectionVertical, so the text runs down the ruler.
        /// </summary>
        private void DrawString(ref Graphics g, Brush brush, string text, int pos)
        {
            if (m_Orientation == RulerOrientation.Horizontal)
            {
                g.DrawString(text, this.Font, brush, pos, 0);
            }
            else
            {
                StringFormat format = new StringFormat(StringFormatFlags.DirectionVertical);
                g.DrawString(text, this.Font, brush, 0, pos, format);
            }
        }
        /// <summary>
        /// Draws a tick at pos from the bottom (horizontal) or right (vertical) edge with length
        /// thickness/size: size 1 is full, 2 half, 4 a quarter. For example, Height 20 and size 2.5
        /// give a line from y 20 to y 12.
        /// </summary>
        private void DrawLine(ref Graphics g, Pen pen, int pos, float size)
        {
            if (m_Orientation == RulerOrientation.Horizontal)
            {
                g.DrawLine(pen, pos, Height, pos, Height - Height / size);
            }
            else
            {
                g.DrawLine(pen, Width - Width / size, pos, Width, pos);
            }
        }
        /// <summary>
        /// CopyPixelOperation.DestinationInvert inverts the destination pixels without using the
        /// source, so this flips a one-pixel line at pos covering thickness/size from the top or
        /// left edge.
        /// </summary>
        private void DrawInvertedLine(ref Graphics g, Pen pen, int pos, float size)
        {
            if (m_Orientation == RulerOrientation.Horizontal)
            {
                g.CopyFromScreen(pos, 0, pos, 0, new Size(1, (int)(Height / size)), CopyPixelOperation.DestinationInvert);
            }
            else
            {
                g.CopyFromScreen(0, pos, 0, pos, new Size((int)(Width / size), 1), CopyPixelOperation.DestinationInvert);
            }
        }
        /// <summary>
        /// Fills a band across the full ruler thickness, starting at pos and running size pixels
        /// along the ruler; pos is already a control pixel.
        /// </summary>
        private void FillRectangle(ref Graphics g, Brush brush, int pos, int size)
        {
            if (m_Orientation == RulerOrientation.Horizontal)
            {
                g.FillRectangle(brush, new Rectangle(pos, 0, size, Height));
            }
            else
            {
                g.FillRectangle(brush, new Rectangle(0, pos, Width, size));
            }
        }
        /// <summary>
        /// Covers the same band as FillRectangle but inverts it with DestinationInvert, so it stays
        /// visible on any background.
        /// </summary>
        private void InvertRectangle(ref Graphics g, int pos, int size)
        {
            if (m_Orientation == RulerOrientation.Horizontal)
            {
                g.CopyFromScreen(pos, 0, pos, 0, new Size(size, Height), CopyPixelOperation.DestinationInvert);
            }
            else
            {
                g.CopyFromScreen(0, pos, 0, pos, new Size(Width, size), CopyPixelOperation.DestinationInvert);
            }
        }
        /// <summary>
        /// Draws a triangle with its tip on the bottom (or right) edge at pos and a 6-pixel base a
        /// quarter of the thickness inward. Height/4 is integer division, so Height 20 puts the
        /// base at y 15.
        /// </summary>
        private void DrawPointer(ref Graphics g, Brush foreBrush, int pos)
        {
            if (m_Orientation == RulerOrientation.Horizontal)
            {
                PointF[] pts = {new PointF(pos + 3, Height - Height / 4),
                    new PointF(pos - 3, Height - Height / 4),
                    new PointF(pos, Height)};
                g.FillPolygon(foreBrush, pts);
            }
            else
            {
                PointF[] pts = { new PointF(Width - Width / 4, pos + 3), new PointF(Width, pos), new PointF(Width - Width / 4, pos - 3) };
                g.FillPolygon(foreBrush, pts);
            }
        }
        #endregion

        #region "Event Handling"
        /// <summary>
        /// Base painting runs first so the ruler is drawn over the background.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            DrawControl(e.Graphics);
        }
        /// <summary>
        /// Has the shape of IMessageFilter.PreFilterMessage. For WM_MOUSEMOVE it reads the screen
        /// position from Cursor.Position rather than the message, converts it to client pixels, and
        /// sets CursorPosition only when it lies within 0..Width (or Height), both ends included,
        /// which raises RulerCursorChanged. Returning false lets the message go on to its target.
        /// </summary>
        public bool PreFilterMessage(ref Message m)
        {
            int msg = m.Msg;
            if (msg == (int)WinMessageEvents.WM_MOUSEMOVE)
            {
                if (m_Orientation == RulerOrientation.Horizontal)
                {
                    Point p = PointToClient(Cursor.Position);
                    if (p.X >= 0 && p.X <= Width)
                    {
                        CursorPosition = p.X;
                    }
                }
                else
                {
                    Point p = PointToClient(Cursor.Position);
                    if (p.Y >= 0 && p.Y <= Height)
                    {
                        CursorPosition = p.Y;
                    }
                }
            }
            return false;
        }
        private void Ruler_ParentChanged(object sender, EventArgs e)
        {
            // Each change to a ScrollableControl parent adds this ruler's handler to that parent's
            // Scroll event; other parent types are ignored.
            if (Parent is ScrollableControl)
            {
                (Parent as ScrollableControl).Scroll += Parent_Scroll;
            }
        }
        /// <summary>
        /// Moves the ruler along the scrolled axis by NewValue - OldValue; for example, scrolling
        /// from 0 to 30 raises Left by 30.
        /// </summary>
        private void Parent_Scroll(object sender, ScrollEventArgs e)
        {
            if (e.ScrollOrientation == ScrollOrientation.HorizontalScroll)
            {
                Left -= e.OldValue - e.NewValue;
            }
            else
            {
                Top -= e.OldValue - e.NewValue;
            }
        }

        #endregion
        #region "Utilities"
        /// <summary>
        /// Returns a band across the full thickness at pos, size pixels long, in control pixels;
        /// the setters use it to limit invalidation.
        /// </summary>
        Rectangle GetOrientedRect(int pos, int size)
        {
            if (m_Orientation == RulerOrientation.Horizontal)
            {
                return new Rectangle(pos, 0, size, Height);
            }
            return new Rectangle(0, pos, Width, size);
        }
        /// <summary>
        /// Gives the area that must repaint for the cursor: a 1-pixel band for Line, and for any
        /// other cursor a 7-pixel band starting 4 pixels before the position.
        /// </summary>
        Rectangle GetOrientedCursorBounds()
        {
            Rectangle bounds = Rectangle.Empty;

            switch (m_RulerCursor)
            {
                case RulerCursor.Line:
                    bounds = GetOrientedRect(m_CursorPosition, 1);
                    break;
                default:
                    bounds = GetOrientedRect(m_CursorPosition, 7);
                    bounds.Location = m_Orientation == RulerOrientation.Horizontal ? new Point(bounds.X - 4, bounds.Y) : new Point(bounds.X, bounds.Y - 4);
                    break;
            }

            return bounds;
        }
        #endregion
        #region "Properties"
        [Category("Appearance")]
        [Description("Modifies the number of divisions to display between each major interval.")]
        [Localizable(true)]
        public int Divisions
        {
            get { return m_DivisionsCount; }
            // Any change rescales the divisions before repainting, so the new pieces are measured
            // against DivisionMinimumSize.
            set { if (m_DivisionsCount != value) { m_DivisionsCount = value; ScaleDivisions(); Invalidate(); } }
        }
        [Category("Ruler")]
        [DefaultValue(5)]
        [Description("Specifies the minimum width, in pixels, of the smallest division before division scaling occurs.")]
        [Localizable(true)]
        public int DivisionMinimumSize
        {
            get
            {
                return m_DivisionMinSize;
            }
            set
            {
                if (m_DivisionMinSize != value)
                {
                    m_DivisionMinSize = value;
                    ScaleDivisions();
                    Invalidate();
                }
            }
        }
        [Category("Ruler")]
        [DefaultValue(100)]
        [Description("Specifies the maximum width, in pixels, of the largest division before division scaling occurs.")]
        [Localizable(true)]
        public int DivisionMaximumSize
        {
            get
            {
                return m_DivisionMaxSize;
            }
            set
            {
                if (m_DivisionMaxSize != value)
                {
                    m_DivisionMaxSize = value;
                    ScaleDivisions();
                    Invalidate();
                }
            }
        }
        [Category("Appearance")]
        [Description("Determines whether the ruler is displayed horizontally or vertically.")]
        [Localizable(true)]
        public RulerOrientation Orientation
        {
            get { return m_Orientation; }
            set
            {
                // Swapping Width and Height keeps the ruler's length and thickness when it turns;
                // the new orientation is stored after the resize.
                if (m_Orientation != value)
                {
                    int tmpStorage = Width;
                    Width = Height;
                    Height = tmpStorage;
                    m_Orientation = value;
                    Invalidate();
                }
            }
        }
        [Category("Appearance")]
        [Description("The cursor that appears within the ruler.")]
        [Localizable(true)]
        [DefaultValue(RulerUI.RulerCursor.Line)]
        public RulerCursor RulerCursor
        {
            get { return m_RulerCursor; }
            set
            {
                if (m_RulerCursor != value)
                {
                    // Old and new cursor bounds are taken on either side of the change, so only
                    // their union is repainted, and only while the cursor is shown.
                    Rectangle boundsOldCursor = GetOrientedCursorBounds();

                    m_RulerCursor = value;
                    Rectangle boundsNewCursor = GetOrientedCursorBounds();
                    if (m_ShowRulerCursor)
                    {
                        Invalidate(new Region(Rectangle.Union(boundsOldCursor, boundsNewCursor)));
                    }
                }
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public int OriginOffset
        {
            get
            {
                return m_OriginOffset;
            }
            set
            {
                // Shifts the cursor by the opposite amount so that its ruler coordinate,
                // CursorPosition + OriginOffset, stays put: moving the offset from 0 to 30 moves a
                // cursor at 100 to 70. The field is written directly, so no RulerCursorChanged
                // event fires.
                if (m_OriginOffset != value)
                {
                    m_CursorPosition += m_OriginOffset - value;
                    m_OriginOffset = value;
                    Invalidate();
                }
            }

        }
        [Browsable(false)]
        [Localizable(true)]
        public float ZoomLevel
        {
            get { return m_ZoomLevel; }
            set
            {
                // ScaleDivisions starts from the scale left by earlier settings and only doubles
                // or halves it, so the resulting scale can depend on the previous zoom levels.
                if (m_ZoomLevel != value)
                {
                    m_ZoomLevel = value;
                    ScaleDivisions();
                    Invalidate();
                }
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public int CursorPosition
        {
            get { return m_CursorPosition; }
            set
            {
                if (m_CursorPosition != value)
                {
                    Rectangle boundsOldCursor = GetOrientedCursorBounds();

                    m_CursorPosition = value;
                    Rectangle boundsNewCursor = GetOrientedCursorBounds();

                    //Raise event
                    RulerCursorEventArgs e = new RulerCursorEventArgs();
                    // Handlers receive the ruler position, the control pixel plus OriginOffset, as
                    // the labels and CursorUnitsPosition show it. The event fires before the
                    // repaint request.
                    e.CursorPosition = value + m_OriginOffset;
                    OnRulerCursorChanged(e);

                    if (m_ShowRulerCursor)
                    {
                        Invalidate(new Region(Rectangle.Union(boundsOldCursor, boundsNewCursor)));
                    }
                }
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public double CursorUnitsPosition
        {
            get
            {
                // Gives the cursor's ruler coordinate in units, ignoring m_DivisionScale; for
                // example, cursor 70, offset 30, 96 pixels per unit and zoom 1 give 100 / 96 ≈
                // 1.04.
                return (double)(m_CursorPosition + m_OriginOffset) / (m_RulerUnit.PixelsPerUnit * m_ZoomLevel);
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public int ZoomedScaledPixelsPerDivision
        {
            get
            {
                // Truncated to int, so fractional pixels are lost on every step, which DrawControl
                // tracks as remainder; any product below 1 becomes 0.
                return (int)(m_RulerUnit.PixelsPerUnit * m_DivisionScale * m_ZoomLevel);
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public float RealWidth
        {
            get { return m_RealWidth; }
            set
            {
                // Only repaints; divisions are not rescaled because m_RealWidth plays no part in
                // ScaleDivisions.
                if (m_RealWidth != value)
                {
                    m_RealWidth = value;
                    Invalidate();
                }
            }
        }
        [Category("Ruler")]
        [Description("Specifies the number of major divisions (zoomed & scaled pixels per division) to skip before outputing a major interval.")]
        [DefaultValue(1)]
        [Localizable(true)]
        public int MajorDivisionInterval
        {
            get { return m_MajorDivisionInterval; }
            set
            {
                if (m_MajorDivisionInterval != value)
                {
                    // Zero or negative values are rejected. In the designer a message box is shown
                    // and the value discarded; at run time ArgumentOutOfRangeException is thrown.
                    // Either way the field keeps its old value.
                    if (value <= 0)
                    {
                        if (DesignMode)
                        {
                            MessageBox.Show("MajorDivisionInterval must be greater than 0.");
                        }
                        else
                        {
                            throw new ArgumentOutOfRangeException("value", "MajorDivisionInterval must be greater than 0.");
                        }
                        return;
                    }
                    m_MajorDivisionInterval = value;
                    ScaleDivisions();
                    Invalidate();
                }
            }
        }
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "Empty")]
        [Description("Specifies the background color of the area representing a ruler artifact (Inverts colors when field is empty).")]
        [Localizable(true)]
        public Color RulerArtifactColor
        {
            get
            {
                return m_RulerArtifactColor;
            }
            set
            {
                // Colors are compared by ARGB value, so a named and an unnamed color with the same
                // ARGB count as unchanged, as do Color.Empty and a color whose ARGB is 0.
                if (m_RulerArtifactColor.ToArgb() != value.ToArgb())
                {
                    m_RulerArtifactColor = value;
                    if (m_ShowHighlight)
                    {
                        // Repaints only the span, and only while highlighting is on; the span is
                        // converted to control pixels by subtracting the offset.
                        Invalidate(new Region(GetOrientedRect(m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize)));
                    }
                }
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public RulerUnit RulerUnit
        {
            get { return m_RulerUnit; }
            set
            {
                // Uses value equality through RulerUnit.Equals(RulerUnit), so a new instance with
                // the same name, symbol and pixels per unit changes nothing.
                if (!m_RulerUnit.Equals(value))
                {
                    m_RulerUnit = value;
                    ScaleDivisions();
                    Invalidate();
                }
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public double ArtifactUnitsPosition
        {
            get
            {
                // m_ArtifactOrigin is already a ruler coordinate, so unlike CursorUnitsPosition no
                // offset is added; 192 pixels at 96 per unit and zoom 1 give 2 units.
                return (double)m_ArtifactOrigin / (m_RulerUnit.PixelsPerUnit * m_ZoomLevel);
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public double ArtifactUnitsSize
        {
            get
            {
                return (double)m_ArtifactSize / (m_RulerUnit.PixelsPerUnit * m_ZoomLevel);
            }
        }

        [Browsable(false)]
        [Localizable(true)]
        public int ArtifactOrigin
        {
            get
            {
                return m_ArtifactOrigin;
            }
            set
            {
                if (m_ArtifactOrigin != value)
                {
                    // Old and new spans are captured around the assignment, and the event fires
                    // before the repaint request; the union is invalidated only when it has
                    // positive width and height.
                    Rectangle boundsOldArtifact = GetOrientedRect(m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize);
                    m_ArtifactOrigin = value;
                    Rectangle boundsNewArtifact = GetOrientedRect(m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize);

                    OnRulerArtifactChanged(EventArgs.Empty);

                    if (m_ShowHighlight)
                    {
                        Rectangle tmpRect = Rectangle.Union(boundsOldArtifact, boundsNewArtifact);
                        if (tmpRect.Width > 0 && tmpRect.Height > 0)
                        {
                            Invalidate(new Region(Rectangle.Union(boundsOldArtifact, boundsNewArtifact)));
                        }
                    }
                }
            }
        }
        [Browsable(false)]
        [Localizable(true)]
        public int ArtifactSize
        {
            get
            {
                return m_ArtifactSize;
            }
            set
            {
                if (m_ArtifactSize != value)
                {
                    // Follows the same order as ArtifactOrigin: capture the old span, assign,
                    // capture the new span, raise RulerArtifactChanged, then invalidate the union,
                    // here with no emptiness check.
                    Rectangle boundsOldArtifact = GetOrientedRect(m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize);
                    m_ArtifactSize = value;
                    Rectangle boundsNewArtifact = GetOrientedRect(m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize);

                    OnRulerArtifactChanged(EventArgs.Empty);

                    if (m_ShowHighlight)
                    {
                        Invalidate(new Region(Rectangle.Union(boundsOldArtifact, boundsNewArtifact)));
                    }
                }
            }
        }
        [Category("Appearance")]
        [DefaultValue(true)]
        [Description("Toggles the visibility of the artifact highlighter.")]
        [Localizable(true)]
        public bool ShowHighlight
        {
            get
            {
                return m_ShowHighlight;
            }
            set
            {
                if (m_ShowHighlight != value)
                {
                    m_ShowHighlight = value;
                    // A zero-size span has nothing to show or hide, so no repaint is requested.
                    if (m_ArtifactSize != 0)
                    {
                        Invalidate(new Region(GetOrientedRect(m_ArtifactOrigin - m_OriginOffset, m_ArtifactSize)));
                    }
                }
            }
        }
        [Category("Appearance")]
        [DefaultValue(true)]
        [Description("Toggles the visibility of the ruler cursor.")]
        [Localizable(true)]
        public bool ShowRulerCursor
        {
            get
            {
                return m_ShowRulerCursor;
            }
            set
            {
                if (m_ShowRulerCursor != value)
                {
                    m_ShowRulerCursor = value;
                    // Repaints the cursor area in both directions, whether the cursor was just
                    // shown or hidden.
                    Invalidate(new Region(GetOrientedCursorBounds()));
                }
            }
        }
        #endregion

        #region "Events"
        public delegate void RulerCursorEventHandler(object sender, RulerCursorEventArgs e);

        [Category("Rulers")]
        public event RulerCursorEventHandler RulerCursorChanged;
        [Category("Rulers")]
        public event EventHandler RulerArtifactChanged;

        /// <summary>
        /// Only the CursorPosition setter raises this; it checks for subscribers before invoking.
        /// </summary>
        protected virtual void OnRulerCursorChanged(RulerCursorEventArgs e)
        {
            if (this.RulerCursorChanged != null)
            {
                this.RulerCursorChanged(this, e);
            }
        }
        /// <summary>
        /// CursorPosition holds the control pixel plus OriginOffset, as set in
        /// Ruler.CursorPosition.
        /// </summary>
        public class RulerCursorEventArgs : EventArgs
        {
            private int m_cursorPosition;
            public int CursorPosition
            {
                get
                {
                    return this.m_cursorPosition;
                }
                set
                {
                    this.m_cursorPosition = value;
                }
            }
        }
        /// <summary>
        /// The ArtifactOrigin and ArtifactSize setters raise this with EventArgs.Empty before they
        /// invalidate.
        /// </summary>
        protected virtual void OnRulerArtifactChanged(EventArgs e)
        {
            if (RulerArtifactChanged != null)
            {
                RulerArtifactChanged(this, e);
            }
        }
        #endregion

        #region " Windowds Form Designer generated code "

        /// <summary>
        /// Disposes the components container only on explicit disposal, then lets the base class
        /// release the control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets window colors, zero margin, a 150 by 20 size and double buffering, and hooks
        /// ParentChanged, which is what connects the ruler to a scrollable parent's Scroll event.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // Ruler
            // 
            this.BackColor = System.Drawing.SystemColors.Window;
            this.DoubleBuffered = true;
            this.ForeColor = System.Drawing.SystemColors.WindowText;
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Name = "Ruler";
            this.Size = new System.Drawing.Size(150, 20);
            this.ParentChanged += new System.EventHandler(this.Ruler_ParentChanged);
            this.ResumeLayout(false);

        }

        private System.ComponentModel.IContainer components;

        #endregion

    }
}
