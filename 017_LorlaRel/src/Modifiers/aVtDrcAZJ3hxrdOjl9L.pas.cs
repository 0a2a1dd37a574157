/*
 * Adds no members to TUniqueTypeModifier. It only gives the type a local name.
 */
namespace Modifiers
{
    internal class UniqueTypeModifier : Elrevia.Delphi.TUniqueTypeModifier
    {
        public UniqueTypeModifier()
        {
        }

        static UniqueTypeModifier()
        {
        }
    }
}
