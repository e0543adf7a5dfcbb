/*
 * Holds the tables a data source has loaded and tracks which table and which record are current,
 * with both indexes starting at -1 to mean none. Subclasses fill m_Data and choose their source;
 * the loadData defaults report failure until a subclass overrides them.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;

namespace oblavia
{
    public abstract class cDataSource : iDataSource
    {
        protected int m_DataTableIndex = -1;
        protected int m_RecordIndex = -1;

        protected List<DataTable> m_Data;

        #region "   Properties  "
        public abstract DialogResult PickDataSource(IWin32Window owner);

        public virtual List<DataTable> DataTables 
        { 
            get 
            {
                return m_Data;
            } 
            set 
            { 
                m_Data = value;
            } 
        }
        public virtual DataTable Data 
        { 
            get 
            {
                // Null unless the list exists and Index lies within it; with three tables and
                // Index 2, the third table comes back.
                if (m_Data != null && m_Data.Count > 0 && m_DataTableIndex >=0 && m_DataTableIndex < m_Data.Count )
                {
                    return m_Data[m_DataTableIndex];
                }
                else
                    return null;
            } 
            set 
            {
                // The setter always writes slot 0, not the current Index, and creates the list if
                // needed; Index is left unchanged, so Data may still read null afterwards.
                if (m_Data != null)
                {
                    if (m_Data.Count > 0)
                        m_Data[0] = value;
                    else
                        m_Data.Add(value);
                }
                else
                {
                    m_Data = new List<DataTable>();
                    m_Data.Add(value);
                }
            }
        }
        
        public virtual int Index
        {
            get
            {
                return m_DataTableIndex;
            }
            set
            {
                // No range check is made here; an out-of-range value only makes Data return null.
                m_DataTableIndex = value;
            }
        }

        public int RecordIndex
        {
            get
            {
                return m_RecordIndex;
            }
            set
            {
                m_RecordIndex = value;
            }
        }

        public string DataSource { get; protected set; }
        #endregion

        #region "   Methods     "
        public DialogResult PickDataSource()
        {
            // Shows the picker with no owner window.
            return PickDataSource(null);
        }
        public virtual bool loadData()
        {
            return false;
        }

        public virtual bool loadData(bool columnHeaders)
        {
            return false;
        }

        public virtual void read() { }
        #endregion

    }
}
