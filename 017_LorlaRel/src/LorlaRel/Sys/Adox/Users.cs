/*
 * COM interop view of a user collection that adds an indexer from a VARIANT key to _User, plus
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
     [Guid("0000061A-0000-0010-8000-00AA006D2EA4")]
    public interface Users : _Collection
    {
       [Browsable(false)]
       new _User this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       /// <summary>
       /// Append passes the password as a BSTR next to the user VARIANT.
       /// </summary>
       void Append([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item, [In,MarshalAs(UnmanagedType.BStr)]string Password);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }
}
