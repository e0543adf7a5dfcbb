/*
 * Print event data that bundles a message, a count, an nfpa label and a Label. Each constructor
 * fills one or two of these and leaves the rest at null or zero, and every property can be set
 * afterwards.
 */
using printlib;

namespace oblavia
{
    public class ilsPrintArgs
    {
        private string message;
        private int count;
        private nfpa nfpaLabel;
        private Label label;

        public Label LabelInfo
        {
            get { return label; }
            set { label = value; }
        }

        public nfpa NFPALabel
        {
            get
            {
                return nfpaLabel;
            }
            set
            {
                nfpaLabel = value;
            }
        }

        public int Count
        {
            get { return count; }
            set { count = value; }
        }
        public string Message
        {
            get { return message; }
            set { message = value; }
        }
        public ilsPrintArgs(string str)
        {
            message = str;
        }
        /// <summary>
        /// Message and both labels stay null.
        /// </summary>
        public ilsPrintArgs(int i)
        {
            count = i;
        }
        public ilsPrintArgs(string str, int i)
        {
            message = str;
            count = i;
        }
        /// <summary>
        /// Message and LabelInfo stay null.
        /// </summary>
        public ilsPrintArgs(nfpa lbl, int i)
        {
            this.nfpaLabel = lbl;
            this.count = i;
        }
        /// <summary>
        /// Count stays zero and LabelInfo null.
        /// </summary>
        public ilsPrintArgs(string name, nfpa lbl)
        {
            message = name;
            nfpaLabel = lbl;
        }
    }
}
