/*
 * Dual COM interface for one named property: Value can be read and written, Name and type_ are
 * read-only, and Attributes is a read-write int.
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
     [Guid("00000503-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface Property_
    {
       /// <summary>
       /// Value is typed object, so the setter accepts anything the marshaller can convert to a
       /// VARIANT, and the getter returns a boxed value to cast.
       /// </summary>
       [OleVariant]
       [Browsable(false)]
       object Value{
       [return: MarshalAs(UnmanagedType.Struct)]
       [return: OleVariant]
       get;
        [param: OleVariant]
       set;
       }
       [Browsable(false)]
       string Name{
       [return: MarshalAs(UnmanagedType.BStr)]
       get;
       }
       /// <summary>
       /// type_ carries its code as a bare uint marked TOleEnum.
       /// </summary>
       [Browsable(false)]
       [TOleEnum]
       uint type_{
       [return: TOleEnum]
       get;
       }
       [Browsable(false)]
       int Attributes{
       get;
       set;
       }
    }
}
