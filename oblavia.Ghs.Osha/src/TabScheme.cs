/*
 * Declares a three-member enumeration whose default, zero value is None.
 */
namespace oblavia.Ghs.Osha
{
    public enum TabScheme {None, AcrossFirst, DownFirst}
}
