/*
 * Wraps a single string in a struct whose field layout the runtime chooses.
 */
using System.Runtime.InteropServices;

namespace TextModels
{
  [StructLayout(LayoutKind.Auto)]
  internal struct TextHolder2
  {
    public string Text;
  }
}
