/*
 * Carries one string; a default-initialized entry has a null Name.
 */
using System.Runtime.InteropServices;

namespace Names;

[StructLayout(LayoutKind.Auto)]
internal struct NameEntry {
    public string Name;
}
