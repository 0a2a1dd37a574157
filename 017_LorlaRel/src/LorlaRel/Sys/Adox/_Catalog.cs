/*
 * Dual COM interface for a catalog, the root that hands out the Tables, Procedures, Views, Groups
 * and Users collections. ActiveConnection is reached through Get_, Set_ (VARIANT) and _Set_
 * (IDispatch) methods. Create takes a connect string and returns a VARIANT, and the owner methods
 * identify an object by name, a uint type code and a VARIANT type id.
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
     [Guid("00000603-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface _Catalog
    {
       [Browsable(false)]
       Tables Tables{
       get;
       }
       /// <summary>
       /// Declaration order fixes the vtable slots of this ComImport interface, so these methods
       /// must stay between Tables and Procedures.
       /// </summary>
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       object Get_ActiveConnection();
       void Set_ActiveConnection([In,OleVariant]object pVal);
       void _Set_ActiveConnection([In,MarshalAs(UnmanagedType.Interface)]IDispatch pVal);
       [Browsable(false)]
       Procedures Procedures{
       get;
       }
       [Browsable(false)]
       Views Views{
       get;
       }
       [Browsable(false)]
       Groups Groups{
       get;
       }
       [Browsable(false)]
       Users Users{
       get;
       }
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       object Create([In,MarshalAs(UnmanagedType.BStr)]string ConnectString);
       /// <summary>
       /// GetObjectOwner returns the owner's name as a BSTR. SetObjectOwner inserts the new owner's
       /// BSTR between the type code and the type id, so the two methods order their arguments
       /// differently.
       /// </summary>
       [return: MarshalAs(UnmanagedType.BStr)]
       string GetObjectOwner([In,MarshalAs(UnmanagedType.BStr)]string ObjectName, [TOleEnum]uint ObjectType, [In,OleVariant]object ObjectTypeId);
       void SetObjectOwner([In,MarshalAs(UnmanagedType.BStr)]string ObjectName, [TOleEnum]uint ObjectType, [In,MarshalAs(UnmanagedType.BStr)]string UserName, [In,OleVariant]object ObjectTypeId);
    }
}
