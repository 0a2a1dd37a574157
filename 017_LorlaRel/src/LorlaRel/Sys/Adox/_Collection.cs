/*
 * Dual COM base interface that Columns, Groups, Indexes, Keys, Procedures, Properties, Tables,
 * Users and Views all extend, giving each one Count, _NewEnum and Refresh.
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
     [Guid("00000512-0000-0010-8000-00AA006D2EA4")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface _Collection
    {
       [Browsable(false)]
       int Count{
       get;
       }
       /// <summary>
       /// The enumerator comes back as an object marshalled from an IUnknown, so callers cast it to
       /// the enumeration interface they need.
       /// </summary>
       [return: MarshalAs(UnmanagedType.IUnknown)]
       object _NewEnum();
       void Refresh();
    }
}
