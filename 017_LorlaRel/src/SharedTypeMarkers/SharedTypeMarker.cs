/*
 * Empty subclass of TUniqueTypeModifier; it adds no members of its own.
 */
#pragma warning disable 1574,1584,1591

using Elrevia.Delphi;

namespace SharedTypeMarkers
{
    internal class SharedTypeMarker : TUniqueTypeModifier
    {
    }
}
