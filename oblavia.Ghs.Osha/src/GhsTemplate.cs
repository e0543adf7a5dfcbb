using System.Windows.Forms;
using System.Resources;
using oblavia.Ghs.Core;
using System.Drawing.Printing;
using EditModule;

namespace oblavia.Ghs.Osha {
    /// <summary>
    /// A named template loaded from a resource key. Its Family is set and cleared by
    /// GhsTemplateFamily when it is added or removed.
    /// </summary>
    internal class GhsTemplate {
        #region Protected Fields
            protected cPanel m_Template;
            protected GhsTemplateFamily m_Family;
        #endregion

        #region Public Properties
            /// <summary>
            /// Unique name or alias.
            /// </summary>
            public string Name {
                get { return m_Name; }
                set { m_Name = value; }
            }

            /// <summary>
            /// Unique resource key, as used in resources. Prefix a name with
            /// an underscore to denote a user template. For example, '_User/PmsStartingPoint'.
            /// </summary>
            public string ResKey {
                get { return m_ResKey; }
                set { m_ResKey = value; }
            }

            /// <summary>
            /// Gets the cPanel or similar print-ready, designer-ready template.
            /// </summary>
            public cPanel Template {
                get { return m_Template; }
                set { m_Template = value; }
            }

            /// <summary>
            /// Returns the template family this template belongs to, or null if none.
            /// </summary>
            public GhsTemplateFamily Family {
                get { return m_Family; }
                set { m_Family = value; }
            }
        #endregion

        #region Internal Fields
            protected string m_Name = string.Empty;
            protected string m_ResKey = string.Empty;
        #endregion

        #region Constructors
            /// <summary>
            /// Instantiates a new template with the specified name and resource key,
            /// but without label data to bind.
            /// </summary>
            /// <param name="name">The textual name of the template.</param>
            /// <param name="resKey">The unqiue key of the resource file to which the template belongs.</param>
            public GhsTemplate(string name, string resKey) {
                m_Name = name;
                m_ResKey = resKey;
            }

            /// <summary>
            /// Instantiates a new template with the specified name, resource key and label data.
            /// </summary>
            /// <param name="name">The textual name of the template.</param>
            /// <param name="resKey">The unqiue key of the resource file to which the template belongs.</param>
            /// <param name="template">The template to bind the label with.</param>
            public GhsTemplate(string name, string resKey, cPanel template) {
                m_Name = name;
                m_ResKey = resKey;
                m_Template = template;
            }
        #endregion

        #region Public Methods
            /// <summary>
            /// Returns the name so the template shows by name wherever it is listed as an object.
            /// </summary>
            public override string ToString() {
                return m_Name;
            }
        #endregion
    }
}
