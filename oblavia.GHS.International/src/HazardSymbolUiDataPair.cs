using oblavia.Ghs.Core;
using EditModule;

namespace oblavia.GHS.International
{
	/// <summary>
	/// Defines a pair of cPictureBox object, and its data object.
	/// </summary>
	public struct HazardSymbolUiDataPair
	{
		public cPictureBox Ui
		{
			get;
			private set;
		}
		public GhsHazardSymbol Data
		{
			get;
			private set;
		}
		/// <summary>
		/// Chaining to this() initializes the struct so the auto-property setters may run.
		/// </summary>
		public HazardSymbolUiDataPair (cPictureBox ui, GhsHazardSymbol data)
			: this()
		{
			Ui = ui;
			Data = data;
		}
	}
}
