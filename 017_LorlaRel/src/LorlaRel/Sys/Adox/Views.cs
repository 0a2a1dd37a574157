/*
 * COM interop view of a view collection that adds an indexer from a VARIANT key to View, plus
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
     [Guid("00000614-0000-0010-8000-00AA006D2EA4")]
    public interface Views : _Collection
    {
       [Browsable(false)]
       new View this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       /// <summary>
       /// Append takes the view's name as a BSTR and its command as an IDispatch interface.
       /// </summary>
       void Append([In,MarshalAs(UnmanagedType.BStr)]string Name, [In,MarshalAs(UnmanagedType.Interface)]IDispatch Command);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }
}
