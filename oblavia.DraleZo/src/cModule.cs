/*
 * Holds one loadable module's name, file path, icon and extension list as plain fields behind
 * get/set properties. The parameterless constructor starts every string empty and the icon null,
 * while the other constructor sets all four at once.
 */
using System.Drawing;

namespace oblavia.DraleZo
{
    class cModule
    {
        // class collection to load applications into

        string m_Name;
        string m_FileName;
        Image m_Icon;
        string m_Extensions;

        public cModule()
        {
            m_Name = string.Empty;
            m_Icon = null;
            m_Extensions = string.Empty;
            m_FileName = string.Empty;

        }

        /// <summary>
        /// Arguments are stored as given with no checks, so a null passed here stays null, unlike
        /// the empty-string defaults.
        /// </summary>
        public cModule(string modname, string fullpath, Image icon, string extensions)
        {
            m_FileName = fullpath;
            m_Name = modname;
            m_Icon = icon;
            m_Extensions = extensions;
        }


        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }

        public string FileName
        {
            get { return m_FileName; }
            set { m_FileName = value; }
        }

        public Image Icon
        {
            get { return m_Icon; }
            set { m_Icon = value; }
        }

        public string Extensions
        {
            get { return m_Extensions; }
            set { m_Extensions = value; }
        }
    }
}
