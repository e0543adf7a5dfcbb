/*
 * Pairs a piece of text with the color it is shown in, stored as two plain strings without checks
 * or conversion.
 */
using System.Drawing;
using System.Drawing.Printing;
using oblavia.PipeMarking.Properties;

namespace oblavia.PipeMarking
{
    public class ColorWord
    {
        string m_Color;
        /// <summary>
        /// RGB hex value of color eg. "FF0000"
        /// </summary>
        public string Color
        {
            get { return m_Color; }
            set { m_Color = value; }
        }

        string m_Word;
        /// <summary>
        /// Text in the color
        /// </summary>
        public string Word
        {
            get { return m_Word; }
            set { m_Word = value; }
        }
        /// <summary>
        /// Both values start empty rather than null.
        /// </summary>
        public ColorWord()
        {
            m_Color = string.Empty;
            m_Word = string.Empty;
        }

        /// <summary>
        /// Stores the arguments as given; null or a malformed hex value is not rejected.
        /// </summary>
        public ColorWord(string color, string word)
        {
            m_Color = color;
            m_Word = word;
        }
    }
}
