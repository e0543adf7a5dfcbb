/*
 * Yields items last to first. A list is indexed in place, and any other sequence is first copied
 * into a new list.
 */
namespace ZalleRel
{
  using System.Collections.Generic;

  public static class IEnumerableExtensions
  {
    public static IEnumerable<T> Reverse<T>(this IEnumerable<T> items)
    {
      var list = items as IList<T> ?? new List<T>(items);
      for (int i = list.Count - 1; i >= 0; i--)
      {
        yield return list[i];
      }
    }
  }
}
