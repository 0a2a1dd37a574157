/*
 * Two dual COM interfaces for a group. _Group25 carries the name, the permission methods and the
 * group's Users collection. _Group extends it with Properties and ParentCatalog, settable through
 * the property or _Set_ParentCatalog.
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
    [ComImport]
    [Guid("00000616-0000-0010-8000-00AA006D2EA4")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface _Group25
    {
       [Browsable(false)]
       string Name{
       [return: MarshalAs(UnmanagedType.BStr)]
       get;
        [param: MarshalAs(UnmanagedType.BStr)]
       [param: In]
        set;
       }
       /// <summary>
       /// GetPermissions returns the rights as a uint code. SetPermissions takes the action, rights
       /// and inherit codes as uints, with the object name and type id as VARIANTs.
       /// </summary>
       [return: TOleEnum]
       uint GetPermissions([In,OleVariant]object Name, [TOleEnum]uint ObjectType, [In,OleVariant]object ObjectTypeId);
       void SetPermissions([In,OleVariant]object Name, [TOleEnum]uint ObjectType, [TOleEnum]uint Action, [TOleEnum]uint Rights, [TOleEnum]uint Inherit, [In,OleVariant]object ObjectTypeId);
       [Browsable(false)]
       Users Users{
       get;
       }
    }

     [Guid("00000628-0000-0010-8000-00AA006D2EA4")]
    public interface _Group : _Group25
    {
       [Browsable(false)]
       Properties Properties{
       get;
       }
       [Browsable(false)]
       _Catalog ParentCatalog{
       get;
        [param: In]
       set;
       }
       void _Set_ParentCatalog([In,MarshalAs(UnmanagedType.Interface)]_Catalog ppvObject);
    }
}
