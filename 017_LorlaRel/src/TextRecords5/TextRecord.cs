/*
 * Holds a delimiter character alongside two strings, a text and a label.
 */
namespace TextRecords5 {
  using System.Runtime.InteropServices;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct TextRecord {
      public char Delimiter;
      public string Text;
      public string Label;
    } // TextRecord
} // TextRecords5
