/*
 * Binds the native supplyc library through P/Invoke and provides the tables and enumerations that
 * turn its integer results into managed values. initTrimSupply loads a supply id into the library,
 * and the parameterless getters then report that supply's properties; BroncoSupply calls them in
 * that order. The colour numbers the getters return index StripeColors (14 entries) and
 * SupplyColors (89 entries) directly. Format and Material name the format and material numbers by
 * declaration order.
 */
namespace oblavia {
	using System;
	using System.Runtime.InteropServices;

	using System.Drawing;
	using System.Drawing.Printing;

	/// <summary>
	/// No import sets EntryPoint, so each method name is also the native function name. Renaming a
	/// method breaks its binding.
	/// </summary>
	public static class SupplyC {
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getVersion();

		/// <summary>
		/// BroncoSupply casts this result straight to Format, so the native numbering must follow
		/// Format's declaration order.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getFormat();

		/// <summary>
		/// BroncoSupply uses this as an index into SupplyColors.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getColor();

		/// <summary>
		/// BroncoSupply uses this as an index into StripeColors.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getSecondaryColor();

		/// <summary>
		/// Fractional part of the stripe width, in sixteenths of an inch. BroncoSupply divides it
		/// by 16 and adds getSecColorWidthInches.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getSecColorWidthFrac();

		[ DllImport("supplyc.dll") ]
		public extern static Int32 getSecColorWidthInches();

		/// <summary>
		/// BroncoSupply treats only a result of exactly 1 as continuous. Any other value, including
		/// other non-zero ones, counts as non-continuous.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getContinuous();

		/// <summary>
		/// Sixteenths added to getNonContinuousLengthInt. If the total is 0, the preview draws a
		/// square label.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getNonContinuousLengthFrac();

		[ DllImport("supplyc.dll") ]
		public extern static Int32 getNonContinuousLengthInt();

		/// <summary>
		/// The whole gap is taken as sixteenths; for example, 24 becomes 1.5 inches.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getNonContiguousGapWidth();

		/// <summary>
		/// BroncoSupply casts this to Material, so it maps by Material's declaration order.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getMaterialType();

		/// <summary>
		/// Roll width is read as whole inches plus these sixteenths. The result becomes
		/// BroncoSupply.Width, which the preview uses as a divisor in the aspect ratio.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static Int32 getRollWidthFrac();

		[ DllImport("supplyc.dll") ]
		public extern static Int32 getRollWidthInches();

		/// <summary>
		/// String results use default marshalling. The native text is read as ANSI, and the
		/// marshaller frees the returned pointer with CoTaskMemFree, so the library has to allocate
		/// it that way. The same holds for the other parameterless string getters.
		/// </summary>
		[ DllImport("supplyc.dll") ]
		public extern static String getMaterialTypeStr();

		[ DllImport("supplyc.dll") ]
		public extern static String getFormatStr();

		[ DllImport("supplyc.dll") ]
		public extern static String getRibbonStr();

		/// <summary>
		/// The Ansi charset passes the managed string as a single-byte, null-terminated buffer.
		/// </summary>
		[ DllImport("supplyc.dll", CharSet=CharSet.Ansi) ]
		public extern static void setRibbonStr(String StringBuf);

		/// <summary>
		/// Loads a supply id into the library and must be called before the getters. BroncoSupply
		/// passes supplyId.Length as bufLen, which is a character count.
		/// </summary>
		[ DllImport("supplyc.dll", CharSet=CharSet.Ansi) ]
		public extern static void initTrimSupply(
			String StringBuf, int bufLen);

		[ DllImport("supplyc.dll") ]
		public extern static String getDrvStr();
		
		[ DllImport("supplyc.dll") ]
		public extern static String getDrvName();

		/// <summary>
		/// This import uses Unicode, unlike the others, so the filename is passed as UTF-16 and the
		/// returned string is read as UTF-16.
		/// </summary>
		[ DllImport( "supplyc.dll", CharSet=CharSet.Unicode ) ]
		public extern static String strmsg(String filename);

		[ DllImport( "supplyc.dll" ) ]
		public extern static String passStr();

		[ DllImport( "supplyc.dll" ) ]
		public extern static String getSIVersion();

