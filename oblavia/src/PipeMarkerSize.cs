using System.Collections.Generic;

namespace oblavia
{
    /// <summary>
    /// The least marker size for a range of outside pipe diameters, in inches. A bound of 0 is
    /// open: the custom entry has no range, and the largest range no upper bound.
    /// </summary>
    public class PipeMarkerSize
    {
        /// <summary>
        /// The sizes of ANSI/ASME A13.1: least length of the colour field and least letter
        /// height per diameter range. Index 0 is the custom size, which the pipe-marking module
        /// does not hold to those least values. The label height is twice the letter height;
        /// the standard sets none.
        /// </summary>
        public static readonly PipeMarkerSizeCollection AnsiSizes = new PipeMarkerSizeCollection
        {
            new PipeMarkerSize("Custom", 0, 0, 1.0, 0.5, 8),
            new PipeMarkerSize("3/4\" - 1 1/4\"", 0.75, 1.25, 1.0, 0.5, 8),
            new PipeMarkerSize("1 1/2\" - 2\"", 1.5, 2, 1.5, 0.75, 8),
            new PipeMarkerSize("2 1/2\" - 6\"", 2.5, 6, 2.5, 1.25, 12),
            new PipeMarkerSize("8\" - 10\"", 8, 10, 5.0, 2.5, 24),
            new PipeMarkerSize("Over 10\"", 10, 0, 7.0, 3.5, 32)
        };

        public PipeMarkerSize(string pipeDiameterInch, double pipeDiameterInchesMin, double pipeDiameterInchesMax,
            double labelHeightInches, double fontHeightInches, double minLength)
        {
            PipeDiameterInch = pipeDiameterInch;
            PipeDiameterInchesMin = pipeDiameterInchesMin;
            PipeDiameterInchesMax = pipeDiameterInchesMax;
            LabelHeightInches = labelHeightInches;
            FontHeightInches = fontHeightInches;
            MinLength = minLength;
        }

        /// <summary>The diameter range as the size lists show it.</summary>
        public string PipeDiameterInch { get; private set; }

        public double PipeDiameterInchesMin { get; private set; }

        public double PipeDiameterInchesMax { get; private set; }

        public double LabelHeightInches { get; private set; }

        /// <summary>Height of the letters.</summary>
        public double FontHeightInches { get; private set; }

        /// <summary>Least length of the marker in inches.</summary>
        public double MinLength { get; private set; }

        public class PipeMarkerSizeCollection : List<PipeMarkerSize>
        {
        }
    }
}
