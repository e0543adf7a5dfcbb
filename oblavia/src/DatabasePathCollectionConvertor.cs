using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;

namespace oblavia
{
    /// <summary>
    /// Type converter to handle the conversion of a path to an xml file to and from a DatabasePathCollection object
    /// </summary>
    /// <remarks>Why such a strange case? Applies to the Database_Paths_Used_List setting in printlib.Settings 
    /// which manages the paths to the databases used to load preview images in loadRtfToolStripMenuItem</remarks>
    public class DatabasePathCollectionConvertor : TypeConverter 
    {
        /// <summary>
        /// Can this type converter convert the specified sourceType to a DatabasePathCollection
        /// </summary>
        /// <param name="context">the context which includes the value</param>
        /// <param name="sourceType">the type, which is converted to a DatabasePathCollection</param>
        /// <returns>bool whether the conversion is possible</returns>
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            // Only string sources are accepted, which matches the single branch that ConvertFrom
            // handles itself.
            return sourceType == typeof(string);
        }

        /// <summary>
        /// Converts the given value to a DatabasePathCollection object.
        /// </summary>
        /// <param name="context">In the case of Database_Paths_Used_List, it is the string value of the path 
        /// to the sqlite database appended to the end of the sting before it is stored in the setting</param>
        /// <returns>a DataBasePathCollection based on the value provided</returns>
        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value is string)
            {
                // Split keeps empty entries, so "" reads back as one empty path and "a||b" as
                // three paths with an empty middle one. A path that itself contains '|' is split
                // into two entries.
                List<string> valueList = new List<string>(((string)value).Split('|'));

                DatabasePathCollection collection = new DatabasePathCollection(valueList);

                return collection;
            }
            // For a non-string value, the base TypeConverter throws NotSupportedException.
            return base.ConvertFrom(context, culture, value);
        }

        /// <summary>
        /// Converts a DatabasePathCollection collection into a string representation
        /// </summary>
        /// <param name="context">the context stating the destinationType as string</param>
        /// <param name="value">The DatabasePathCollection being converted into a string</param>
        /// <param name="destinationType">the destination type of the conversion</param>
        /// <returns>string representation of the DatabasePathCollection</returns>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                // The value is expected to be a DatabasePathCollection.
                DatabasePathCollection collection = value as DatabasePathCollection;

                string[] paths = new string[collection.Count];
                collection.CopyTo(paths, 0);

                // This joins with the same '|' that ConvertFrom splits on, so ["a","b"] is stored
                // as "a|b" and reads back as two paths. An empty collection is stored as "".
                return string.Join("|", paths);

            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
