/*
 * Dual COM interface for a view. Command is read through Get_Command and written either as a
 * VARIANT through Set_Command or as an IDispatch through _Set_Command. Name and the two dates are
 * read-only, and as a ComImport interface its member order defines the vtable layout.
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
     [Guid("00000613-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface View
    {
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       object Get_Command();
       void Set_Command([In,OleVariant]object pVal);
       void _Set_Command([In,MarshalAs(UnmanagedType.Interface)]IDispatch pVal);
       [Browsable(false)]
       string Name{
       [return: MarshalAs(UnmanagedType.BStr)]
       get;
       }
       /// <summary>
       /// The dates come back as object-typed VARIANTs, so callers cast or convert them.
       /// </summary>
       [Browsable(false)]
       [OleVariant]
       object DateCreated{
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       get;
       }
       [OleVariant]
       [Browsable(false)]
       object DateModified{
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       get;
       }
    }
}
