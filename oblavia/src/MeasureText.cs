/*
 * Measures text and single glyphs three ways: with Graphics.MeasureString, with GDI glyph metrics
 * read through the Graphics' device context, or with FreeType faces that fontconfig finds from the
 * font's family and style. MeasureVerticalText and MeasureCharacter choose the way from a
 * MeasureTextMethod value. Each GDI helper selects a temporary HFONT into the HDC and restores the
 * old font before returning. The FreeType path shares one library handle, which the static
 * constructor creates only on Mono, and a cache of opened faces. Vertical measurement stacks glyph
 * heights and takes the widest glyph as the width.
 */
using System;
using System.Drawing;
using System.Text;
using System.Runtime.InteropServices;
using System.Reflection;

namespace oblavia
{
	/// <summary>
	/// Helper class for measuring the size of an arbitrary string with .NET/Mono, GDI and FreeType
	/// </summary>
	public static class MeasureText
	{
		/// <summary>
		/// Passed as uFormat to GetGlyphOutline so that it fills only the GLYPHMETRICS and writes
		/// no outline data, which is why the buffer size and pointer passed with it are zero.
		/// </summary>
		private const int GGO_METRICS = 0; // Retrieves only the glyph metrics

		/// <summary>
		/// Constant that is returned by GDI on failure
		/// </summary>
		private const uint GDI_ERROR = 0xffffffff;

		/// <summary>
		/// Shared FreeType library handle used by FontFace; it stays null when not running on Mono.
		/// </summary>
		private static FreeType.FT s_FreeType = null;
		private static bool s_FreeTypeSupport = true;

		/// <summary>
		/// Runs once before first use and catches a FreeType load or init failure, so the type
		/// initializer does not fail and the GDI and NetMono methods stay callable.
		/// </summary>
		static MeasureText()
		{
			if (MonoSupport.IsRunningOnMono)
			{
				try
				{
					s_FreeType = new FreeType.FT();
				}
				catch
				{
					s_FreeTypeSupport = false;
				}
			}
		}

		[DllImport("fontconfig")]
		private static extern IntPtr FcNameParse(string name);
		[DllImport("fontconfig")]
		private static extern bool FcConfigSubstitute(IntPtr config, IntPtr pattern, int kind);
		[DllImport("fontconfig")]
		private static extern void FcDefaultSubstitute(IntPtr pattern);
		[DllImport("fontconfig")]
		private static extern IntPtr FcFontMatch(IntPtr config, IntPtr pattern, out int result);
		[DllImport("fontconfig")]
		private static extern int FcPatternGetString(IntPtr pattern, string name, int n, out IntPtr value);
		[DllImport("fontconfig")]
		private static extern void FcPatternDestroy(IntPtr pattern);

		/// <summary>
		/// Maps a fontconfig name pattern to an opened FT_Face pointer; FontFace adds entries and
		/// nothing here removes or closes them.
		/// </summary>
		private static readonly System.Collections.Generic.Dictionary<string, IntPtr> s_Faces = new System.Collections.Generic.Dictionary<string, IntPtr>();

		/// <summary>
		/// The FreeType face of a font on Mono. libgdiplus built with Pango (Debian's) keeps no cairo
		/// font face, so the face is opened from the font file that fontconfig matches to the
		/// family and style, as libgdiplus itself finds it. Faces stay open for reuse.
		/// </summary>
		private static IntPtr FontFace(Font font)
		{
			// Builds the fontconfig name pattern, e.g. family Sans, bold, not italic gives
			// "Sans:bold"; the same string is the cache key, so each family and style pair opens
			// one face.
			string name = font.FontFamily.Name + (font.Bold ? ":bold" : "") + (font.Italic ? ":italic" : "");
			IntPtr face;
			if (!s_Faces.TryGetValue(name, out face))
			{
				IntPtr pattern = FcNameParse(name);
				// Substitution must run before FcFontMatch: kind 0 applies the current
				// configuration's pattern rules, then FcDefaultSubstitute fills properties left
				// unset.
				FcConfigSubstitute(IntPtr.Zero, pattern, 0);
				FcDefaultSubstitute(pattern);
				int result;
				IntPtr match = FcFontMatch(IntPtr.Zero, pattern, out result);
				IntPtr file;
				// The "file" string belongs to match, so it is turned into a managed string before
				// match is destroyed.
				FcPatternGetString(match, "file", 0, out file);
				FreeType.FT.New_Face(s_FreeType.Handle, Marshal.PtrToStringAnsi(file), 0, out face);
				FcPatternDestroy(match);
				FcPatternDestroy(pattern);
				s_Faces[name] = face;
			}
			return face;
		}

