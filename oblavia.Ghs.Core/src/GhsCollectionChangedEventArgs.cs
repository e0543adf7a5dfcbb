using System;

namespace oblavia.Ghs.Core
{
	/// <summary>
	/// What happened to a GhsObservableCollection.
	/// </summary>
	public enum GhsCollectionChangedType
	{
		ItemAdded,
		ItemDeleted,
		ItemChanged,
		CollectionCleared
	}

	/// <summary>
	/// One change of a GhsObservableCollection: the kind, the index (-1 for a clear) and the items
	/// before and after (null where there is none).
	/// </summary>
	public class GhsCollectionChangedEventArgs<T> : EventArgs where T : class
	{
		public GhsCollectionChangedEventArgs(GhsCollectionChangedType type, int index, T oldItem, T newItem)
		{
			GhsCollectionChangedType = type;
			Index = index;
			OldItem = oldItem;
			NewItem = newItem;
		}

		public GhsCollectionChangedType GhsCollectionChangedType { get; private set; }
		public int Index { get; private set; }
		public T OldItem { get; private set; }
		public T NewItem { get; private set; }
	}
}
