// Stand-in for the commercial TBarCode barcode library: hands on to ZXing.Net, which encodes the
// symbol. This class checks the data against the symbology, applies the Code 39 options, and
// draws the symbol and its human readable text into a bitmap. Only the members the suite calls
// are here.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using ZXing;
using ZXing.Common;
using ZXing.PDF417.Internal;
using ZXing.QrCode.Internal;

namespace TECIT.TBarCode
{
    public class Barcode
    {
        /// <summary>
        /// The Code 39 character set, in the order of the modulo 43 check values.
        /// </summary>
        private const string Code39Characters = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%";

        public Barcode()
        {
            Data = string.Empty;
            HumanReadableText = string.Empty;
            Ratio = string.Empty;
            Font = new Font(FontFamily.GenericSansSerif, 10f);
            IsTextVisible = true;
            QRCode = new QRCodeSettings();
            Pdf417 = new Pdf417Settings();
        }

        public BarcodeType BarcodeType { get; set; }
        public string Data { get; set; }

        /// <summary>
        /// The text printed with the symbol; when empty, the data is printed.
        /// </summary>
        public string HumanReadableText { get; set; }
        public Font Font { get; set; }
        public Alignment TextAlignment { get; set; }
        public bool IsTextVisible { get; set; }
        public bool IsTextAbove { get; set; }

        /// <summary>
        /// Code 39 element widths as "narrow bar:wide bar:narrow space:wide space", for example
        /// "1:2.5:1:2.5". Empty means 1:2:1:2.
        /// </summary>
        public string Ratio { get; set; }
        public CheckdigitMethod CheckdigitMethod { get; set; }
        public Rotation Rotation { get; set; }

        /// <summary>
        /// The area the symbol must fit into; IsDataValid checks against it when it is not empty.
        /// </summary>
        public Rectangle BoundingRectangle { get; set; }
        public QRCodeSettings QRCode { get; private set; }
        public Pdf417Settings Pdf417 { get; private set; }

        private bool IsLinear
        {
            get { return BarcodeType < BarcodeType.Pdf417; }
        }

        private string ShownText
        {
            get
            {
                if (!IsTextVisible)
                    return string.Empty;
                return string.IsNullOrEmpty(HumanReadableText) ? Data : HumanReadableText;
            }
        }

        private int TextHeight
        {
            get { return ShownText.Length == 0 ? 0 : (int)Math.Ceiling(Font.GetHeight()); }
        }

        /// <summary>
        /// False, with the reason in error, when the data cannot be encoded or the symbol does not
        /// fit into BoundingRectangle.
        /// </summary>
        public bool IsDataValid(out Exception error)
        {
            error = null;
            try
            {
                BitMatrix symbol = Encode();
                if (!BoundingRectangle.Size.IsEmpty)
                    ModuleSize(symbol, BoundingRectangle.Width, BoundingRectangle.Height);
                return true;
            }
            catch (BarcodeException e)
            {
                error = e;
                return false;
            }
        }

        /// <summary>
        /// Draws black on white, each module a whole number of pixels. Linear symbols fill the
        /// height left by the text and are centred across the width; two-dimensional symbols keep
        /// square modules and sit in the top left corner. Throws BarcodeException when the data
        /// is invalid or the symbol does not fit.
        /// </summary>
        public Bitmap DrawBitmap(int width, int height)
        {
            BitMatrix symbol = Encode();
            int module = ModuleSize(symbol, width, height);
            int textHeight = TextHeight;
            int symbolWidth = module * symbol.Width;
            int symbolHeight = IsLinear ? height - textHeight : module * symbol.Height;
            int left = IsLinear ? (width - symbolWidth) / 2 : 0;
            int top = IsTextAbove ? textHeight : 0;

            Bitmap bitmap = new Bitmap(width, height);
            using (Graphics graphics = Graphics.FromImage(bitmap))
            {
                graphics.Clear(Color.White);
                for (int y = 0; y < (IsLinear ? 1 : symbol.Height); y++)
                    for (int x = 0; x < symbol.Width; x++)
                        if (symbol[x, y])
                            graphics.FillRectangle(Brushes.Black, left + x * module, top + y * module, module, IsLinear ? symbolHeight : module);

                if (textHeight > 0)
                {
                    using (StringFormat format = new StringFormat())
                    {
                        format.Alignment = TextAlignment == Alignment.Left ? StringAlignment.Near
                            : TextAlignment == Alignment.Right ? StringAlignment.Far : StringAlignment.Center;
                        RectangleF textBounds = new RectangleF(left, IsTextAbove ? 0 : top + symbolHeight, symbolWidth, textHeight);
                        graphics.DrawString(ShownText, Font, Brushes.Black, textBounds, format);
                    }
                }
            }
            if (Rotation == Rotation.Rotate180)
                bitmap.RotateFlip(RotateFlipType.Rotate180FlipNone);
            return bitmap;
        }

        /// <summary>
        /// The largest whole pixel size of one module that fits the symbol and its text into the
        /// given size.
        /// </summary>
        private int ModuleSize(BitMatrix symbol, int width, int height)
        {
            int symbolHeight = height - TextHeight;
            int module = width / symbol.Width;
            if (!IsLinear)
                module = Math.Min(module, symbolHeight / symbol.Height);
            if (module < 1 || symbolHeight < 1)
                throw new BarcodeException("Barcode does not fit into bounding rectangle");
            return module;
        }

