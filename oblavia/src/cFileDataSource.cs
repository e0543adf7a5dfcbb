/*
 * Lets the user choose a file through an open-file dialog set up with the subclass's extension and
 * filter.
 */
using System.Windows.Forms;

namespace oblavia
{
    public abstract class cFileDataSource : cDataSource
    {
        #region "   Properties  "
        protected string DefaultExtension { get; set; }
        protected string Filter { get; set; }
        #endregion

        #region "   Methods     "

        public override DialogResult PickDataSource(IWin32Window owner)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            ofd.DefaultExt = DefaultExtension;
            ofd.Filter = Filter;
            DialogResult res = ofd.ShowDialog(owner);
            // DataSource changes only on OK; a cancel leaves the earlier path in place.
            if (res == DialogResult.OK)
            {
                DataSource = ofd.FileName;
            }
            return res;
        }
        #endregion
    }
}
