/*
 * Wraps one string; the struct's default value leaves Text null.
 */
using System.Runtime.InteropServices;

namespace Texts;

[StructLayout(LayoutKind.Auto)]
internal struct TextEntry {
    public string Text;
}
