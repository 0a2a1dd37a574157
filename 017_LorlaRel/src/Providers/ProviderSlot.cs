/*
 * Struct holding one DbfRecord reference in Provider.
 */
namespace Providers
{
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct ProviderSlot
  {
    public Records3.DbfRecord Provider;

    static ProviderSlot()
    {
    }
  }
}
