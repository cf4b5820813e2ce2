/*
 * Holds an assembly-internal constant naming the unit-test symbol string.
 */
namespace PriviZo.Core.Provider.UI
{
    internal static class Globals
    {
        internal const string UnitTestSymbol = "UNIT_TESTS";
    }
}
