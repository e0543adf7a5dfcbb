/*
 * Extends the grid with workarounds that take effect only when MonoSupport reports a Mono runtime.
 * On that runtime the constructor hooks both scroll bars' ValueChanged events and looks up the
 * base class's non-public OnHScrollBarScroll and OnVScrollBarScroll methods by reflection. The
 * handlers then call those methods with a ThumbPosition event, which hands the bar's new value to
 * the grid's own scroll handling. The HorizontalScrollingOffset setter also moves the horizontal
 * bar, which feeds into that same path. Each selection core override raises SelectionChanged after
 * the base update.
 */
using System;
using System.Windows.Forms;
using System.Reflection;

namespace oblavia
{
    public class DataGridViewEx : DataGridView
    {
        #region Globals
        //------------------------------------------------------------------------------
        //METHODS
        //------------------------------------------------------------------------------
        private MethodInfo m_MiOnHScrollBarScroll;
        /// <summary>
        /// Both fields are filled only in the constructor and only on Mono, so elsewhere they stay
        /// null and the handlers are never subscribed.
        /// </summary>
        private MethodInfo m_MiOnVScrollBarScroll;

        //------------------------------------------------------------------------------
        //ACCESSORS
        //------------------------------------------------------------------------------
        public new int HorizontalScrollingOffset
        {
            get
            {
                return base.HorizontalScrollingOffset;
            }
            set
            {
                base.HorizontalScrollingOffset = value;
                // Setting the bar's Value raises ValueChanged, so the offset reaches the grid's
                // scroll handling through the cached MethodInfo and the bar and offset stay in
                // step.
                if (MonoSupport.IsRunningOnMono)
                {
                    HorizontalScrollBar.Value = value; // << Invoke HorizontalScrollBar_ValueChanged()
                }
            }
        }
        #endregion
        //------------------------------------------------------------------------------
        //CONSTRUCTORS
        //------------------------------------------------------------------------------
        public DataGridViewEx()
        {
            if (MonoSupport.IsRunningOnMono)
            {
                HorizontalScrollBar.ValueChanged += new EventHandler(HorizontalScrollBar_ValueChanged);
                VerticalScrollBar.ValueChanged += new EventHandler(VerticalScrollBar_ValueChanged);
                // Looked up once and reused on every scroll, so the name and binding flags must
                // match the base class's non-public instance method.
                m_MiOnHScrollBarScroll = typeof(DataGridView).GetMethod("OnHScrollBarScroll", BindingFlags.Instance | BindingFlags.NonPublic);
                m_MiOnVScrollBarScroll = typeof(DataGridView).GetMethod("OnVScrollBarScroll", BindingFlags.Instance | BindingFlags.NonPublic);
            }
        }
        //------------------------------------------------------------------------------
        //FUNCTIONS
        //------------------------------------------------------------------------------
        protected override void SetSelectedCellCore(int columnIndex, int rowIndex, bool selected)
        {
            base.SetSelectedCellCore(columnIndex, rowIndex, selected);
            if (MonoSupport.IsRunningOnMono)
            {
                // Raised after the base call so listeners see the updated selection; the column
                // and row overrides repeat this pattern.
                base.OnSelectionChanged(EventArgs.Empty);
            }
        }

        protected override void SetSelectedColumnCore(int columnIndex, bool selected)
        {
            base.SetSelectedColumnCore(columnIndex, selected);
            if (MonoSupport.IsRunningOnMono)
            {
                base.OnSelectionChanged(EventArgs.Empty);
            }
        }

        protected override void SetSelectedRowCore(int rowIndex, bool selected)
        {
            base.SetSelectedRowCore(rowIndex, selected);
            if (MonoSupport.IsRunningOnMono)
            {
                base.OnSelectionChanged(EventArgs.Empty);
            }
        }

        private void HorizontalScrollBar_ValueChanged(object sender, EventArgs e)
        {
            if (MonoSupport.IsRunningOnMono)
            {
                // The bar itself is passed as sender, with its current Value as the new position.
                ScrollEventArgs args = new ScrollEventArgs(ScrollEventType.ThumbPosition, HorizontalScrollBar.Value, ScrollOrientation.HorizontalScroll);
                m_MiOnHScrollBarScroll.Invoke(this, new object[] { HorizontalScrollBar, args });
            }
        }

        private void VerticalScrollBar_ValueChanged(object sender, EventArgs e)
        {
            if (MonoSupport.IsRunningOnMono)
            {
                ScrollEventArgs args = new ScrollEventArgs(ScrollEventType.ThumbPosition, VerticalScrollBar.Value, ScrollOrientation.VerticalScroll);
                m_MiOnVScrollBarScroll.Invoke(this, new object[] { VerticalScrollBar, args });
            }
        }
    }
}
