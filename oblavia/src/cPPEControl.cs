using System.Windows.Forms;

namespace oblavia
{
    //---------------------------------------------------------------------------
    /// <summary>Simple class for holding a GUI control and a name.</summary>
    public class cPPEControl
    {
        //-----------------------------------------------------------------------
        // Class Variables
        //-----------------------------------------------------------------------
        protected Control m_TextControl;
        /// <summary>
        /// Paired with m_TextControl. Both stay null after the parameterless constructor.
        /// </summary>
        protected string m_PPEName;


        //-----------------------------------------------------------------------
        // Constructors
        //-----------------------------------------------------------------------
        /// <summary>Creates an empty cPPEControl.</summary>
        public cPPEControl()
        {

        }

        /// <summary>Creates a new cPPEControl object with a Control and a name.</summary>
        /// <param name="ppecontrol"> The Control to associated with a name.</param>
        /// <param name="name">The name of the Control.</param>
        public cPPEControl(Control ppecontrol, string name)
        {
            // Neither argument is checked, so a null control or name is stored as given.
            m_PPEName = name;
            m_TextControl = ppecontrol;
        }


        //-----------------------------------------------------------------------
        //  Accessors
        //-----------------------------------------------------------------------
        /// <summary>Gets or sets the control.</summary>
        /// <returns>The Control associated with the name.</returns>
        public Control PPEControl
        {
            get
            {
                return m_TextControl;
            }
            set
            {
                // This replaces the control only. The name is kept.
                m_TextControl = value;
            }
        }

        /// <summary>Returns the name of the control.</summary>
        /// <returns>A string containing the name associated with the control.</returns>
        public string PPEName
        {
            get
            {
                return m_PPEName;
            }
            set
            {
                m_PPEName = value;
            }
        }
    }
}