		public static SizeF MeasureVerticalText(Graphics g, string text, Font font, MeasureTextMethod method)
		{
			return MeasureVerticalText(g, text, font, method, 0);
		}

		public static SizeF MeasureVerticalText(Graphics g, string text, Font font, MeasureTextMethod method, int spacing)
		{
			// A null Graphics is accepted only when the method carries the FreeType flag, because
			// only the FreeType path never uses g.
			if (g == null && (method & MeasureTextMethod.FreeType) != MeasureTextMethod.FreeType)
				throw new ArgumentException();
			SizeF res = SizeF.Empty;
			// Cases match exact values, so a value that combines flags matches none and
			// SizeF.Empty is returned.
			switch (method)
			{
				case MeasureTextMethod.NetMono:
					res = MeasureVerticalTextNet(g, text, font);
					break;
				case MeasureTextMethod.GDI:
					res = MeasureVerticalTextGDI(g, text, font, spacing);
					break;
				case MeasureTextMethod.FreeType:
					if (MonoSupport.IsRunningOnMono)
					{
						res = MeasureVerticalTextFreeType(g, text, FontFace(font), font.SizeInPoints, spacing);
					}
					else
					{
						throw new ArgumentException("FreeType vertical measurements currently only supported on Mono platforms.");
					}
					
					break;
			}
			return res;
		}

		private static SizeF MeasureVerticalTextNet(Graphics g, string text, Font font)
		{
			SizeF res = SizeF.Empty;
			foreach (char c in text)
			{
				// Width is the widest single character as MeasureString reports it; height is not
				// measured per character.
				res.Width = Math.Max(res.Width, g.MeasureString(c.ToString(), font).Width);
			}
			// Each character counts as 0.9 of the font's line height, e.g. Font.Height 20 and 5
			// characters give 90.
			res.Height = font.Height * 0.9f * text.Length;
			return res;
		}

		private static SizeF MeasureVerticalTextGDI(Graphics g, string text, Font font)
		{
			return MeasureVerticalTextGDI(g, text, font, 0);
		}

		private static SizeF MeasureVerticalTextGDI(Graphics g, string text, Font font, int spacing)
		{
			SizeF res = SizeF.Empty;
			OUTLINETEXTMETRIC outlineTextMetric = GetOutlineTextMetrics(g, font);
			foreach (char c in text)
			{
				// Whitespace has no black box, so it adds the glyph height of ']' and adds neither
				// spacing nor width.
				if (Char.IsWhiteSpace(c))
				{
					GLYPHMETRICS gmU = GetGlyphMetrics(g, ']', font);
					res.Height += gmU.gmBlackBoxY;
				}
				else
				{
					GLYPHMETRICS gm = GetGlyphMetrics(g, c, font);
					// Spacing follows each non-whitespace glyph and one spacing is taken off at
					// the end, e.g. heights 10 and 12 with spacing 2 give 10+2+12+2-2 = 24; empty
					// text gives -spacing.
					res.Height += gm.gmBlackBoxY + spacing;
					res.Width = Math.Max(res.Width, (float)gm.gmBlackBoxX);
				}
			}
			res.Height -= spacing;
			return res;
		}

		private static SizeF MeasureVerticalTextFreeType(Graphics g, string text, IntPtr hFT_FaceRec, float sizeInPoints)
		{
			return MeasureVerticalTextFreeType(g, text, hFT_FaceRec, sizeInPoints, 0);
		}