		/// <summary>
		/// Whole feet only; no fractional part is read for roll length.
		/// </summary>
		[ DllImport( "supplyc.dll" ) ]
		public extern static Int32 getRollLengthFeet();

		// Stripe colors are used to determine the secondary color of a supply.
		// They also include the first (empty) value to account for Supply C offsets.
		public static Color[] StripeColors = new Color[]{
			Color.Empty,                                    // -1
			Color.White,                                    // 0
			Color.FromArgb (unchecked((int)0xFFE98300)),    // 1
			Color.FromArgb (unchecked((int)0xFF981E32)),    // 2
			Color.FromArgb (unchecked((int)0xFF003478)),    // 3
			Color.FromArgb (unchecked((int)0xFFFEDF00)),    // 4
			Color.FromArgb (unchecked((int)0xFF007934)),    // 5
			Color.FromArgb (unchecked((int)0xFF7D0063)),    // 6
			Color.Black,                                    // 7
			Color.FromArgb (unchecked((int)0xFF00A3DD)),    // 8
			Color.FromArgb (unchecked((int)0xFF56008C)),    // 9
			Color.FromArgb (unchecked((int)0xFF85888B)),    // 10
			Color.FromArgb (unchecked((int)0xFFCB8D2C)),    // 11
			Color.FromArgb (unchecked((int)0xFF919693))     // 0xc
		};
		
