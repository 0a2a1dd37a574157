// Stand-in for the Delphi runtime's System unit (Elrevia.Delphi.Units.System), written from its callers in
// 017_LorlaRel: only the members they call, each doing what its name and its callers say.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Text;

namespace Elrevia.Delphi
{
    public delegate void TVCLInitLocaleOverride();

    /// <summary>A hook that may resolve a method by name before reflection does.</summary>
    public interface IProxySystemSupport
    {
        bool GetMethodAddress(ClassRef AClass, string AName, out MemberInfo AResult);
    }

    /// <summary>Opens and closes a text file variable (TextFileFactory is the kernel's own).</summary>
    public interface ITextDeviceFactory
    {
        int Open(Text Text, ushort Mode);
        int Close(Text Text);
    }

    /// <summary>A text file variable (Delphi's Text): AssignFile names it, Reset opens it through its factory.</summary>
    public class Text
    {
        public const ushort fmClosed = 55216, fmInput = 55217, fmOutput = 55218, fmInOut = 55219;
        public string Filename;
        public int Mode = fmClosed;
        public ITextDeviceFactory Factory;
        public global::System.IO.TextReader Reader;
        public global::System.IO.TextWriter Writer;
        private bool lineTaken;
        public bool Eof() { return Reader == null || (!lineTaken && Reader.Peek() < 0); }
        /// <summary>Moves to the next line, giving the rest of the current one (nothing once ReadWideString took it).</summary>
        public string ReadLn() { if (lineTaken) { lineTaken = false; return ""; } return Reader?.ReadLine(); }
        /// <summary>Reads the rest of the current line and stays on it; ReadLn moves on.</summary>
        public string ReadWideString() { if (lineTaken || Reader == null) return ""; lineTaken = true; return Reader.ReadLine() ?? ""; }
        public Text WriteWideString(string s, int width) { Writer?.Write(width > 0 ? (s ?? "").PadLeft(width) : s); return this; }
        public Text WriteWideChar(char c, int width) { return WriteWideString(c.ToString(), width); }
        public Text WriteInteger(int i, int width) { return WriteWideString(i.ToString(global::System.Globalization.CultureInfo.InvariantCulture), width); }
        public Text WriteLn() { Writer?.WriteLine(); return this; }
    }

    /// <summary>The standard output text file.</summary>
    public static class TextOutput
    {
        public static readonly Text Output = new Text { Writer = Console.Out };
    }
}

namespace Elrevia.Delphi.Units
{
    using Elrevia.Delphi;
    using SysEx = global::System.Exception;

    public partial class System
    {
        // ---- exception state: the exception being handled (an object: a wrapped non-CLS exception is unwrapped) ----
        public static object CurrentException, ExceptObject, ExceptionObject, LastException, Ex, systemfint, baf;

        // ---- class references ----
        public static bool TraditionalClassNames = true;
        public static bool IsConsole = false;
        public static Action<object> VCLFreeNotify;
        public static Func<Type, string, string> VCLGetClassName;
        public static IProxySystemSupport ProxySystemSupport;
        public static TVCLInitLocaleOverride VCLInitLocaleOverride;

        private static readonly Dictionary<RuntimeTypeHandle, ClassRef> classRefs = new Dictionary<RuntimeTypeHandle, ClassRef>();

