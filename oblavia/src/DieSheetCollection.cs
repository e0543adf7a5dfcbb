using System.Collections.ObjectModel;
using System.Xml.Serialization;

namespace oblavia
{
    /// <summary>
    /// A DieSheetCollection holds the DieSheets serialized under the DieSheets root element
    /// </summary>
    [XmlRoot("DieSheets")]
    public class DieSheetCollection : Collection<DieSheet>
    {
    }

}
