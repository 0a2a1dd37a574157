/*
 * Dual COM interface for one column. Most settings are read-write properties, with enum-like codes
 * carried as uint marked TOleEnum and names as BSTRs. Properties is read-only, and ParentCatalog
 * can be set either through its property or through _Set_ParentCatalog.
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
     [Guid("0000061C-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface _Column
    {
       [Browsable(false)]
       string Name{
       [return: MarshalAs(UnmanagedType.BStr)]
       get;
        [param: MarshalAs(UnmanagedType.BStr)]
       [param: In]
        set;
       }
       [Browsable(false)]
       [TOleEnum]
       uint Attributes{
       [return: TOleEnum]
       get;
        [param: TOleEnum]
       set;
       }
       [Browsable(false)]
       int DefinedSize{
       get;
       set;
       }
       /// <summary>
       /// NumericScale is a byte, so scales run 0..255, while Precision is an int.
       /// </summary>
       [Browsable(false)]
       byte NumericScale{
       get;
       set;
       }
       [Browsable(false)]
       int Precision{
       get;
       set;
       }
       [Browsable(false)]
       string RelatedColumn{
       [return: MarshalAs(UnmanagedType.BStr)]
       get;
        [param: MarshalAs(UnmanagedType.BStr)]
       [param: In]
        set;
       }
       [Browsable(false)]
       [TOleEnum]
       uint SortOrder{
       [return: TOleEnum]
       get;
        [param: TOleEnum]
       set;
       }
       [Browsable(false)]
       [TOleEnum]
       uint type_{
       [return: TOleEnum]
       get;
        [param: TOleEnum]
       set;
       }
       [Browsable(false)]
       Properties Properties{
       get;
       }
       /// <summary>
       /// ParentCatalog can be assigned through the property setter or through _Set_ParentCatalog,
       /// which marshals the argument explicitly as an interface.
       /// </summary>
       [Browsable(false)]
       _Catalog ParentCatalog{
       get;
        [param: In]
       set;
       }
       void _Set_ParentCatalog([In,MarshalAs(UnmanagedType.Interface)]_Catalog ppvObject);
    }
}
