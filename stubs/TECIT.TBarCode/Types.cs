// Stand-in for the commercial TBarCode barcode library: hands on to ZXing.Net (see Barcode.cs).
// Only the members the suite calls are here.
using System;

namespace TECIT.TBarCode
{
    /// <summary>
    /// The symbologies the barcode dialog offers; its list follows this order, linear types first.
    /// </summary>
    public enum BarcodeType
    {
        Code39,
        Code128,
        Code128SubsetA,
        Code128SubsetB,
        Code128SubsetC,
        Pdf417,
        QRCode,
        DataMatrix
    }

    public enum Rotation
    {
        None,
        Rotate180
    }

    /// <summary>
    /// Where the human readable text sits under or over the bars.
    /// </summary>
    public enum Alignment
    {
        Center,
        Left,
        Right
    }

    /// <summary>
    /// Standard adds no optional check digit; Mod43 appends the Code 39 modulo 43 character.
    /// </summary>
    public enum CheckdigitMethod
    {
        Standard,
        Mod43
    }

    public enum QRCodeErrorCorrectionLevel
    {
        Low,
        Medium,
        Quartil,
        High
    }

    public class QRCodeSettings
    {
        public QRCodeErrorCorrectionLevel ErrorCorrectionLevel { get; set; }
    }

    /// <summary>
    /// A value of 0 or less for columns or rows leaves that dimension to the encoder, and an error
    /// correction level of -1 lets the encoder pick one from the data length.
    /// </summary>
    public class Pdf417Settings
    {
        public Pdf417Settings()
        {
            ErrorCorrectionLevel = -1;
        }

        public int NumberOfColumns { get; set; }
        public int NumberOfRows { get; set; }
        public int ErrorCorrectionLevel { get; set; }
    }

    /// <summary>
    /// Data that cannot be encoded or drawn. The messages are fixed English texts that callers
    /// compare against.
    /// </summary>
    public class BarcodeException : Exception
    {
        public BarcodeException(string message) : base(message)
        {
        }
    }
}
