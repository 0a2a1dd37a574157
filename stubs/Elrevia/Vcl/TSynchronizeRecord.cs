// Stand-in for the Delphi VCL runtime (Elrevia.Vcl.Classes): TSynchronizeRecord, the record a
// thread hands to Synchronize, written from its caller (App.Threading.SyncRecord.Sync). No
// field of it is read in these sources.
namespace Elrevia.Vcl
{
  public struct TSynchronizeRecord
  {
  }
}
