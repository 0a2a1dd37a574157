namespace ByteRecords {
  using System.Runtime.InteropServices;

    /// <summary>
    /// Count is kept apart from Data.Length; nothing here keeps them equal.
    /// </summary>
    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct ByteRecord {
      public byte[] Data;
      public int Count;
    } // ByteRecord
} // ByteRecords
