/*
 * Extends Collection<T> so that each insert, remove, replace and clear raises CollectionChanged
 * with the change kind, index, old item and new item, whether it comes through Add, Remove, the
 * indexer or Clear. Every override lets the base list change first and notifies afterwards, so
 * handlers already see the new contents. Subclasses supply the item type, which must be a class
 * because an absent old or new item is passed as null.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace oblavia.Ghs.Core
{
    public abstract class GhsObservableCollection<T> : Collection<T> where T : class
    {
        public delegate void GhsCollectionChangedEventHandler(object sender, GhsCollectionChangedEventArgs<T> e);

        public event GhsCollectionChangedEventHandler CollectionChanged;

        protected GhsObservableCollection()
        {
        }

        protected GhsObservableCollection(IList<T> list) : base(list)
        {
        }

        protected virtual void OnCollectionChanged(GhsCollectionChangedEventArgs<T> e)
        {
            // The event is null when no handler is attached, so this check avoids a
            // NullReferenceException.
            if (CollectionChanged != null)
            {
                CollectionChanged(this, e);
            }
        }

        #region Overrides of Collection<T>

        protected override void InsertItem(int index, T item)
        {
            base.InsertItem(index, item);
            OnCollectionChanged(new GhsCollectionChangedEventArgs<T>(GhsCollectionChangedType.ItemAdded, index, null, item));
        }

        protected override void RemoveItem(int index)
        {
            // The item is read before removal because afterwards the index points at the next item
            // or past the end.
            T item = this[index];
            base.RemoveItem(index);
            OnCollectionChanged(new GhsCollectionChangedEventArgs<T>(GhsCollectionChangedType.ItemDeleted, index, item, null));
        }

        protected override void SetItem(int index, T item)
        {
            // The old value is captured before SetItem overwrites it, so the event can report both
            // items.
            T replacedItem = this[index];
            base.SetItem(index, item);
            OnCollectionChanged(new GhsCollectionChangedEventArgs<T>(GhsCollectionChangedType.ItemChanged, index, replacedItem, item));
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            // A clear raises one event with index -1 and null for both items, not one event per
            // removed item.
            OnCollectionChanged(new GhsCollectionChangedEventArgs<T>(GhsCollectionChangedType.CollectionCleared, -1, null, null));
        }

        #endregion Overrides of Collection<T>
    }
}
