/*
 * COM interop view of a key collection that adds an indexer from a VARIANT key to _Key, plus
 * Append and Delete.
 */
using Elrevia.Vcl;
using Elrevia.Delphi;

using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Xml.Serialization;

using System.Runtime.InteropServices;

namespace LorlaRel.Sys.Adox
{
     [Guid("00000623-0000-0010-8000-00AA006D2EA4")]
    public interface Keys : _Collection
    {
       [Browsable(false)]
       new _Key this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       /// <summary>
       /// The key and its column go across as VARIANTs, the type code as a uint, and the related
       /// table and column names as BSTRs.
       /// </summary>
       void Append([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item, [TOleEnum]uint Type_, [OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Column, [In,MarshalAs(UnmanagedType.BStr)]string RelatedTable, [In,MarshalAs(UnmanagedType.BStr)]string RelatedColumn);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }
}