		private static SizeF MeasureVerticalTextFreeType(Graphics g, string text, IntPtr hFT_FaceRec, float sizeInPoints, int spacing)
		{
			SizeF res = SizeF.Empty;
			// Height in 26.6 points, width 0 meaning the same as height, at 96 dpi: 12 pt becomes
			// 768, which is 16 pixels per em. It must come before the glyph loads, which use the
			// current size.
			FreeType.FT.Set_Char_Size(hFT_FaceRec, 0, (int)(sizeInPoints * 64), 96, 96);
			// Read once because face->glyph is the face's single slot, whose address stays the
			// same while each Load_Glyph overwrites its contents; that is why the slot itself is
			// read again after every load.
			FreeType.FT_FaceRec ftFaceRec = (FreeType.FT_FaceRec)Marshal.PtrToStructure(hFT_FaceRec, typeof(FreeType.FT_FaceRec));

			foreach (char c in text)
			{
				if (char.IsWhiteSpace(c))
				{
					// Whitespace advances by the height of '['.
					uint idx = FreeType.FT.Get_Char_Index(hFT_FaceRec, '[');
					FreeType.FT.Load_Glyph(hFT_FaceRec, idx, 0);
					FreeType.FT_GlyphSlotRec glyphSlotRec = (FreeType.FT_GlyphSlotRec)Marshal.PtrToStructure(ftFaceRec.glyph, typeof(FreeType.FT_GlyphSlotRec));
					// Turns the 26.6 glyph height into pixels, e.g. 832 becomes 13.
					float vertAdvance = glyphSlotRec.metrics.height / 64f;
					res.Height += vertAdvance;
				}
				else
				{
					// The whole code unit is looked up, so letters above U+00FF find their glyph.
					uint idx = FreeType.FT.Get_Char_Index(hFT_FaceRec, c);
					FreeType.FT.Load_Glyph(hFT_FaceRec, idx, 0);
					FreeType.FT_GlyphSlotRec glyphSlotRec = (FreeType.FT_GlyphSlotRec)Marshal.PtrToStructure(ftFaceRec.glyph, typeof(FreeType.FT_GlyphSlotRec));
					float vertAdvance = glyphSlotRec.metrics.height / 64f;
					// Spacing works as in the GDI path: it is added after each non-whitespace
					// glyph and one spacing is removed at the end.
					res.Height += vertAdvance + spacing;
					res.Width = Math.Max(res.Width, glyphSlotRec.metrics.width / 64f);
				}
			}
			res.Height -= spacing;
			return res;
		}

		/// <summary>
		/// NetMono returns all-zero metrics. The FreeType branch measures through FontFace, which
		/// needs FreeType's Mono-only initialization.
		/// </summary>
		public static GlyphMetrics MeasureCharacter(Graphics g, char c, Font font, MeasureTextMethod method)
		{
			GlyphMetrics gm = new GlyphMetrics();
			switch (method)
			{
				case MeasureTextMethod.GDI:
					// Ascent and descent come from the font-wide TEXTMETRIC; width, height and
					// bearings come from this glyph's black box and origin.
					OUTLINETEXTMETRIC omtGDI = GetOutlineTextMetrics(g, font);
					GLYPHMETRICS gmGDI = GetGlyphMetrics(g, c, font);
					gm.Ascent = omtGDI.otmTextMetrics.tmAscent;
					gm.Descent = omtGDI.otmTextMetrics.tmDescent;
					gm.Width = gmGDI.gmBlackBoxX;
					gm.Height = gmGDI.gmBlackBoxY;
					gm.HorizontalBearingX = gmGDI.gmptGlyphOrigin.x;
					gm.HorizontalBearingY = gmGDI.gmptGlyphOrigin.y;
					break;
				case MeasureTextMethod.FreeType:
					IntPtr face = FontFace(font);
					FreeType.FT.Set_Char_Size(face, 0, (int)(font.SizeInPoints * 64), 96, 96);
					FreeType.FT_FaceRec ftFaceRec = (FreeType.FT_FaceRec)Marshal.PtrToStructure(face, typeof(FreeType.FT_FaceRec));
					// FT_SizeRec holds the ascender and descender scaled to the size just set,
					// which is why Set_Char_Size runs first.
					FreeType.FT_SizeRec ftSizeRec = (FreeType.FT_SizeRec)Marshal.PtrToStructure(ftFaceRec.size, typeof(FreeType.FT_SizeRec));
					uint idx = FreeType.FT.Get_Char_Index(face, c);
					FreeType.FT.Load_Glyph(face, idx, 0 /* Glyph loading options */);
					FreeType.FT_GlyphSlotRec ftGlyphSlotRec = (FreeType.FT_GlyphSlotRec)Marshal.PtrToStructure(ftFaceRec.glyph, typeof(FreeType.FT_GlyphSlotRec));

					// Convert.ToInt32 rounds to nearest with ties to even, e.g. 700/64 = 10.94
					// gives 11 and 160/64 = 2.5 gives 2.
					gm.Width = Convert.ToInt32(ftGlyphSlotRec.metrics.width / 64f);
					gm.Height = Convert.ToInt32(ftGlyphSlotRec.metrics.height / 64f);
					gm.HorizontalBearingX = Convert.ToInt32(ftGlyphSlotRec.metrics.horiBearingX / 64f);
					gm.HorizontalBearingY = Convert.ToInt32(ftGlyphSlotRec.metrics.horiBearingY / 64f);
					gm.Ascent = Convert.ToInt32(ftSizeRec.metrics.ascender / 64f);
					// FreeType gives the descender as a value below the baseline, normally
					// negative, while GDI's tmDescent is positive, so this field's sign depends on
					// the method.
					gm.Descent = Convert.ToInt32(ftSizeRec.metrics.descender / 64f);
					break;
				case MeasureTextMethod.NetMono:
					break;
			}
			
			return gm;
		}		

