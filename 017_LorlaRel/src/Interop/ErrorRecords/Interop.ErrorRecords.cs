/*
 * Holds an Error together with a _Recordset; Auto layout leaves field order to the runtime.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace Interop.ErrorRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct ErrorRecordset
  {
    public Error Error;
    public _Recordset Recordset;
  }
}
