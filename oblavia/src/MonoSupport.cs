using System;
using oblavia;

namespace oblavia
{
	/// <summary>
    /// Helper class for multi-platform compatibility
	/// </summary>
	public static class MonoSupport
	{
		private static bool s_IsRunningMono;

		static MonoSupport()
		{
			// Mono is detected once, by whether the Mono.Runtime type exists.
			s_IsRunningMono = (Type.GetType("Mono.Runtime") != null);
		}

        public static float TranslateCorrection
        {
            get
            {
                if( IsRunningOnMono )
                {
                    // Translations are scaled on Mono. An offset of 100 becomes 72.
                    return 0.72f;
                }
                return 1.00f;
            }
        }

        public static int PrintDelay
        {
            get
            {
                return 500;
            }
        }

        public static void PrintTranslate( System.Drawing.Graphics g, float dx, float dy )
        {
            PrintTranslate( g, dx, dy, System.Drawing.Drawing2D.MatrixOrder.Prepend );
        }

        public static void PrintTranslate( System.Drawing.Graphics g, float dx, float dy, System.Drawing.Drawing2D.MatrixOrder order )
        {
            // Both offsets are scaled. For example, dx 50 becomes 36 on Mono and stays 50
            // elsewhere.
            g.TranslateTransform( dx * TranslateCorrection, dy * TranslateCorrection, order );
        }

        /// <summary>
        /// Mono's print surface draws coordinates in points whatever the page unit, and scales
        /// only translations by the unit. In points both agree, and the scale turns the labels'
        /// 1/100 inch into points.
        /// </summary>
        public static void PrintInPoints( System.Drawing.Graphics g )
        {
            g.PageUnit = System.Drawing.GraphicsUnit.Point;
            g.ScaleTransform( 0.72f, 0.72f );
        }

		/// <summary>
		/// Returns true if we're running on Mono.
		/// </summary>
		public static bool IsRunningOnMono
		{
			get 
			{
				return s_IsRunningMono;
			}
		}

		/// <summary>
		/// Escape characters for DataView.RowFilter.  It needs escaping for ' and [ and % at the moment, which isn't MS documented but found in the Mono source code.
		/// </summary>
		/// <param name="str">String to escape.</param>
		public static string EscapeCharsForRowFilter(string str)
		{
			System.Text.StringBuilder escaped = new System.Text.StringBuilder();
			// A null str throws NullReferenceException.
			for(int i = 0; i < str.Length; ++i)
			{
				switch (str[i])
				{
					// Brackets make the wildcard literal in RowFilter LIKE patterns. "50%" becomes
					// "50[%]" and "]" becomes "[]]".
					case '%': case '*': case '[': case ']':
						escaped.Append("[").Append(str[i]).Append("]"); // Escape % symbol.
						break;
					case '\\':
						// The backslash is doubled. "a\b" becomes "a\\b".
						escaped.Append("\\").Append(str[i]);
						break;
					case '\'':
                        // The quote is doubled inside a quoted literal. "O'Neil" becomes
                        // "O''Neil".
                        escaped.Append("''");
						break;
                    case '&':
                        escaped.Append(str[i]);
                        break;
					default:
						escaped.Append(str[i]);
						break;
				}
			}

			return escaped.ToString();
		}

        /// <summary>
        /// Assign the preferred printer to the provided printer settings.
        /// </summary>
        /// <param name="settings">The printer settings to update.</param>
        /// <param name="preferredPrinter">The preferred printer to assign.</param>
        public static void AssignPreferredPrinter(System.Drawing.Printing.PrinterSettings settings, string preferredPrinter)
        {
            // With no printers installed, settings is left untouched.
            if (System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count != 0)
            {
                string currentPrinter = settings.PrinterName;
                try
                {
                    settings.PrinterName = preferredPrinter;
                    // An invalid name restores the previous printer, so settings never keeps a
                    // printer that does not exist.
                    if (!settings.IsValid)
                    {
                        settings.PrinterName = currentPrinter;
                    }
                }
                catch (NullReferenceException)
                {
                    ErrorLog.WriteToLog("Caught NullReferenceException in MonoSupport.AssignPreferredPrinter(). This can occur on Linux when a printer matching the provided name does not exist.");
                }
            }
        }
    }
}
