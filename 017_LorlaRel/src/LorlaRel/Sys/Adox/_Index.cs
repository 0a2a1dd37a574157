/*
 * Dual COM interface for an index: Name, Clustered, IndexNulls, PrimaryKey and Unique can be read
 * and written, while Columns and Properties are read-only collections.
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
     [Guid("0000061F-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface _Index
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
       WordBool Clustered{
       get;
       set;
       }
       /// <summary>
       /// IndexNulls carries its code as a bare uint marked TOleEnum.
       /// </summary>
       [Browsable(false)]
       [TOleEnum]
       uint IndexNulls{
       [return: TOleEnum]
       get;
        [param: TOleEnum]
       set;
       }
       [Browsable(false)]
       WordBool PrimaryKey{
       get;
       set;
       }
       [Browsable(false)]
       WordBool Unique{
       get;
       set;
       }
       /// <summary>
       /// Columns has no setter, so the index's columns change through that collection's Append and
       /// Delete rather than by replacing it.
       /// </summary>
       [Browsable(false)]
       Columns Columns{
       get;
       }
       [Browsable(false)]
       Properties Properties{
       get;
       }
    }
}
