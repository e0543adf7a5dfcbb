/*
 * Extends Graphics with a per-instance translate factor and with text drawing that uses it, and
 * adds recursive colour rewrites over SVG element trees. The factor is kept in a shared map keyed
 * by Graphics object. Every DrawText overload reads it, scales the rectangle's location by it,
 * moves the origin there and draws inside a saved and restored state. SwitchColor and
 * UnswitchColor apply a ColorMap list forwards and backwards, and NegativeColor inverts fill and
 * stroke colours; each one walks the element and all its descendants.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using Svg;

namespace oblavia
{
    public static class GraphicsExtensions
    {
        /// <summary>
        /// Entries stay until UnsetTranslateFactor removes them, and a Graphics that was never set
        /// reads as factor 1. All three accessors lock on the class's Type object, so only one
        /// thread at a time touches the map.
        /// </summary>
        private static Dictionary<Graphics, float> s_Factors = new Dictionary<Graphics, float>();

        public static float GetTranslateFactor(this Graphics g)
        {
            float factor = 1.0f;
            lock (typeof(GraphicsExtensions))
            {
                // TryGetValue sets factor to 0 on a miss, so the default of 1 has to be assigned
                // again here.
                if (s_Factors.TryGetValue(g, out factor) == false)
                {
                    factor = 1.0f;
                }
            }
            return factor;
        }

        public static void SetTranslateFactor(this Graphics g, float factor)
        {
            lock (typeof(GraphicsExtensions))
            {
                if (s_Factors.ContainsKey(g) == false)
                {
                    s_Factors.Add(g, factor);
                }
                else
                {
                    s_Factors[g] = factor;
                }
            }
        }

        /// <summary>
        /// After removal, GetTranslateFactor returns 1 again for this Graphics.
        /// </summary>
        public static void UnsetTranslateFactor(this Graphics g, float factor)
        {
            lock (typeof(GraphicsExtensions))
            {
                if (s_Factors.ContainsKey(g) == true)
                {
                    s_Factors.Remove(g);
                }
            }
        }

        public static void DrawText(this Graphics g, string text, Font font, Brush brush, float x, float y)
        {
            DrawText(g, text, font, brush, new RectangleF(x, y, 0f, 0f));
        }

        public static void DrawText(this Graphics g, string text, Font font, Brush brush, PointF point)
        {
            DrawText(g, text, font, brush, new RectangleF(point, new Size(0, 0)));
        }

        /// <summary>
        /// Only the location is multiplied by the factor; the size is passed unscaled. Example:
        /// factor 2 and rect (10, 5, 100, 20) move the origin by (20, 10) and lay the text out in a
        /// 100 by 20 box there.
        /// </summary>
        public static void DrawText(this Graphics g, string text, Font font, Brush brush, RectangleF rect)
        {
            // Save and Restore undo the translation, so the caller's transform is unchanged after
            // the call.
            GraphicsState gs = g.Save();
            StringFormat fmt = new StringFormat(StringFormatFlags.NoClip);
            g.TranslateTransform(rect.X * g.GetTranslateFactor(), rect.Y * g.GetTranslateFactor());
            g.DrawString(text, font, brush, new RectangleF(PointF.Empty, rect.Size), fmt);
            g.Restore(gs);
        }

        public static void DrawText(this Graphics g, string text, Font font, Brush brush, RectangleF rect, StringFormat format)
        {
            GraphicsState gs = g.Save();
            // This writes NoClip into the caller's StringFormat, and the flag stays set on that
            // object after the call.
            format.FormatFlags = format.FormatFlags | StringFormatFlags.NoClip;
            g.TranslateTransform(rect.X * g.GetTranslateFactor(), rect.Y * g.GetTranslateFactor());
            g.DrawString(text, font, brush, new RectangleF(PointF.Empty, rect.Size), format);
            g.Restore(gs);
        }

        /// <summary>
        /// Does nothing when remap is null, and then does not descend into children either. For
        /// each element, the first map whose OldColor equals the fill colour gives the new fill,
        /// and the stroke is handled the same way; matched colours are replaced by new colour
        /// server objects rather than changed in place.
        /// </summary>
        public static void SwitchColor(SvgElement element, ColorMap[] remap)
        {
            if (remap != null)
            {
                if (element is SvgVisualElement)
                {
                    SvgVisualElement ele = element as SvgVisualElement;
                    if (ele.Fill is SvgColourServer)
                    {
                        SvgColourServer color = ele.Fill as SvgColourServer;
                        foreach (ColorMap map in remap)
                        {
                            if (map.OldColor == color.Colour)
                            {
                                ele.Fill = new SvgColourServer(map.NewColor);
                                break;
                            }
                        }
                        // The stroke is examined only when the fill is a plain colour server, so
                        // an element with any other kind of fill keeps its stroke.
                        SvgColourServer strokeColor = ele.Stroke as SvgColourServer;
                        if (strokeColor != null)
                        {
                            foreach (ColorMap map in remap)
                            {
                                if (map.OldColor == strokeColor.Colour)
                                {
                                    ele.Stroke = new SvgColourServer(map.NewColor);
                                    break;
                                }
                            }
                        }
                    }
                }
                foreach (SvgElement se in element.Children)
                {
                    SwitchColor(se, remap);
                }
            }
        }

        /// <summary>
        /// Runs on the element and every descendant with no map to guard on; as in SwitchColor, the
        /// stroke is changed only when the fill is a plain colour server.
        /// </summary>
        public static void NegativeColor(SvgElement element)
        {
            if (element is SvgVisualElement)
            {
                SvgVisualElement ele = element as SvgVisualElement;
                if (ele.Fill is SvgColourServer)
                {
                    SvgColourServer color = ele.Fill as SvgColourServer;

                    if (ele.Fill is SvgColourServer)
                    {
                        ele.Fill = new SvgColourServer(ColorExtensions.Negative(color.Colour));
                    }

                    SvgColourServer strokeColor = ele.Stroke as SvgColourServer;
                    if (ele.Stroke is SvgColourServer)
                    {
                        ele.Stroke = new SvgColourServer(ColorExtensions.Negative(strokeColor.Colour));
                    }
                }
            }
            foreach (SvgElement se in element.Children)
            {
                NegativeColor(se);
            }
        }

        /// <summary>
        /// Reverses SwitchColor by matching on NewColor and writing back OldColor, and the first
        /// match wins. It edits the Colour of the existing servers in place. It also matches any
        /// colour equal to some NewColor, whether or not SwitchColor put it there: with Red mapped
        /// to Blue, a fill that was Blue from the start becomes Red.
        /// </summary>
        public static void UnswitchColor(SvgElement element, ColorMap[] remap)
        {
            if (remap != null)
            {
                if (element is SvgVisualElement)
                {
                    SvgVisualElement ele = element as SvgVisualElement;
                    if (ele.Fill is SvgColourServer)
                    {
                        SvgColourServer color = ele.Fill as SvgColourServer;
                        foreach (ColorMap map in remap)
                        {
                            if (map.NewColor == color.Colour)
                            {
                                color.Colour = map.OldColor;
                                break;
                            }
                        }
                        SvgColourServer strokeColor = ele.Stroke as SvgColourServer;
                        if (strokeColor != null)
                        {
                            foreach (ColorMap map in remap)
                            {
                                if (map.NewColor == strokeColor.Colour)
                                {
                                    strokeColor.Colour = map.OldColor;
                                    break;
                                }
                            }
                        }
                    }
                }
                foreach (SvgElement se in element.Children)
                {
                    UnswitchColor(se, remap);
                }
            }
        }
    }
}