		// Supply colors are used to create the appropriate Colors for supplies.
		// They also include the first (empty) value to account for Supply C offsets.
		public static Color[] SupplyColors = new Color[]{
			Color.Empty,                                    // -1
			Color.White,                                    // 0
			Color.Black,                                    // 1
			Color.FromArgb (unchecked((int)0xFFD4D4D4)),    // 2
			Color.FromArgb (unchecked((int)0xFFE4E4E4)),    // 3
			Color.FromArgb (unchecked((int)0xFF85888B)),    // 4
			Color.FromArgb (unchecked((int)0xFF164473)),    // 5
			Color.FromArgb (unchecked((int)0xFF248D4F)),    // 6
			Color.FromArgb (unchecked((int)0xFFFCD116)),    // 7
			Color.FromArgb (unchecked((int)0xFFFF5800)),    // 8
			Color.FromArgb (unchecked((int)0xFFDC0B0B)),    // 9
			Color.FromArgb (unchecked((int)0xFF56008C)),    // 0xa
			Color.FromArgb (unchecked((int)0xFF4A3C31)),    // 0xb
			Color.FromArgb (unchecked((int)0xFFED72AA)),    // 0xc
			Color.FromArgb (unchecked((int)0xFF0C1C47)),    // 0xd
			Color.FromArgb (unchecked((int)0xFF0C1975)),    // 0xe
			Color.FromArgb (unchecked((int)0xFF005B99)),    // 0xf
			Color.FromArgb (unchecked((int)0xFF0083BE)),    // 0x10
			Color.FromArgb (unchecked((int)0xFF5FA6BF)),    // 0x11
			Color.FromArgb (unchecked((int)0xFF00848E)),    // 0x12
			Color.FromArgb (unchecked((int)0xFF00563F)),    // 0x13
			Color.FromArgb (unchecked((int)0xFF004438)),    // 0x14
			Color.FromArgb (unchecked((int)0xFF009977)),    // 0x15
			Color.FromArgb (unchecked((int)0xFFFCB514)),    // 0x16
			Color.FromArgb (unchecked((int)0xFFEFEA07)),    // 0x17
			Color.FromArgb (unchecked((int)0xFFD7D3C7)),    // 0x18
			Color.FromArgb (unchecked((int)0xFF5E172D)),    // 0x19
			Color.FromArgb (unchecked((int)0xFF782327)),    // 0x1a
			Color.FromArgb (unchecked((int)0xFFAF1E2D)),    // 0x1b
			Color.FromArgb (unchecked((int)0xFF4C145E)),    // 0x1c
			Color.FromArgb (unchecked((int)0xFFCB8D2C)),    // 0x1d
			Color.FromArgb (unchecked((int)0xFFAFAAA3)),    // 0x1e
			Color.FromArgb (unchecked((int)0xFFA8CEE2)),    // 0x1f
			Color.FromArgb (unchecked((int)0xFF66116D)),    // 0x20
			Color.FromArgb (unchecked((int)0xFFCC0256)),    // 0x21
			Color.FromArgb (unchecked((int)0xFFAD005B)),    // 0x22
			Color.FromArgb (unchecked((int)0xFF85888B)),    // 0x23
			Color.FromArgb (unchecked((int)0xFF907C4B)),    // 0x24
			Color.FromArgb (unchecked((int)0xFFB2D1E5)),    // 0x25
			Color.FromArgb (unchecked((int)0xFFC41E3A)),    // 0x26
			Color.FromArgb (unchecked((int)0xFFB28260)),    // 0x27
			Color.FromArgb (unchecked((int)0xFF512826)),    // 0x28
			Color.FromArgb (unchecked((int)0xFF0018A8)),    // 0x29
			Color.FromArgb (unchecked((int)0xFFF9E08C)),    // 0x2a
			Color.FromArgb (unchecked((int)0xFFDDD3AF)),    // 0x2b
			Color.FromArgb (unchecked((int)0xFF002649)),    // 0x2c
			Color.FromArgb (unchecked((int)0xFF441E1C)),    // 0x2d
			Color.FromArgb (unchecked((int)0xFF666D70)),    // 0x2e
			Color.FromArgb (unchecked((int)0xFF002D47)),    // 0x2f
			Color.FromArgb (unchecked((int)0xFF96172E)),    // 0x30
			Color.FromArgb (unchecked((int)0xFFF4547C)),    // 0x31
			Color.FromArgb (unchecked((int)0xFF00AACC)),    // 0x32
			Color.FromArgb (unchecked((int)0xFF60DD49)),    // 0x33
			Color.FromArgb (unchecked((int)0xFFD6009E)),    // 0x34
			Color.FromArgb (unchecked((int)0xFFFF5416)),    // 0x35
			Color.FromArgb (unchecked((int)0xFFF93A2B)),    // 0x36
			Color.FromArgb (unchecked((int)0xFFFFCC1E)),    // 0x37
			Color.FromArgb (unchecked((int)0xFFEDA0D3)),    // 0x38
			Color.FromArgb (unchecked((int)0xFF60C659)),    // 0x39
			Color.FromArgb (unchecked((int)0xFFCA9B4A)),    // 0x3a
			Color.FromArgb (unchecked((int)0xFF8977BA)),    // 0x3b
			Color.FromArgb (unchecked((int)0xFF00A3DD)),    // 0x3c
			Color.FromArgb (unchecked((int)0xFF7D0063)),    // 0x3d
			Color.FromArgb (unchecked((int)0xFF005A8B)),    // 0x3e
			Color.FromArgb (unchecked((int)0xFF8E9300)),    // 0x3f
			Color.FromArgb (unchecked((int)0xFFA0CFEB)),    // 0x40
			Color.FromArgb (unchecked((int)0xFFF9D616)),    // 0x41
			Color.FromArgb (unchecked((int)0xFF87005B)),    // 0x42
			Color.FromArgb (unchecked((int)0xFF008789)),    // 0x43
			Color.FromArgb (unchecked((int)0xFF0C1975)),    // 0x44
			Color.FromArgb (unchecked((int)0xFFED9E84)),    // 0x45
			Color.FromArgb (unchecked((int)0xFFCFAC8C)),    // 0x46
			Color.FromArgb (unchecked((int)0xFF5EDDC1)),    // 0x47
			Color.FromArgb (unchecked((int)0xFF006B3F)),    // 0x48
			Color.FromArgb (unchecked((int)0xFFADAFAA)),    // 0x49
			Color.FromArgb (unchecked((int)0xFFFF77A8)),    // 0x4a
			Color.FromArgb (unchecked((int)0xFF008566)),    // 0x4b
			Color.FromArgb (unchecked((int)0xFFA32638)),    // 0x4c
			Color.FromArgb (unchecked((int)0xFFE23D28)),    // 0x4d
			Color.FromArgb (unchecked((int)0xFFA04F11)),    // 0x4e
			Color.FromArgb (unchecked((int)0xFFCD202C)),    // 0x4f
			Color.FromArgb (unchecked((int)0xFF002395)),    // 0x50
			Color.FromArgb (unchecked((int)0xFF1EB53A)),    // 0x51
			Color.FromArgb (unchecked((int)0xFF919693)),    // 0x52
			Color.FromArgb (unchecked((int)0xFFC0C0C0)),    // 0x53
			Color.FromArgb (unchecked((int)0xFFF0F6E4)),    // 0x54
			Color.FromArgb (unchecked((int)0xFFF3FFDB)),    // 0x55
			Color.FromArgb (unchecked((int)0xFFFF2A0F)),    // 0x56
			Color.FromArgb (unchecked((int)0xFFFD17F4))     // 0x57
		};
		
