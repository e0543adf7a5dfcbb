/*
 * Builds localized file-dialog filter entries once, when the type is first used, and joins them
 * with "|" into one string for a file dialog. The combined image entry comes first and the
 * all-files entry last, with one entry per format in between. The Mono variant leaves out the
 * Windows metafile types, both from its combined entry and as an entry of their own.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

namespace oblavia
{
    public struct ImageFormatFilters
    {
      /// <summary>
      /// Formatted with the culture that is current when the type initializes; a later culture
      /// change does not alter these strings.
      /// </summary>
      static private readonly String IMAGE_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.ImageFiles, "*.bmp;*.jpg;*.jpeg;*.jpe;*.gif;*.tif;*.tiff;*.png;*.ico;*.svg;*.wmf;*.emf" });
      /// <summary>
      /// Same as IMAGE_FORMAT_FILTER without the .wmf and .emf patterns.
      /// </summary>
      static private readonly String IMAGE_FORMAT_FILTER_MONO = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.ImageFiles, "*.bmp;*.jpg;*.jpeg;*.jpe;*.gif;*.tif;*.tiff;*.png;*.ico;*.svg;" });
      static private readonly String BITMAP_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.BMP, "*.bmp" });
      static private readonly String JPEG_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.JPEG, "*.jpg;*.jpeg;*.jpe" });
      static private readonly String GIF_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.GIF, "*.gif" });
      static private readonly String TIFF_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.TIFF, "*.tif;*tiff" });
      static private readonly String PNG_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.PNG, "*.png" });
      static private readonly String ICON_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.ICO, "*.ico" });
      static private readonly String SVG_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.SVG, "*.svg" });
      static private readonly String METAFILE_FORMAT_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.Metafile, "*.wmf;*.emf" });
      /// <summary>
      /// The all-files entry always comes last in both combined strings.
      /// </summary>
      static private readonly String ALL_FILES_FILTER = String.Format(CultureInfo.CurrentCulture, Localizable.FileFilterFormatted, new System.Object[] { Localizable.AllFilesFilter, "*.*" });

      /// <summary>
      /// Builds a new string on each read from ten entries, so the combined image filter is at
      /// position 1 and all files at position 10.
      /// </summary>
      static public String AllCategories
      {
         get
         {
            return String.Format(CultureInfo.CurrentCulture, "{0}|{1}|{2}|{3}|{4}|{5}|{6}|{7}|{8}|{9}", IMAGE_FORMAT_FILTER, BITMAP_FORMAT_FILTER, JPEG_FORMAT_FILTER, GIF_FORMAT_FILTER, TIFF_FORMAT_FILTER, PNG_FORMAT_FILTER, ICON_FORMAT_FILTER, SVG_FORMAT_FILTER, METAFILE_FORMAT_FILTER, ALL_FILES_FILTER);
         }
      }

      /// <summary>
      /// Nine entries: the Mono image filter at position 1, no metafile entry, and all files at
      /// position 9.
      /// </summary>
      static public String AllCategoriesMono
      {
         get
         {
            return String.Format(CultureInfo.CurrentCulture, "{0}|{1}|{2}|{3}|{4}|{5}|{6}|{7}|{8}", IMAGE_FORMAT_FILTER_MONO, BITMAP_FORMAT_FILTER, JPEG_FORMAT_FILTER, GIF_FORMAT_FILTER, TIFF_FORMAT_FILTER, PNG_FORMAT_FILTER, ICON_FORMAT_FILTER, SVG_FORMAT_FILTER, ALL_FILES_FILTER);
         }
      }
   }
}
