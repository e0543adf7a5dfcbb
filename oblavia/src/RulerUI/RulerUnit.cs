/*
 * Describes a measuring unit for the ruler: how many pixels make one unit, plus a display symbol
 * and name that default to empty strings. Constructors set one, two or all three values, and the
 * properties allow later changes. Equality compares all three fields, with pixels per unit
 * compared exactly as doubles.
 */
using System.Drawing;

namespace RulerUI
{
    public class RulerUnit
    {
        private double m_PixelsPerUnit;
        private string m_Symbol = string.Empty;
        private string m_Name = string.Empty;

        public double PixelsPerUnit
        {
            get { return m_PixelsPerUnit; }
            set { m_PixelsPerUnit = value; }
        }
        public string Symbol
        {
            get { return m_Symbol; }
            set { m_Symbol = value; }
        }
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public RulerUnit(double pixelsPerUnit)
        {
            this.m_PixelsPerUnit = pixelsPerUnit;
        }
        public RulerUnit(double pixelsPerUnit, string symbol)
        {
            StringFormat tmpFormat = new StringFormat();
            this.m_PixelsPerUnit = pixelsPerUnit;
            m_Symbol = symbol;
        }
        public RulerUnit(double pixelsPerUnit, string symbol, string name)
        {
            this.m_PixelsPerUnit = pixelsPerUnit;
            this.m_Symbol = symbol;
            this.m_Name = name;
        }
        /// <summary>
        /// null and objects that are not RulerUnit are unequal; otherwise the same three-field
        /// comparison as the typed overload is used.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }
            RulerUnit unit = obj as RulerUnit;
            if (unit == null)
            {
                return false;
            }
            else
            {
                return m_Name == unit.m_Name && m_PixelsPerUnit == unit.m_PixelsPerUnit && m_Symbol == unit.m_Symbol;
            }
        }
        /// <summary>
        /// Chosen over Equals(object) when the argument's static type is RulerUnit, as in Ruler's
        /// RulerUnit setter; a null argument gives false.
        /// </summary>
        public bool Equals(RulerUnit unit)
        {
            if (unit == null)
            {
                return false;
            }
            else
            {
                return m_Name == unit.m_Name && m_PixelsPerUnit == unit.m_PixelsPerUnit && m_Symbol == unit.m_Symbol;
            }
        }
    }
}