        /// <summary>The class reference of a type: the metaclass nested in it if it has one, else a plain one.</summary>
        public static ClassRef TypeHandleToClass(RuntimeTypeHandle handle)
        {
            lock (classRefs)
            {
                ClassRef result;
                if (classRefs.TryGetValue(handle, out result)) return result;
                Type type = Type.GetTypeFromHandle(handle);
                if (type == null) return null;
                foreach (Type nested in type.GetNestedTypes(BindingFlags.Public | BindingFlags.NonPublic))
                {
                    if (!typeof(ClassRef).IsAssignableFrom(nested)) continue;
                    global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(nested.TypeHandle);
                    foreach (FieldInfo f in nested.GetFields(BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic))
                    {
                        ClassRef candidate = typeof(ClassRef).IsAssignableFrom(f.FieldType) ? f.GetValue(null) as ClassRef : null;
                        if (candidate != null && candidate.FInstanceTypeHandle.Equals(handle)) { result = candidate; break; }
                    }
                    if (result != null) break;
                }
                if (result == null) result = new ClassRef(handle);
                classRefs[handle] = result;
                return result;
            }
        }
        public static ClassRef GetMetaFromHandle(RuntimeTypeHandle handle) { return TypeHandleToClass(handle); }
        public static ClassRef ClassRefFromHandle(RuntimeTypeHandle handle) { return TypeHandleToClass(handle); }
        public static ClassRef bbs(RuntimeTypeHandle handle) { return TypeHandleToClass(handle); }
        public static ClassRef ObjectToClass(object obj) { return obj == null ? null : obj as ClassRef ?? TypeHandleToClass(obj.GetType().TypeHandle); }
        public static ClassRef GetMetaFromObject(object obj) { return ObjectToClass(obj); }
        public static ClassRef ClassOf(object obj) { return ObjectToClass(obj); }
        public static ClassRef GetClassRef(object obj) { return ObjectToClass(obj); }
        public static ClassRef ToClassRef(object obj) { return obj as ClassRef ?? (obj is Type t ? TypeHandleToClass(t.TypeHandle) : ObjectToClass(obj)); }
        public static ClassRef bbt(object obj) { return ObjectToClass(obj); }
        /// <summary>A class reference stored as an object in a list.</summary>
        public static object UnwrapObject(object obj) { return obj is Type t ? TypeHandleToClass(t.TypeHandle) : obj; }

        /// <summary>The helper object of a class helper type for an instance.</summary>
        public static object AsHelper(object instance, Type helperType)
        {
            if (instance == null) return null;
            object helper = Activator.CreateInstance(helperType, true);
            if (helper is TClassHelperBase b) b.FInstance = instance;
            return helper;
        }
        public static object bbq(object instance, Type helperType) { return AsHelper(instance, helperType); }

        /// <summary>The error of an 'as' cast to an interface the instance does not implement.</summary>
        public static SysEx bbv(object instance, Type intfType)
        {
            return new InvalidCastException((instance == null ? "nil" : instance.GetType().FullName) + " -> " + intfType.FullName);
        }

        // ---- message dispatch ----
        public static Hashtable msgCache;

