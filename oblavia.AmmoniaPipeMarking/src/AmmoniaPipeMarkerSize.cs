using System.Collections;

namespace oblavia.AmmoniaPipeMarking
{
    /// <summary>
    /// A marker size for ammonia piping (IIAR): the pipe-marker size plus the least width of the
    /// bands at each end of the marker body, in inches.
    /// </summary>
    public class AmmoniaPipeMarkerSize : PipeMarkerSize
    {
        /// <summary>
        /// The sizes the module offers, by outside pipe diameter. Index 0 is the custom size, which
        /// frmMain does not check against the IIAR least values.
        /// </summary>
        public static readonly PipeMarkerSizeCollection DuraSuiteSizes = new PipeMarkerSizeCollection
        {
            new AmmoniaPipeMarkerSize("Custom", 0, 0, 1.0, 0.5, 8, 0.5),
            new AmmoniaPipeMarkerSize("3/4\" - 1 1/4\"", 0.75, 1.25, 1.0, 0.5, 8, 0.5),
            new AmmoniaPipeMarkerSize("1 1/2\" - 2\"", 1.5, 2, 1.5, 0.75, 8, 0.75),
            new AmmoniaPipeMarkerSize("2 1/2\" - 6\"", 2.5, 6, 2.5, 1.25, 12, 1.0),
            new AmmoniaPipeMarkerSize("8\" - 10\"", 8, 10, 5.0, 2.5, 24, 2.0),
            new AmmoniaPipeMarkerSize("Over 10\"", 10, 0, 7.0, 3.5, 32, 2.0)
        };

        /// <summary>
        /// The IIAR least values, at the same positions as DuraSuiteSizes: the A13.1 colour-field
        /// length and letter height, a label as high as its letters, and the module's band widths.
        /// </summary>
        public static readonly IList IiarSizes = new PipeMarkerSizeCollection
        {
            new AmmoniaPipeMarkerSize("Custom", 0, 0, 0, 0, 0, 0),
            new AmmoniaPipeMarkerSize("3/4\" - 1 1/4\"", 0.75, 1.25, 0.5, 0.5, 8, 0.5),
            new AmmoniaPipeMarkerSize("1 1/2\" - 2\"", 1.5, 2, 0.75, 0.75, 8, 0.75),
            new AmmoniaPipeMarkerSize("2 1/2\" - 6\"", 2.5, 6, 1.25, 1.25, 12, 1.0),
            new AmmoniaPipeMarkerSize("8\" - 10\"", 8, 10, 2.5, 2.5, 24, 2.0),
            new AmmoniaPipeMarkerSize("Over 10\"", 10, 0, 3.5, 3.5, 32, 2.0)
        };

        public AmmoniaPipeMarkerSize(string pipeDiameterInch, double pipeDiameterInchesMin, double pipeDiameterInchesMax,
            double labelHeightInches, double fontHeightInches, double minLength, double minBandWidth)
            : base(pipeDiameterInch, pipeDiameterInchesMin, pipeDiameterInchesMax, labelHeightInches, fontHeightInches, minLength)
        {
            MinBandWidth = minBandWidth;
        }

        /// <summary>Least width of each end band in inches.</summary>
        public double MinBandWidth { get; private set; }
    }
}
