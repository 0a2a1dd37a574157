// Stand-in for the kernel's missing hidden-string decoders, written from their callers in 017_LorlaRel.
// The kernel hides some of its strings and decodes them at run time through these members. Their code is not
// in the sources and no decoder is written here: each member that is given the hidden text returns it unchanged,
// so the kernel runs on with the text as it stands and whatever needs the real text fails where it is used
// (named in the README). Members given no text (GisLayerSqlSdeString) and the licence key's TextCodec.Decode
// throw NotSupportedException. TextHelpers.DecodeBase64Unicode is the kernel's own.
using System;

namespace Elrevia.Delphi
{
    public static class cs
    {
        public static string akt(string encoded) { return encoded; }

        internal static NotSupportedException Missing(string member)
        {
            return new NotSupportedException(member + ": the hidden-string decoder is not part of these sources.");
        }
    }
}

namespace LorlaRel.NDK.Units
{
    /// <summary>The hidden strings of the SDE layer, read through the alias 'cs'.</summary>
    public sealed class GisLayerSqlSdeString
    {
        public static string a2 { get { throw Elrevia.Delphi.cs.Missing("GisLayerSqlSdeString.a2"); } }
        public static string a3 { get { throw Elrevia.Delphi.cs.Missing("GisLayerSqlSdeString.a3"); } }
        public static string a18 { get { throw Elrevia.Delphi.cs.Missing("GisLayerSqlSdeString.a18"); } }
        public static string a20 { get { throw Elrevia.Delphi.cs.Missing("GisLayerSqlSdeString.a20"); } }
        public static string a23 { get { throw Elrevia.Delphi.cs.Missing("GisLayerSqlSdeString.a23"); } }
        public static string a78 { get { throw Elrevia.Delphi.cs.Missing("GisLayerSqlSdeString.a78"); } }
    }

    /// <summary>The hidden strings of the Gm layer, read through the alias 'cs' in LorlaRel.NDK.GisLayerSqlGm.PublicMembers.cs.</summary>
    public sealed partial class GisLayerSqlGm
    {
        public static string akt(string encoded) { return encoded; }
    }
}

namespace LorlaRel.NDK
{
    public static class EncodedTextReader
    {
        public static string DecodeBase64Unicode(string encoded) { return encoded; }
    }
}

namespace Licensing
{
    public static class TextCodec
    {
        public static string Decode(string encoded) { throw Elrevia.Delphi.cs.Missing("TextCodec.Decode"); }
    }
}

namespace Elrevia.Vcl.Units
{
    public static class StringDecoder
    {
        public static string Decode(string encoded) { return encoded; }
    }
}
