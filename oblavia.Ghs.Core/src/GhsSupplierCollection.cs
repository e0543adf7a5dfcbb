namespace oblavia.Ghs.Core
{
	/// <summary>
	/// A strongly-typed collection of <see cref="GhsSupplier"/> objects.
	/// </summary>
	public class GhsSupplierCollection : GhsObservableCollection<GhsSupplier>
	{
	}
}
