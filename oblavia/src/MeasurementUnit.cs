/*
 * Describes length units by how many of them make one inch and converts values between any two
 * units by the ratio of those counts. MeasurementUnits builds the standard set on demand and
 * GetStandardUnits lists it. MeasurementUnitConverter turns a unit's localized name back into a
 * unit for designers and property grids, and falls back to inches for names it does not know.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;

namespace oblavia
{
    [TypeConverter(typeof(MeasurementUnitConverter))]
    public class MeasurementUnit
    {
        private readonly string m_Name;
        private readonly string m_Abbreviation;
        /// <summary>   The points per inch.    </summary>
        private readonly float m_PointsPerInch;

        public string Name
        {
            get { return m_Name; }
        }

        public string Abbreviation
        {
            get { return m_Abbreviation; }
        }

        public float PointsPerInch
        {
            get { return m_PointsPerInch; }
        }

        /// <summary>
        /// Leaves PointsPerInch at 0 and Abbreviation null; converting from such a unit divides by
        /// zero, which in float arithmetic gives infinity or NaN rather than an exception.
        /// </summary>
        public MeasurementUnit()
        {
            m_Name = string.Empty;
            m_PointsPerInch = 0.0F;
        }

        public MeasurementUnit(string name, float pointsPerInch)
        {
            m_Name = name;
            m_PointsPerInch = pointsPerInch;
        }

        public MeasurementUnit(string name, float pointsPerInch, string abbreviation)
        {
            m_Name = name;
            m_PointsPerInch = pointsPerInch;
            m_Abbreviation = abbreviation;
        }

        public static MeasurementUnit[] GetStandardUnits()
        {
            return new[]
                       {
                           MeasurementUnits.Inch, 
                           MeasurementUnits.HundredthInch, 
                           MeasurementUnits.Millimeter, 
                           MeasurementUnits.Centimeter, 
                           MeasurementUnits.Pixel, 
                           MeasurementUnits.Point,
                           MeasurementUnits.Document
                       };
        }

        /// <summary>
        /// The number is formatted with the current culture, so 25.4 may print with a comma as the
        /// decimal separator.
        /// </summary>
        public string GetPointsPerInchText()
        {
            return string.Format(CultureInfo.CurrentCulture, "{0} {1}", m_PointsPerInch, Localizable.PerInch);
        }

        /// <summary>
        /// Scales by the target's count over the source's count. Example: 2 inches to millimetres
        /// is 2 * (25.4 / 1) = 50.8, and 10 mm to points is 10 * (72 / 25.4), about 28.35.
        /// </summary>
        public static float Convert(float value, MeasurementUnit unitFrom, MeasurementUnit unitTo)
        {
            return value * (unitTo.PointsPerInch / unitFrom.PointsPerInch);
        }

        public override string ToString()
        {
            return m_Name;
        }
    }

    /// <summary>
    /// Each property builds a new MeasurementUnit on every read, and MeasurementUnit does not
    /// override equality, so two reads of the same property give objects that differ under
    /// reference comparison.
    /// </summary>
    public static class MeasurementUnits
    {
        public static MeasurementUnit Inch
        {
            get { return new MeasurementUnit(Localizable.Inch, 1.0f, "\""); }
        }

        public static MeasurementUnit HundredthInch
        {
            get { return new MeasurementUnit(Localizable.HundredthInch, 100.0f, "/100\""); }
        }

        public static MeasurementUnit Millimeter
        {
            get { return new MeasurementUnit(Localizable.Millimeter, 25.4f, "mm"); }
        }

        public static MeasurementUnit Centimeter
        {
            get { return new MeasurementUnit(Localizable.Centimeter, 2.54f, "cm"); }
        }

        public static MeasurementUnit Pixel
        {
            get { return new MeasurementUnit(Localizable.Pixel, 96.0f, "px"); }
        }

        public static MeasurementUnit Point
        {
            get { return new MeasurementUnit(Localizable.Point, 72.0f, "pt"); }
        }

        public static MeasurementUnit Document
        {
            get { return new MeasurementUnit(Localizable.Document, 300.0f, "doc"); }
        }
    }

    public class MeasurementUnitConverter : TypeConverter
    {
        /// <summary>
        /// Filled once by the static constructor with the localized names current at that time.
        /// Lookups use exact, case-sensitive matching, and every hit returns the same cached
        /// instance.
        /// </summary>
        private static readonly Dictionary<string, MeasurementUnit> UnitNameMap = new Dictionary<string, MeasurementUnit>();

        static MeasurementUnitConverter()
        {
            UnitNameMap[Localizable.HundredthInch] = MeasurementUnits.HundredthInch;
            UnitNameMap[Localizable.Millimeter] = MeasurementUnits.Millimeter;
            UnitNameMap[Localizable.Centimeter] = MeasurementUnits.Centimeter;
            UnitNameMap[Localizable.Pixel] = MeasurementUnits.Pixel;
            UnitNameMap[Localizable.Point] = MeasurementUnits.Point;
            UnitNameMap[Localizable.Document] = MeasurementUnits.Document;
            UnitNameMap[Localizable.Inch] = MeasurementUnits.Inch;
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
            {
                return true;
            }

            return base.CanConvertFrom(context, sourceType);
        }

        /// <summary>
        /// A string not in the map yields a new Inch unit instead of an error; any non-string value
        /// is handed to the base TypeConverter.
        /// </summary>
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var unitName = value as string;
            if (unitName != null)
            {
                if (UnitNameMap.ContainsKey(unitName))
                {
                    return UnitNameMap[unitName];
                }

                return MeasurementUnits.Inch;
            }

            return base.ConvertFrom(context, culture, value);
        }
    }
}
