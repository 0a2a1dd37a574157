/*
 * COM interop view of a column collection that adds to _Collection an indexer taking a VARIANT key
 * and returning _Column, plus Append and Delete.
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
     [Guid("0000061D-0000-0010-8000-00AA006D2EA4")]
    public interface Columns : _Collection
    {
       [Browsable(false)]
       new _Column this[[OleVariant,MarshalAs(UnmanagedType.Struct)] object Item] {
       [return: MarshalAs(UnmanagedType.Interface)]
       get;
       }
       /// <summary>
       /// The type code goes across as a bare uint and the size as an int, so the caller supplies
       /// the COM-side numbers directly.
       /// </summary>
       void Append([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item, [TOleEnum]uint Type_, int DefinedSize);
       void Delete([OleVariant,In,MarshalAs(UnmanagedType.Struct)]object Item);
    }
}
