using System;
using System.Collections;
using System.Data;
using System.Globalization;
using System.Windows.Forms;
using System.Collections.Generic;
using System.ComponentModel;

namespace oblavia
{
    /// <summary>
    /// Pick List
    /// </summary>
    public partial class frmPickBox : Form
    {
        #region Variables and Properties


        /// <summary>
        /// Allow inserting duplicate items
        /// </summary>
        public bool AllowDuplicates { get; set; }


        /// <summary>
        /// Don't care about case sensitivity
        /// </summary>
        public bool IgnoreNewItemCase { get; set; }


        /// <summary>
        /// Maximum characters allowed in a single new item; -1 indicates no item length
        /// </summary>
        [DefaultValue(-1)]
        public int MaximumItemLength { get; set; }


        /// <summary>
        /// The original strings from which the user could select
        /// </summary>
        private string[] pickFrom;


        /// <summary>
        /// The strings that the user has selected
        /// </summary>
        private string[] selection;


        /// <summary>
        /// The new strings that the user has manually added
        /// </summary>
        private string[] newItems;


        /// <summary>
        /// The strings that the user has selected
        /// </summary>
        public string[] SelectedStrings
        {
            // Returns the internal array itself. It is null when nothing was passed in, after
            // Remove All, or when the Hashtable constructor got an empty htCurrent.
            get { return this.selection; }
        }


        /// <summary>
        /// The new strings that the user has manually added
        /// </summary>
        public string[] NewItems
        {
            // Null until an add session produces at least one accepted item.
            get { return this.newItems; }
        }


        /// <summary>
        /// Displays and handles exceptions.
        /// </summary>
        private MessageBoxProxy m_MessageBoxProxy;

        #endregion Variables and Properties
        

        #region Constructors and Destructor

        /// <summary>
        /// Default constructor for the pick list box
        /// </summary>
        /// <param name="selList">Selection list</param>
        /// <param name="selCurrent">Strings that the user has selected</param>
        /// <param name="title">Title of the pick box</param>
        /// <param name="addbtn">Whether or not to show the add items button</param>
        public frmPickBox(string[] selList, string[] selCurrent, string title, bool addbtn)
        {
            InitializeComponent();
            this.MaximumItemLength = -1;

            // The click handlers replace selection with new arrays, so the caller's selCurrent
            // array is not changed. selList must not be null, because AddRange rejects null.
            this.pickFrom = selList;
            this.selection = selCurrent;

            this.lbAvailable.Items.AddRange(this.pickFrom);
            if (this.selection != null)
            {
                try
                {
                    this.lbSelected.Items.AddRange(this.selection);
                }
                catch { }
            }
            this.Text = title;
            this.btnAddItems.Visible = addbtn;
        }


        /// <summary>
        /// Constructor for the pick list box. This version uses hash tables instead of arrays.
        /// </summary>
        /// <param name="htList">HashTable of selectable items</param>
        /// <param name="htCurrent">HashTable of already-selected items</param>
        /// <param name="title">Title of the pick box</param>
        public frmPickBox(Hashtable htList, Hashtable htCurrent, string title)
        {
            InitializeComponent();

            // Hashtable order is unspecified, so pickFrom follows that order while the list box is
            // sorted.
            pickFrom = new string[htList.Count];

            IDictionaryEnumerator  IDict = htList.GetEnumerator();
            int i = 0;
            while (IDict.MoveNext()) 
            {
                pickFrom[i] = IDict.Value.ToString();
                this.lbAvailable.Items.Add(IDict.Value.ToString());
                i++;
            }
            // Setting Sorted after the items are added sorts the existing items.
            this.lbAvailable.Sorted = true;

            if (htCurrent.Count > 0)
            {
                selection = new string[htCurrent.Count];
                IDict = htCurrent.GetEnumerator();
                i = 0;
                while (IDict.MoveNext()) 
                {
                    selection[i] = IDict.Value.ToString();
                    this.lbSelected.Items.Add(IDict.Value.ToString());
                    i++;
                }

            }

            this.Text = title;
            this.btnAddItems.Visible = false;

        }


        /// <summary>
        /// Constructor for the pick list box. This version uses a data table for the selectable items
        /// and a hash table for the already-selected items.
        /// </summary>
        /// <param name="table">Table of selectable items</param>
        /// <param name="selected">HashTable of already-selected items</param>
        /// <param name="nameCol">Name of the column holding the item text</param>
        /// <param name="title">Title of the pick box</param>
        public frmPickBox(DataTable table, Hashtable selected, string nameCol, string title)
        {
            InitializeComponent();

            pickFrom = new string[selected.Count];

            foreach (DataRow row in table.Rows)
            {
                this.lbAvailable.Items.Add(row[nameCol]);
            }
            this.lbAvailable.Sorted = true;

            if (selected.Count > 0)
            {
                selection = new string[selected.Count];
                int i = 0;
                foreach (DictionaryEntry entry in selected)
                {
                    selection[i++] = entry.Value.ToString();
                    this.lbSelected.Items.Add(entry.Value.ToString());
                }
            }

            this.Text = title;
            this.btnAddItems.Visible = false;
        }

        #endregion Constructors and Destructor