		/// <summary>
		/// Members take consecutive values from 0 in declaration order. Inserting or reordering
		/// members therefore shifts the meaning of every later native format number. Casting an
		/// undeclared number still succeeds and gives an unnamed value.
		/// </summary>
		public enum Format
		{
			Undefined,
			ContinuousSolid,
			ContinuousStriped,
			BlackmarkSensed,
			AdvertenciaWithSymbol,
			AvertissementWithSymbol,
			Aviso,
			BlankCircle,
			BlankOval,
			BlankRectangle,
			BlankPaperRectangle,
			DangerBlackRed,
			DangerWithSymbol,
			DangerWithSymbolAndLines,
			NfpaDiamond,
			Notice,
			Peligro,
			PeligroWithSymbol,
			RtkColorBar,
			RtkColorBarBilingual,
			WarningBlue,
			WarningGreen,
			WarningOrange,
			WarningRed,
			WarningYellow,
			WarningWithSymbol,
			WarningWithSymbolAndLines,
			BlackmarkDuratagLockoutTagout,
			Caution,
			Pericol,
			Atentie,
			Striped30PercentOrange,
			NotchedPerforatedPunched,
			WarningWithSymbolsAndLinesBlue,
			WarningWithSymbolsAndLinesYellow,
			DangerWithSymbolsAndLinesYellow,
			RtkColorBarReactivity,
			Notched2xPerforatedPunched,
			TemperatureIndicating1Hole,
			TemperatureIndicating2Hole,
			TemperatureIndicating3Hole,
			TemperatureIndicating4Hole,
			TemperatureIndicating5Hole,
			// Names the shell's module auto-selection uses for these formats: no supply in the
			// printer, and the RFID-tagged NFPA and RTK colour-bar supplies.
			NoSupply = Undefined,
			/// <summary>
			/// These aliases share values with their targets. RFIDNFPA equals NfpaDiamond, which is
			/// 14, so a cast from 14 compares equal to both names; RFIDLNX likewise equals 19.
			/// </summary>
			RFIDNFPA = NfpaDiamond,
			RFIDRTK = RtkColorBar,
			RFIDLNX = RtkColorBarBilingual
		}
		
		/// <summary>
		/// Numbered consecutively from 0, so the last member is 47. getMaterialType results map by
		/// this order.
		/// </summary>
		public enum Material
		{
			Undefined,
			PremiumVinyl,
			ExtendedLifeVinyl,
			HighTackClearSilverWhite,
			UltraAggressiveAdhesiveColorVinyl,
			ShrinkTube,
			DuraChem,
			ReflectiveVinyl,
			UL969CompliantPoly,
			OilySurface,
			ElectrostaticDischarge,
			DuraTag,
			HighTempPoly,
			ExtremeHighTempPoly,
			ColdStorage,
			LN2Poly,
			FluorescentHiViz,
			Magnetic,
			MarineLabel,
			TamperEvidentVoid,
			TamperEvidentDestructible,
			ClearMattePoly,
			MetallizedPoly,
			MetalDetectable,
			EmbossablePoly,
			Phophorescent,
			BoldGloPhosphorescent,
			CircuitBoardPolyimide,
			NylonLabel,
			Repositional,
			PolyCling,
			ConformablePolypropylene,
			HighTackWhiteVinyl,
			IronOnTape,
			HighTackColors,
			UltraAggressiveWhite,
			OutdoorFluorescentTape,
			Paper,
			ColdStorageTape3White,
			DuraTagColors,
			DieCutVinyl,
			StaticCling,
			LowHalogenPoly,
			Mil2Vinyl,
			RepositionalVinylClear,
			HighTempPolyColors,
			UL969CompliantPolyColors,
			ExtremeHighTempCircuitBoardTapeAutoClavable
		}
	}
}
