/*
 * COM interop view of a procedure collection that adds an indexer from a VARIANT key to
 * Procedure_, plus Append and Delete.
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
     [Guid("00000626-0000-0010-8000-00AA006D2EA4")]
    public interface Procedures : _Collection
    {
       [Browsable(false)]
       new Procedure_ this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       /// <summary>
       /// Append takes the name as a BSTR and the command as an IDispatch interface, not as a
       /// VARIANT.
       /// </summary>
       void Append([In,MarshalAs(UnmanagedType.BStr)]string Name, [In,MarshalAs(UnmanagedType.Interface)]IDispatch Command);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }
}