        /// <summary>
        /// The symbol at one pixel a module with no quiet zone. For linear types only the first
        /// row counts.
        /// </summary>
        private BitMatrix Encode()
        {
            if (string.IsNullOrEmpty(Data))
                throw new BarcodeException("No barcode data");

            string contents = Data;
            BarcodeFormat format;
            Dictionary<EncodeHintType, object> hints = new Dictionary<EncodeHintType, object>();
            hints[EncodeHintType.MARGIN] = 0;
            switch (BarcodeType)
            {
                case BarcodeType.Code39:
                    CheckCharacters(c => Code39Characters.IndexOf(c) >= 0);
                    if (CheckdigitMethod == CheckdigitMethod.Mod43)
                    {
                        int sum = 0;
                        foreach (char c in contents)
                            sum += Code39Characters.IndexOf(c);
                        contents += Code39Characters[sum % 43];
                    }
                    format = BarcodeFormat.CODE_39;
                    break;
                case BarcodeType.Code128SubsetA:
                    CheckCharacters(c => c < 96);
                    hints[EncodeHintType.FORCE_CODE_SET] = "A";
                    format = BarcodeFormat.CODE_128;
                    break;
                case BarcodeType.Code128SubsetB:
                    CheckCharacters(c => c >= 32 && c < 128);
                    hints[EncodeHintType.FORCE_CODE_SET] = "B";
                    format = BarcodeFormat.CODE_128;
                    break;
                case BarcodeType.Code128SubsetC:
                    // Subset C packs digit pairs, so it takes only an even number of digits.
                    CheckCharacters(c => c >= '0' && c <= '9' && contents.Length % 2 == 0);
                    hints[EncodeHintType.FORCE_CODE_SET] = "C";
                    format = BarcodeFormat.CODE_128;
                    break;
                case BarcodeType.Code128:
                    CheckCharacters(c => c < 128);
                    format = BarcodeFormat.CODE_128;
                    break;
                case BarcodeType.Pdf417:
                    CheckCharacters(c => c < 256);
                    if (Pdf417.ErrorCorrectionLevel >= 0)
                        hints[EncodeHintType.ERROR_CORRECTION] = (PDF417ErrorCorrectionLevel)Pdf417.ErrorCorrectionLevel;
                    if (Pdf417.NumberOfColumns > 0 || Pdf417.NumberOfRows > 0)
                        hints[EncodeHintType.PDF417_DIMENSIONS] = new Dimensions(
                            Pdf417.NumberOfColumns > 0 ? Pdf417.NumberOfColumns : 1, Pdf417.NumberOfColumns > 0 ? Pdf417.NumberOfColumns : 30,
                            Pdf417.NumberOfRows > 0 ? Pdf417.NumberOfRows : 3, Pdf417.NumberOfRows > 0 ? Pdf417.NumberOfRows : 90);
                    format = BarcodeFormat.PDF_417;
                    break;
                case BarcodeType.QRCode:
                    CheckCharacters(c => c < 256);
                    ErrorCorrectionLevel[] levels = { ErrorCorrectionLevel.L, ErrorCorrectionLevel.M, ErrorCorrectionLevel.Q, ErrorCorrectionLevel.H };
                    hints[EncodeHintType.ERROR_CORRECTION] = levels[(int)QRCode.ErrorCorrectionLevel];
                    format = BarcodeFormat.QR_CODE;
                    break;
                default:
                    CheckCharacters(c => c < 256);
                    format = BarcodeFormat.DATA_MATRIX;
                    break;
            }

            BitMatrix symbol;
            try
            {
                symbol = new MultiFormatWriter().encode(contents, format, 0, 0, hints);
            }
            catch (Exception)
            {
                // Every character has been checked above, so what the encoder refuses is data
                // beyond the symbology's capacity.
                throw new BarcodeException("Input string too long");
            }
            if (BarcodeType == BarcodeType.Code39 && !string.IsNullOrEmpty(Ratio))
                symbol = ApplyRatio(symbol);
            return symbol;
        }

        private void CheckCharacters(Func<char, bool> isValid)
        {
            foreach (char c in Data)
                if (!isValid(c))
                    throw new BarcodeException("Wrong character");
        }

        /// <summary>
        /// Re-lays a Code 39 row, whose narrow elements are one module and wide ones two, with the
        /// element widths of Ratio, counted in half modules so that ratios such as 2.5 stay exact.
        /// </summary>
        private BitMatrix ApplyRatio(BitMatrix symbol)
        {
            string[] parts = Ratio.Split(':');
            double[] widths = new double[4];
            for (int i = 0; i < 4; i++)
                widths[i] = double.Parse(parts[i], CultureInfo.InvariantCulture);

            List<bool> modules = new List<bool>();
            int x = 0;
            while (x < symbol.Width)
            {
                bool bar = symbol[x, 0];
                int run = 0;
                while (x < symbol.Width && symbol[x, 0] == bar)
                {
                    run++;
                    x++;
                }
                double width = widths[(bar ? 0 : 2) + (run > 1 ? 1 : 0)];
                for (int i = 0; i < (int)Math.Round(width * 2); i++)
                    modules.Add(bar);
            }

            BitMatrix result = new BitMatrix(modules.Count, 1);
            for (int i = 0; i < modules.Count; i++)
                if (modules[i])
                    result[i, 0] = true;
            return result;
        }
    }
}
