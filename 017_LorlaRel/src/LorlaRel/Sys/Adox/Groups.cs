/*
 * COM interop view of a group collection: it adds to _Collection an indexer from a VARIANT key to
 * _Group, plus Append and Delete, each of which takes a single VARIANT.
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
     [Guid("00000617-0000-0010-8000-00AA006D2EA4")]
    public interface Groups : _Collection
    {
       [Browsable(false)]
       new _Group this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       void Append([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }

}
