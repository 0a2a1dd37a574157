/*
 * Dual COM interface for a stored-procedure object. Command is reached through explicit get, set
 * and _Set methods, the setter taking a VARIANT and _Set_Command an IDispatch, while Name and the
 * two dates are read-only. Because the interface is ComImport, declaration order fixes the vtable
 * slots, so members must not be reordered.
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
     [Guid("00000625-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface Procedure_
    {
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       object get_Command();
       void set_Command([In,OleVariant]object pVar);
       void _Set_Command([In,MarshalAs(UnmanagedType.Interface)]IDispatch pVar);
       [Browsable(false)]
       string Name{
       [return: MarshalAs(UnmanagedType.BStr)]
       get;
       }
       /// <summary>
       /// DateCreated and DateModified are typed object because they arrive as VARIANTs, so callers
       /// must cast or convert the returned value.
       /// </summary>
       [Browsable(false)]
       [OleVariant]
       object DateCreated{
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       get;
       }
       [Browsable(false)]
       [OleVariant]
       object DateModified{
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       get;
       }
    }
}
