/*
 * Holds dies in insertion order, keeping the Collection<Die> behaviour unchanged.
 */
using System.Collections.ObjectModel;

namespace oblavia
{
    public class DieCollection : Collection<Die>
    {
    }
}
