/*
 * COM interop view of an index collection that adds an indexer from a VARIANT key to _Index, plus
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
     [Guid("00000620-0000-0010-8000-00AA006D2EA4")]
    public interface Indexes : _Collection
    {
       [Browsable(false)]
       new _Index this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       /// <summary>
       /// Both the new index and its columns are marshalled as VARIANTs, so Columns can be any
       /// object the marshaller turns into a VARIANT.
       /// </summary>
       void Append([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item, [OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Columns);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }
}
