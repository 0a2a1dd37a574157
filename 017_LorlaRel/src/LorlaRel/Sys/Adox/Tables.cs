/*
 * COM interop view of a table collection: it adds an indexer from a VARIANT key to _Table, plus
 * Append and Delete, each of which takes one VARIANT.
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
     [Guid("00000611-0000-0010-8000-00AA006D2EA4")]
    public interface Tables : _Collection
    {
       [Browsable(false)]
       new _Table this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       void Append([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }
}
