// WindowsUnitCalls.dq: the kernel32/user32 calls of the Windows unit that SysUtils, the bitmap
// image, the TAB reader and the INI unit reach under this class name (FormatMessage, DeleteObject,
// MessageBox, CharNext, GetLocaleInfo, GetACP, GetSystemMetrics, IsValidLocale), written from those
// callers. On Windows each forwards to the DllImport of Interop.NativeMethods; elsewhere it is a
// STAND-IN that answers from the .NET runtime (system messages, culture data, a message box of
// Windows Forms), through NativeHost.Windows like GraphicsNative.Api.
using System;
using System.Globalization;
using System.Text;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Native = Interop.NativeMethods;

internal static class WindowsUnitCalls
{
    internal static class dq
    {
        static bool W { get { return NativeHost.Windows; } }

        /// <summary>FormatMessage; the stand-in writes the runtime's text for a system error code.</summary>
        internal static uint xAmcwbCfc(uint flags, IntPtr source, uint messageId, uint languageId, StringBuilder buffer, uint size, IntPtr arguments)
        {
            if (W) return Native.FormatMessage(flags, source, messageId, languageId, buffer, size, arguments);
            string text = new System.ComponentModel.Win32Exception((int)messageId).Message;
            if (text.Length >= size) text = text.Substring(0, (int)size - 1);
            buffer.Length = 0;
            buffer.Append(text);
            return (uint)text.Length;
        }

        internal static LongBool xF2nCrSGtF(IntPtr h) { return GraphicsNative.Api.DeleteObject(h); }

        /// <summary>MessageBox; the stand-in shows the text in a Windows Forms message box.</summary>
        internal static int yW75CC5WAv(IntPtr hWnd, string text, string caption, uint type)
        {
            if (W) return Native.MessageBox(hWnd, text, caption, type);
            return (int)System.Windows.Forms.MessageBox.Show(text, caption);
        }

        /// <summary>CharNext; the stand-in steps one byte (single-byte code pages), not past the terminator.</summary>
        internal static IntPtr apa(IntPtr current)
        {
            if (W) return Native.CharNext(current);
            return System.Runtime.InteropServices.Marshal.ReadByte(current) == 0 ? current : current + 1;
        }

        /// <summary>GetLocaleInfo; the stand-in serves LOCALE_IDEFAULTANSICODEPAGE (0x1004) from the culture data.</summary>
        internal static int oWCzrEFZa(uint locale, uint lcType, StringBuilder data, int dataLength)
        {
            if (W) return Native.GetLocaleInfo(locale, lcType, data, dataLength);
            if (lcType != 0x1004) return 0;
            string value;
            try { value = CultureInfo.GetCultureInfo((int)locale).TextInfo.ANSICodePage.ToString(CultureInfo.InvariantCulture); }
            catch (ArgumentException) { return 0; }
            data.Length = 0;
            data.Append(value);
            return value.Length + 1;
        }

        /// <summary>GetACP; the stand-in gives the ANSI code page of the current culture.</summary>
        internal static uint bOGd8kWBV()
        {
            if (W) return Native.GetACP();
            return (uint)CultureInfo.CurrentCulture.TextInfo.ANSICodePage;
        }

        internal static int apf(int index) { return GraphicsNative.Api.GetSystemMetrics(index); }

        /// <summary>IsValidLocale; the stand-in accepts an identifier the runtime knows as a culture.</summary>
        internal static LongBool Gy2bjhZE5i(uint locale, uint flags)
        {
            if (W) return Native.IsValidLocale(locale, flags);
            try { CultureInfo.GetCultureInfo((int)locale); return true; }
            catch (ArgumentException) { return false; }
        }
    }
}
