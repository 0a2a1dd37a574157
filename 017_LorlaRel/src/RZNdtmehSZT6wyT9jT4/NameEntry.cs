using System.Runtime.InteropServices;

namespace RZNdtmehSZT6wyT9jT4;

/// <summary>
/// A default instance holds a null Name, not an empty string.
/// </summary>
[StructLayout(LayoutKind.Auto)]
internal struct NameEntry {
    public string Name;
}
