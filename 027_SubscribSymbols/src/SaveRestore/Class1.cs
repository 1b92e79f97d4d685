/*
 * Declares an internal class with no members, holding no state or behaviour.
 */
namespace SubscribSymbols.SaveRestore
{
    class Class1
    {
    }
}
