using System.Runtime.InteropServices;

namespace sHfpVkKoUnk7hfHDJp5;

/// <summary>
/// A default instance holds a null Text, not an empty string.
/// </summary>
[StructLayout(LayoutKind.Auto)]
internal struct TextEntry {
    public string Text;
}