		// MS Windows specific
		private static OUTLINETEXTMETRIC GetOutlineTextMetrics(Graphics g, Font font)
		{
			IntPtr hdc = g.GetHdc();
			IntPtr hfont = font.ToHfont();
			IntPtr old = SelectObject(hdc, hfont);
			// The first call, with no buffer, returns the byte size needed, which is larger than
			// the struct because strings follow it; the second call fills the buffer.
			uint size = GetOutlineTextMetrics(hdc, 0, IntPtr.Zero);
			IntPtr buff = Marshal.AllocHGlobal((int)size);
			GetOutlineTextMetrics(hdc, size, buff);

			// The struct is copied out of the unmanaged buffer before that buffer is freed.
			OUTLINETEXTMETRIC otm = (OUTLINETEXTMETRIC)Marshal.PtrToStructure(buff, typeof(OUTLINETEXTMETRIC));
			Marshal.FreeHGlobal(buff);

			// The previous font is selected back before the HFONT from ToHfont is deleted and the
			// HDC released, so the HFONT is no longer in use when it is deleted.
			SelectObject(hdc, old);
			DeleteObject(hfont);
			g.ReleaseHdc();

			return otm;
		}

		// MS Windows specific
		private static GLYPHMETRICS GetGlyphMetrics(Graphics g, char letter, Font font)
		{
			GLYPHMETRICS gm;
			// Identity transform: FIXED value 1 with fraction 0 is 1.0, so the metrics come
			// unscaled and unrotated.
			MAT2 m2 = new MAT2();
			m2.eM11.value = 1;
			m2.eM12.value = 0;
			m2.eM21.value = 0;
			m2.eM22.value = 1;

			IntPtr hdc = g.GetHdc();
			IntPtr hfont = font.ToHfont();
			IntPtr old = SelectObject(hdc, hfont);
			uint res = GetGlyphOutline(hdc, letter, GGO_METRICS, out gm, 0, IntPtr.Zero, ref m2);
			// On failure the same cleanup runs and zeroed metrics are returned, so callers see a 0
			// by 0 glyph rather than an error.
			if (res == GDI_ERROR)
			{
				SelectObject(hdc, old);
				DeleteObject(hfont);
				g.ReleaseHdc();
				return new GLYPHMETRICS();
			}
			SelectObject(hdc, old);
			DeleteObject(hfont);
			g.ReleaseHdc();

			return gm;
		}

		[DllImport("gdi32.dll")]
		private static extern uint GetGlyphOutline(IntPtr hdc, uint uChar, uint uFormat, out GLYPHMETRICS lpgm, uint cbBuffer, IntPtr lpvBuffer, ref MAT2 lpmat2);

		[DllImport("gdi32.dll")]
		private static extern uint GetOutlineTextMetrics(IntPtr hdc, uint cbData, IntPtr lpOTM);

