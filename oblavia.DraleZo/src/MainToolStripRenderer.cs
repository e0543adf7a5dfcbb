using System.Windows.Forms;

namespace oblavia.DraleZo
{
	/// <summary>
	/// Description of MainToolStripRenderer.
	/// </summary>
	internal class MainToolStripRenderer : ToolStripProfessionalRenderer
	{
		/// <summary>
		/// Turns off rounded toolbar corners so edges draw square.
		/// </summary>
		public MainToolStripRenderer ()
		{
			RoundedEdges = false;
		}
	}
}