        /// <summary>The message number: the message itself if it is a number, else its Msg field or property.</summary>
        public static int msgTypeId(object message)
        {
            if (message == null) return 0;
            if (message is IConvertible && message.GetType().IsPrimitive) return Convert.ToInt32(message);
            Type t = message.GetType();
            FieldInfo f = t.GetField("Msg", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
            if (f != null) return Convert.ToInt32(f.GetValue(message));
            PropertyInfo p = t.GetProperty("Msg", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
            return p != null ? Convert.ToInt32(p.GetValue(message, null)) : 0;
        }

        /// <summary>The message handlers that one class declares, by message number, and its DefaultHandler.</summary>
        public class DelphiDMTCacheItemClass
        {
            private readonly Dictionary<int, MethodInfo> handlers = new Dictionary<int, MethodInfo>();
            public readonly MethodInfo DefaultHandlerMethod;
            public DelphiDMTCacheItemClass(Type type)
            {
                const BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly;
                foreach (MethodInfo m in type.GetMethods(flags))
                {
                    if (m.GetParameters().Length != 1) continue;
                    foreach (MessageMethodAttribute a in m.GetCustomAttributes(typeof(MessageMethodAttribute), false))
                        handlers[a.ID] = m;
                    if (m.Name == "DefaultHandler") DefaultHandlerMethod = m;
                }
            }
            public MethodInfo this[int id] { get { MethodInfo m; return handlers.TryGetValue(id, out m) ? m : null; } }
        }

        // ---- unit finalization ----
        private static readonly List<_FinalizeHandler> finalizers = new List<_FinalizeHandler>();
        /// <summary>Registers a unit's finalization; they run at exit, the last registered first.</summary>
        public static void AddExitProc(_FinalizeHandler handler)
        {
            lock (finalizers)
            {
                if (finalizers.Count == 0)
                    AppDomain.CurrentDomain.ProcessExit += (s, e) =>
                    {
                        _FinalizeHandler[] all;
                        lock (finalizers) { all = finalizers.ToArray(); finalizers.Clear(); }
                        for (int i = all.Length - 1; i >= 0; i--) all[i]();
                    };
                finalizers.Add(handler);
            }
        }
        public static void bfa(_FinalizeHandler handler) { AddExitProc(handler); }

        // ---- resource strings ----
        /// <summary>A unit's resource string: the resources named after the unit's class, else the identifier itself.</summary>
        public static string LoadResString(Type unit, string ident)
        {
            try
            {
                var rm = new global::System.Resources.ResourceManager(unit.FullName, unit.Assembly);
                string s = rm.GetString(ident);
                if (s != null) return s;
            }
            catch (global::System.Resources.MissingManifestResourceException) { }
            return ident;
        }
        public static string LoadResString(string ident) { return ident; }
        public static string LoadResourceString(Type unit, string ident) { return LoadResString(unit, ident); }
        public static string GetResourceString(Type unit, string ident) { return LoadResString(unit, ident); }
        public static string bah(Type unit, string ident) { return LoadResString(unit, ident); }

        // ---- math ----
        public const double Pi = Math.PI;
        public static double Sin(double x) { return Math.Sin(x); }
        public static double Cos(double x) { return Math.Cos(x); }
        public static double Sqrt(double x) { return Math.Sqrt(x); }
        public static double ArcTan(double x) { return Math.Atan(x); }
        public static double Ln(double x) { return Math.Log(x); }
        public static double Exp(double x) { return Math.Exp(x); }
        /// <summary>The integer part (towards zero), as a float.</summary>
        public static double Int(double x) { return Math.Truncate(x); }
        public static long Trunc(double x) { return (long)Math.Truncate(x); }
        public static long baj(double x) { return Trunc(x); }
        /// <summary>Rounds to the nearest integer, halves to the even one.</summary>
        public static long RoundValue(double x) { return (long)Math.Round(x, MidpointRounding.ToEven); }
        private static readonly Random random = new Random();
        public static int Random(int range) { lock (random) return range <= 0 ? 0 : random.Next(range); }
        public static double Random() { lock (random) return random.NextDouble(); }

        // ---- strings (positions are 1-based, as in Delphi) ----
        /// <summary>Ordinal comparison; nil and '' are equal.</summary>
        public static int bdb(string a, string b) { return string.CompareOrdinal(a ?? "", b ?? ""); }
        public static int CompareStr(string a, string b) { return bdb(a, b); }
        public static int CompareStrings(string a, string b) { return bdb(a, b); }
        public static int StrCompare(string a, string b) { return bdb(a, b); }
        public static int Pos(string sub, string s)
        {
            if (string.IsNullOrEmpty(sub) || string.IsNullOrEmpty(s)) return 0;
            return s.IndexOf(sub, StringComparison.Ordinal) + 1;
        }
        public static string Copy(string s, int index, int count)
        {
            if (s == null) return "";
            if (index < 1) index = 1;
            if (index > s.Length || count <= 0) return "";
            return s.Substring(index - 1, Math.Min(count, s.Length - index + 1));
        }
        public static string bdn(string s, int index, int count) { return Copy(s, index, count); }
        public static string CopyString(string s, int index, int count) { return Copy(s, index, count); }
        public static void Delete(ref string s, int index, int count)
        {
            if (s == null || index < 1 || index > s.Length || count <= 0) return;
            s = s.Remove(index - 1, Math.Min(count, s.Length - index + 1));
        }
        public static void bdq(ref string s, int index, int count) { Delete(ref s, index, count); }
        public static void StrDelete(ref string s, int index, int count) { Delete(ref s, index, count); }
        /// <summary>Inserts source into target before the 1-based index.</summary>
        public static void bdv(string source, ref string target, int index)
        {
            if (string.IsNullOrEmpty(source)) return;
            target = target ?? "";
            if (index < 1) index = 1;
            if (index > target.Length + 1) index = target.Length + 1;
            target = target.Insert(index - 1, source);
        }
        /// <summary>Sets the character at a 0-based index, padding the string if it is shorter.</summary>
        public static void bds(ref string s, int index, char c)
        {
            var sb = new StringBuilder(s ?? "");
            if (sb.Length <= index) sb.Append(' ', index - sb.Length + 1);
            sb[index] = c;
            s = sb.ToString();
        }
        public static string bdz(char c) { return c.ToString(); }
        public static string Char2string(char c) { return c.ToString(); }
        public static string CharToString(char c) { return c.ToString(); }
        public static string bdx(AnsiChar c) { return ((char)(byte)c).ToString(); }
        public static char UpCase(char c) { return c >= 'a' && c <= 'z' ? (char)(c - 32) : c; }
        public static string CharsToString(char[] chars, int start, int count) { return chars == null ? "" : new string(chars, start, count); }

        // ---- byte and ANSI strings ----
        public static readonly Encoding AnsiEncoding = Encoding.Default;
        public static byte[] StringToAnsiBytes(string s) { return s == null ? new byte[0] : AnsiEncoding.GetBytes(s); }
        public static string AnsiBytesToString(byte[] b) { return b == null ? "" : AnsiEncoding.GetString(b); }
        public static byte[] BytesOf(string s) { return StringToAnsiBytes(s); }
        public static byte[] BytesOf(AnsiString s) { return s.Data ?? new byte[0]; }
        public static string StringOf(byte[] b) { return AnsiBytesToString(b); }
        public static byte[] PlatformBytesOf(string s) { return StringToAnsiBytes(s); }
        public static string PlatformStringOf(byte[] b) { return AnsiBytesToString(b); }
        public static byte[] WideBytesOf(string s) { return s == null ? new byte[0] : Encoding.Unicode.GetBytes(s); }
        public static string WideStringOf(byte[] b) { return b == null ? "" : Encoding.Unicode.GetString(b); }
        public static byte[] bee(string s) { return StringToAnsiBytes(s); }
        /// <summary>Bytes taken as an AnsiString's data (a copy).</summary>
        public static byte[] bee(byte[] b) { return b == null ? new byte[0] : (byte[])b.Clone(); }
        /// <summary>An ANSI character array as a string: up to its first #0.</summary>
        public static string BytesToString(byte[] b) { return b == null ? "" : BytesToString(b, 0, b.Length); }
        public static string BytesToString(byte[] b, int start, int count)
        {
            if (b == null) return "";
            count = Math.Min(count, b.Length - start);
            int n = 0;
            while (n < count && b[start + n] != 0) n++;
            return AnsiEncoding.GetString(b, start, n);
        }
        public static string BytesRangeToString(byte[] b, int start, int count) { return BytesToString(b, start, count); }
        public static string bej(byte[] b, int start, int count) { return BytesToString(b, start, count); }
        public static string bej(char[] c, int start, int count) { return CharArrayToString(c, start, count); }
        /// <summary>A character array (ANSI or wide) as a string, up to its first #0.</summary>
        public static string bef(object chars)
        {
            if (chars is char[] c) return CharArrayToString(c, 0, c.Length);
            if (chars is byte[] b) return BytesToString(b);
            if (chars is AnsiChar[] a) { var bytes = new byte[a.Length]; for (int i = 0; i < a.Length; i++) bytes[i] = (byte)a[i]; return BytesToString(bytes); }
            return chars?.ToString() ?? "";
        }
        private static string CharArrayToString(char[] c, int start, int count)
        {
            if (c == null) return "";
            count = Math.Min(count, c.Length - start);
            int n = 0;
            while (n < count && c[start + n] != '\0') n++;
            return new string(c, start, n);
        }
        /// <summary>A new dynamic array of at most count elements of source, from index start on (Copy).</summary>
        public static Array bbk(Array source, RuntimeTypeHandle elementType, int start, int count)
        {
            Array result = Array.CreateInstance(Type.GetTypeFromHandle(elementType), source == null ? 0 : Math.Max(0, Math.Min(count, source.Length - start)));
            if (result.Length > 0) Array.Copy(source, start, result, 0, result.Length);
            return result;
        }

        // ---- short strings: byte arrays whose byte 0 is the length ----
        public static string ShortStringToString(byte[] s)
        {
            if (s == null || s.Length == 0) return "";
            return AnsiEncoding.GetString(s, 1, Math.Min(s[0], s.Length - 1));
        }
        public static string beb(byte[] s) { return ShortStringToString(s); }
        public static string bed(byte[] s) { return ShortStringToString(s); }
        public static string bez(byte[] s, string format, IFormatProvider provider) { return ShortStringToString(s); }
        /// <summary>Stores a string in a short string of at most maxLength characters.</summary>
        public static void StringToShortString(ref byte[] dest, int maxLength, string value)
        {
            byte[] bytes = StringToAnsiBytes(value);
            int n = Math.Min(Math.Min(bytes.Length, maxLength), 255);
            if (dest == null || dest.Length < n + 1) dest = new byte[Math.Max(n, maxLength) + 1];
            dest[0] = (byte)n;
            Array.Copy(bytes, 0, dest, 1, n);
        }
        public static void bes(ref byte[] dest, int maxLength, string value) { StringToShortString(ref dest, maxLength, value); }
        /// <summary>Copies a short string into another of at most maxLength characters.</summary>
        public static void bde(ref byte[] dest, byte[] source, int maxLength)
        {
            int n = source == null || source.Length == 0 ? 0 : Math.Min(Math.Min(source[0], source.Length - 1), maxLength);
            if (dest == null || dest.Length < n + 1) dest = new byte[Math.Max(n, maxLength) + 1];
            dest[0] = (byte)n;
            if (n > 0) Array.Copy(source, 1, dest, 1, n);
        }
        public static void AssignShortString(ref byte[] dest, byte[] source) { bde(ref dest, source, 255); }
        /// <summary>Copy(source, index, count) of a short string into dest (at most maxLength characters).</summary>
        public static void bdl(ref byte[] dest, int maxLength, byte[] source, int index, int count)
        {
            bde(ref dest, bdm(source, index, count), maxLength - 1);
        }
        /// <summary>Copy of a short string (1-based index).</summary>
        public static byte[] bdm(byte[] s, int index, int count)
        {
            int len = s == null || s.Length == 0 ? 0 : Math.Min(s[0], s.Length - 1);
            if (index < 1) index = 1;
            int n = index > len || count <= 0 ? 0 : Math.Min(count, len - index + 1);
            var r = new byte[n + 1];
            r[0] = (byte)n;
            if (n > 0) Array.Copy(s, index, r, 1, n);
            return r;
        }
        /// <summary>A short string from a range of an ANSI character array (up to its first #0).</summary>
        public static byte[] bei(byte[] chars, int start, int count)
        {
            count = chars == null ? 0 : Math.Min(Math.Min(count, chars.Length - start), 255);
            int n = 0;
            while (n < count && chars[start + n] != 0) n++;
            var r = new byte[n + 1];
            r[0] = (byte)n;
            if (n > 0) Array.Copy(chars, start, r, 1, n);
            return r;
        }
        public static byte[] bek(byte[] chars, int start, int count) { return bei(chars, start, count); }
        public static byte[] bek(char[] chars, int start, int count) { return bei(StringToAnsiBytes(CharArrayToString(chars, start, count)), 0, count); }

        // ---- sets: byte arrays of the given size, bit n for element n ----
        public static void bcl(ref byte[] dest, byte[] source, int size)
        {
            dest = new byte[size];
            if (source != null) Array.Copy(source, dest, Math.Min(size, source.Length));
        }
        /// <summary>The set [lo..hi].</summary>
        public static byte[] bcb(int lo, int hi, int size)
        {
            var r = new byte[size];
            for (int i = Math.Max(lo, 0); i <= hi && i < size * 8; i++) r[i >> 3] |= (byte)(1 << (i & 7));
            return r;
        }
        /// <summary>Element in set.</summary>
        public static bool bck(byte[] set, int element, int size)
        {
            return element >= 0 && element < size * 8 && set != null && (element >> 3) < set.Length && (set[element >> 3] & (1 << (element & 7))) != 0;
        }
        /// <summary>A set held in an integer, moved from one element range to another: the elements keep their bits.</summary>
        public static uint bcg(uint set, int sourceSize, int sourceLow, int targetSize, int targetLow)
        {
            int shift = sourceLow - targetLow;
            uint moved = shift >= 0 ? set << shift : set >> -shift;
            return targetSize >= 4 ? moved : moved & ((1u << (targetSize * 8)) - 1);
        }

        // ---- text files ----
        public static void AssignFile(ref Text f, string fileName)
        {
            f = f ?? new Text();
            f.Filename = fileName;
            f.Mode = Text.fmClosed;
            f.Factory = new global::TextFileFactories.TextFileFactory();
        }
        public static void bbe(ref Text f, string fileName) { AssignFile(ref f, fileName); }
        public static void Reset(Text f) { if (f.Mode != Text.fmClosed) CloseFile(f); f.Factory.Open(f, Text.fmInput); }
        public static void bbh(Text f) { Reset(f); }
        public static void CloseFile(Text f) { f.Factory?.Close(f); }
        public static void bbf(Text f) { CloseFile(f); }
        /// <summary>The check after a console write: flush the output.</summary>
        public static void bbg() { Console.Out.Flush(); }


        public static string CharToStr(char c) { return c.ToString(); }
        public static string StringOfChar(char c, int count) { return count <= 0 ? "" : new string(c, count); }
        /// <summary>Sets the character at a 0-based index.</summary>
        public static void SetChar(ref string s, int index, char c) { bds(ref s, index, c); }
        /// <summary>Inserts source into target before the 1-based index.</summary>
        public static void Insert(string source, ref string target, int index) { bdv(source, ref target, index); }
        public static int StrCmp(string a, string b) { return bdb(a, b); }
        public static byte[] StringToAnsi(string s) { return StringToAnsiBytes(s); }
        public static string AnsiToString(byte[] b) { return AnsiBytesToString(b); }

        /// <summary>Val for Int64: the number, and in code 0 or the 1-based position of the first bad character.</summary>
        public static long bar(string s, ref int code)
        {
            ulong magnitude; bool negative;
            if (!ParseInteger(s, out magnitude, out negative, ref code) || magnitude > (negative ? 9223372036854775808UL : long.MaxValue))
            { if (code == 0) code = (s ?? "").Length; return 0; }
            return negative ? (long)(0UL - magnitude) : (long)magnitude;
        }
        /// <summary>Val for UInt64.</summary>
        public static ulong bas(string s, ref int code)
        {
            ulong magnitude; bool negative;
            if (!ParseInteger(s, out magnitude, out negative, ref code)) return 0;
            return negative ? 0UL - magnitude : magnitude;
        }
        private static bool ParseInteger(string s, out ulong value, out bool negative, ref int code)
        {
            value = 0; negative = false; code = 0;
            s = s ?? "";
            int i = 0;
            while (i < s.Length && s[i] == ' ') i++;
            if (i < s.Length && (s[i] == '+' || s[i] == '-')) { negative = s[i] == '-'; i++; }
            int radix = 10;
            if (i < s.Length && s[i] == '$') { radix = 16; i++; }
            else if (i + 1 < s.Length && s[i] == '0' && (s[i + 1] == 'x' || s[i + 1] == 'X')) { radix = 16; i += 2; }
            int start = i;
            for (; i < s.Length; i++)
            {
                int d = s[i] >= '0' && s[i] <= '9' ? s[i] - '0' : radix == 16 && char.IsLetter(s[i]) && char.ToUpperInvariant(s[i]) <= 'F' ? char.ToUpperInvariant(s[i]) - 'A' + 10 : -1;
                if (d < 0) break;
                ulong next = unchecked(value * (ulong)radix + (ulong)d);
                if (value > (ulong.MaxValue - (ulong)d) / (ulong)radix) { code = i + 1; return false; }
                value = next;
            }
            if (i < s.Length || i == start) { code = i + 1; return false; }
            return true;
        }

        /// <summary>GetDir: the current directory (drive 0 is the current drive).</summary>
        public static void bbp(int drive, ref string dir) { dir = global::System.IO.Directory.GetCurrentDirectory(); }
        public static string beh(char[] chars) { return chars == null ? "" : CharArrayToString(chars, 0, chars.Length); }
        public static Array CopyArray(Array source, RuntimeTypeHandle elementType, int start, int count) { return bbk(source, elementType, start, count); }
        public static void ChDir(string path) { global::System.IO.Directory.SetCurrentDirectory(path); }

        public static global::System.Exception CreateRangeError() { return new ERangeError("Range check error"); }

        public static int GetLastError() { return global::System.Runtime.InteropServices.Marshal.GetLastWin32Error(); }
    }
}