        private void pickBox_Load(object sender, EventArgs e)
        {
        }

        
        private void btnOK_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes a form shown with ShowDialog.
            this.DialogResult = DialogResult.OK;
        }


        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }


        private void btnAddSelected_Click(object sender, EventArgs e)
        {
            foreach (object item in this.lbAvailable.SelectedItems)
            {
                // Contains compares with Equals, so an item already in the selected list is not
                // added twice.
                if (!this.lbSelected.Items.Contains(item))
                {
                    this.lbSelected.Items.Add(item);

                    // The array grows by one for each item added, so selection keeps the same
                    // order as lbSelected.
                    if (selection != null) { Array.Resize(ref selection, selection.Length + 1); }
                    else { selection = new string[1]; }
                    
                    selection[selection.Length - 1] = item.ToString();
                }
            }
        }


        private void btnRemoveSelected_Click(object sender, EventArgs e)
        {
            // The selected items are copied first, because removing items changes SelectedItems
            // while it would be enumerated.
            Array selItems = Array.CreateInstance(typeof(Object), this.lbSelected.SelectedItems.Count);
            this.lbSelected.SelectedItems.CopyTo(selItems, 0);
            foreach (Object str in selItems)
            {
                this.lbSelected.Items.Remove(str);
            }

            // An empty result is a zero-length array, unlike Remove All, which sets selection to
            // null.
            selection = new string[this.lbSelected.Items.Count];
            for (int i = 0; i < selection.Length; i++)
            {
                selection[i] = this.lbSelected.Items[i].ToString();
            }
        }


        private void btnAddAll_Click(object sender, EventArgs e)
        {
            this.lbSelected.Items.Clear();
            this.lbSelected.Items.AddRange(this.lbAvailable.Items);

            selection = new string[this.lbAvailable.Items.Count];
            for (int i = 0; i < selection.Length; i++)
            {
                selection[i] = this.lbAvailable.Items[i].ToString();
            }
        }


        private void btnRemoveAll_Click(object sender, EventArgs e)
        {
            this.lbSelected.Items.Clear();
            this.selection = null;
        }


        private void btnAddItems_Click(object sender, EventArgs e)
        {
            frmAddItems form = new frmAddItems("Add to " + this.Text);
            DialogResult dr = form.ShowDialog();
            if (dr == DialogResult.OK)
            {
                List<string> validItems = new List<string>();
                List<string> duplicateItems = new List<string>();
                List<string> longItems = new List<string>();
                foreach (string s in form.Items)
                {
                    // The length check comes first, so an item that is both too long and a
                    // duplicate is reported as too long. A negative limit turns the check off. For
                    // example, with a limit of 5, "Benzene" (7 characters) is rejected.
                    if (this.MaximumItemLength >= 0 && s.Length > this.MaximumItemLength)
                    {
                        longItems.Add(s);
                    }
                    else if (this.AllowDuplicates || 
                        !(IsStringContained(this.lbAvailable.Items, s, !this.IgnoreNewItemCase) ||
                        IsStringContained(validItems, s, !this.IgnoreNewItemCase)))
                    {
                        // Duplicates are checked against the available list and earlier items of
                        // this same batch, not against lbSelected. AllowDuplicates skips both
                        // checks.
                        validItems.Add(s);
                    }
                    else
                    {
                        duplicateItems.Add(s);
                    }
                }

                // Accepted items go to the available list only. The user still has to move them to
                // the selection.
                this.lbAvailable.Items.AddRange(validItems.ToArray());
                
                if (duplicateItems.Count > 0)
                {
                    string errorMsg = string.Format(CultureInfo.CurrentCulture, Localizable.DuplicateItemsErrorFormatted, string.Join(", ", duplicateItems.ToArray()));
                    // MessageBox here is the protected proxy property, not
                    // System.Windows.Forms.MessageBox, because a member name takes precedence over
                    // the type name inside this class.
                    MessageBox.Show(errorMsg, Localizable.AddItemsError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

                if (longItems.Count > 0)
                {
                    string errorMsg = string.Format(CultureInfo.CurrentCulture, Localizable.ItemsTooLongErrorFormatted, MaximumItemLength, string.Join(", ", longItems.ToArray()));
                    MessageBox.Show(errorMsg, Localizable.AddItemsError, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

                // newItems builds up over repeated add sessions. For example, sessions that accept
                // 2 and then 3 items leave 5. A session that accepts nothing leaves it unchanged.
                if (this.newItems == null)
                {
                    if (validItems.Count > 0)
                    {
                        this.newItems = validItems.ToArray();
                    }
                }
                else
                {
                    int resizeIndex = this.newItems.Length;
                    Array.Resize(ref this.newItems, resizeIndex + validItems.Count);
                    Array.Copy(validItems.ToArray(), 0, this.newItems, resizeIndex, validItems.Count);
                }
            }
        }


        /// <summary>
        /// Whether the specified string exists in the specified collection
        /// </summary>
        /// <param name="collection">The collection that might contain the specified string</param>
        /// <param name="str">The string to locate in the specified collection</param>
        /// <param name="caseSensitive">Whether the search is case-sensitive</param>
        /// <returns>True when the specified string exists in the collection</returns>
        private bool IsStringContained(IEnumerable collection, string str, bool caseSensitive)
        {
            // Every item in the collection must be a string, because the foreach cast throws
            // otherwise.
            foreach (string item in collection)
            {
                if (caseSensitive && item.Equals(str)) { return true; }
                else if (!caseSensitive && item.Equals(str, StringComparison.OrdinalIgnoreCase)) { return true; }
            }
            return false;
        }


        #region Protected Properties

        /// <summary>
        /// A convenient wrapper component for displaying message boxes that can operate
        /// in a separate non-UI thread.
        /// </summary>
        protected MessageBoxProxy MessageBox
        {
            get
            {
                if (this.m_MessageBoxProxy == null)
                {
                    // Created on first use and then reused for the life of the form.
                    this.m_MessageBoxProxy = new MessageBoxProxy(this);
                }
                return this.m_MessageBoxProxy;
            }
        }
        #endregion Protected Properties
    }
}
