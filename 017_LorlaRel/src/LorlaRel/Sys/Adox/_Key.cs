/*
 * Dual COM interface for a key. The name, type, related table, delete rule and update rule can be
 * read and written, with the rules and type carried as uint codes. Columns gives the key's columns
 * as a read-only collection.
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
     [Guid("00000622-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface _Key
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
       uint DeleteRule{
       [return: TOleEnum]
       get;
        [param: TOleEnum]
       set;
       }
       [TOleEnum]
       [Browsable(false)]
       uint type_{
       [return: TOleEnum]
       get;
        [param: TOleEnum]
       set;
       }
       /// <summary>
       /// RelatedTable is a BSTR name, matching the RelatedTable argument of Keys.Append.
       /// </summary>
       [Browsable(false)]
       string RelatedTable{
       [return: MarshalAs(UnmanagedType.BStr)]
       get;
        [param: MarshalAs(UnmanagedType.BStr)]
       [param: In]
        set;
       }
       [Browsable(false)]
       [TOleEnum]
       uint UpdateRule{
       [return: TOleEnum]
       get;
        [param: TOleEnum]
       set;
       }
       /// <summary>
       /// Columns has no setter; the key's columns change through that collection's Append and
       /// Delete.
       /// </summary>
       [Browsable(false)]
       Columns Columns{
       get;
       }
    }
}
