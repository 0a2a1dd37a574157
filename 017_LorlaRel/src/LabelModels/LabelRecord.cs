/*
 * Groups five label-related strings in one struct whose memory layout the runtime picks.
 */
using System.Runtime.InteropServices;

namespace LabelModels
{
  [StructLayout(LayoutKind.Auto)]
  internal struct LabelRecord
  {
    public string Label;
    public string Text;
    public string Key;
    public string Prefix;
    public string Suffix;
  }
}
