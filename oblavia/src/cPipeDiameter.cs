/*
 * Holds a pipe diameter and a minimum width in inches and renders the diameter as text, either in
 * inches or scaled by a conversion factor with a unit symbol after it. Equals also lets an
 * instance compare directly with a plain number.
 */
using System;
using System.Linq;

namespace oblavia
{
    public class cPipeDiameter
    {
        private double m_DiameterInInches;
        private double m_MinWidthInInches;
        private double m_ConversionFactor;
        private string m_ConversionSymbol;  //string to indicate what type of measuring unit
     

        public double DiameterInInches
        {
            get
            {
                return m_DiameterInInches;

            }
            set
            {
                m_DiameterInInches = value;
            }
        }

        public double MinWidthInInches
        {
            get
            {
                return m_MinWidthInInches;
            }
            set
            {
                m_MinWidthInInches = value;
            }
        }

        public double ConversionFactor
        {
            get
            {
                return m_ConversionFactor;
            }
            set
            {
                m_ConversionFactor = value;
            }
        }

        public string ConversionSymbol
        {
            get
            {
                return m_ConversionSymbol;
            }
            set
            {
                m_ConversionSymbol = value;
            }
        }

        public cPipeDiameter(double diameter, double minWidth)
        {
            m_DiameterInInches = diameter;
            m_MinWidthInInches = minWidth;
            // A factor of 1 with the inch symbol makes ConvertedPipeDiameterText read in inches
            // until both are changed.
            m_ConversionFactor = 1;  //default setting
            m_ConversionSymbol = "\""; //inches symbol
        }

        public string PipeDiameterText
        {
            get
            {
                // Always in inches, ignoring ConversionFactor and ConversionSymbol.
                return (m_DiameterInInches.ToString(System.Globalization.CultureInfo.CurrentCulture) + "\"");
            }
        }

        public string ConvertedPipeDiameterText
        {
            get
            {
                // Uses up to four decimals, no leading zero and the current culture. A diameter of
                // 0.5 with factor 25.4 gives "12.7" followed by the symbol, while 0.5 with factor
                // 1 gives ".5" followed by the inch mark.
                return (String.Format("{0:#.####}", (m_DiameterInInches * m_ConversionFactor)) + m_ConversionSymbol);
            }
        }

        /// <summary>
        /// An int, float or double argument is compared by value with DiameterInInches, so a
        /// diameter of 2.0 equals 2; any other argument uses reference equality.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj is System.Int32)
                return DiameterInInches == (int)obj;

            else if (obj is System.Single)
                return DiameterInInches == (float)obj;

            else if (obj is System.Double)
                return DiameterInInches == (double)obj;

            else
                return base.Equals(obj);
        }
    }
}
