/*
 * Empty subclass of TUniqueTypeModifier, declaring no members of its own.
 */
#pragma warning disable 1574,1584,1591

using Elrevia.Delphi;

namespace TypeMarkers
{
    internal class TypeMarker : TUniqueTypeModifier
    {
    }
}
