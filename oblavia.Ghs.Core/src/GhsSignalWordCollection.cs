namespace oblavia.Ghs.Core
{
	/// <summary>
	/// A strongly-typed collection of <see cref="GhsSignalWord"/> objects.
	/// </summary>
	public class GhsSignalWordCollection : GhsObservableCollection<GhsSignalWord>
	{
	}
}
