/*
 * Small string helpers: InvertChars maps each character to 255 minus its low byte, so 'A' (65)
 * becomes 190, and DecodeBase64Unicode reads Base64 bytes as UTF-16 little-endian text.
 */
using System;
using System.Text;

internal class TextHelpers
{

internal static void ApplyFlag ( bool flag ) {
}

    internal static string InvertChars(string data)
    {
        string result = "";
        for(int i=0; i<data.Length; i++)
        {
            result+=(char)(255-(byte)(data[i]));
        }
        return result;
    }

    internal static string DecodeBase64Unicode(string data)
    {
        byte[] output = System.Convert.FromBase64String(data);
        string result = System.Text.Encoding.Unicode.GetString(output, 0, output.Length);
        return result;
    }
    internal static int GetZero()
    {
        return 0;
    }
    internal static object GetNullObject()
    {
        return null;
    }
    internal static void DoNothing()
    {
    }
}