		[DllImport("gdi32.dll", EntryPoint = "SelectObject", ExactSpelling = true, SetLastError = true)]
		private static extern IntPtr SelectObject(IntPtr hdc, IntPtr hgdiobj);

		[DllImport("gdi32.dll")]
		private static extern bool DeleteObject(IntPtr hObject);

		/// <summary>
		/// Windows 16.16 FIXED, with the fractional part first and the integer part second, as in
		/// the native field order.
		/// </summary>
		private struct FIXED
		{
			public short fract;
			public short value;
		}

		private struct MAT2
		{
			[MarshalAs(UnmanagedType.Struct)]
			public FIXED eM11;
			[MarshalAs(UnmanagedType.Struct)]
			public FIXED eM12;
			[MarshalAs(UnmanagedType.Struct)]
			public FIXED eM21;
			[MarshalAs(UnmanagedType.Struct)]
			public FIXED eM22;
		}

		/// <summary>
		/// Field order follows the native OUTLINETEXTMETRIC so that Marshal.PtrToStructure maps it;
		/// otmFiller sits between the embedded TEXTMETRIC and PANOSE.
		/// </summary>
		private struct OUTLINETEXTMETRIC
		{
			//OUTLINETEXTMETRIC Windows struct
			public uint otmSize;
			public TEXTMETRIC otmTextMetrics;
			public byte otmFiller;
			public PANOSE otmPanoseNumber;
			public uint otmfsSelection;
			public uint otmfsType;
			public int otmsCharSlopeRise;
			public int otmsCharSlopeRun;
			public int otmItalicAngle;
			public uint otmEMSquare;
			public int otmAscent;
			public int otmDescent;
			public uint otmLineGap;
			public uint otmsCapEmHeight;
			public uint otmsXHeight;
			public RECT otmrcFontBox;
			public int otmMacAscent;
			public int otmMacDescent;
			public uint otmMacLineGap;
			public uint otmusMinimumPPEM;
			public POINT otmptSubscriptSize;
			public POINT otmptSubscriptOffset;
			public POINT otmptSuperscriptSize;
			public POINT otmptSuperscriptOffset;
			public uint otmsStrikeoutSize;
			public int otmsStrikeoutPosition;
			public int otmsUnderscoreSize;
			public int otmsUnderscorePosition;
			public IntPtr otmpFamilyName;
			public IntPtr otmpFaceName;
			public IntPtr otmpStyleName;
			public IntPtr otmpFullName;
		}

		private struct PANOSE
		{
			public byte bFamilyType;
			public byte bSerifStyle;
			public byte bWeight;
			public byte bProportion;
			public byte bContrast;
			public byte bStrokeVariation;
			public byte bArmStyle;
			public byte bLetterform;
			public byte bMidline;
			public byte bXHeight;
		}

		private struct POINT 
		{
			public int x;
			public int y;
		}

		/// <summary>
		/// Native GLYPHMETRICS: black box size, the box's upper-left corner relative to the
		/// character origin, then the advance to the next character cell.
		/// </summary>
		private struct GLYPHMETRICS
		{
			public Int32 gmBlackBoxX;
			public Int32 gmBlackBoxY;
			[MarshalAs(UnmanagedType.Struct)]
			public POINT gmptGlyphOrigin;
			public Int16 gmCellIncX;
			public Int16 gmCellIncY;
		}

		private struct RECT 
		{ 
			public int left; 
			public int top; 
			public int right; 
			public int bottom; 
		}

		[Serializable, StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
		private struct TEXTMETRIC
		{//from wingdi.h (tagTEXTMETRIC)
			public int tmHeight;
			public int tmAscent;
			public int tmDescent;
			public int tmInternalLeading;
			public int tmExternalLeading;
			public int tmAveCharWidth;
			public int tmMaxCharWidth;
			public int tmWeight;
			public int tmOverhang;
			public int tmDigitizedAspectX;
			public int tmDigitizedAspectY;
			public byte tmFirstChar;
			public byte tmLastChar;
			public byte tmDefaultChar;
			public byte tmBreakChar;
			public byte tmItalic;
			public byte tmUnderlined;
			public byte tmStruckOut;
			public byte tmPitchAndFamily;
			public byte tmCharSet;
		}
	}
}
