using System.Windows.Forms;
using EditModule;
using oblavia.Ghs.Core;
using System.Resources;

namespace oblavia.Ghs.Osha {
    /// <summary>
    /// Links a symbol picture box with the symbol it shows; the private setters keep the pair
    /// unchanged after construction.
    /// </summary>
    public struct HazardSymbolUiDataPair {
        /// <summary>
        /// Gets the UI element rendering the data.
        /// </summary>
        public cPictureBox Ui {
            get;
            private set;
        }

        /// <summary>
        /// Gets the source data.
        /// </summary>
        public GhsHazardSymbol Data {
            get;
            private set;
        }

        /// <summary>
        /// Initializes a new structure.
        /// </summary>
        /// <param name="ui"></param>
        /// <param name="data"></param>
        public HazardSymbolUiDataPair(cPictureBox ui, GhsHazardSymbol data) : this() {
            Ui = ui;
            Data = data;
        }
    }
}
