// Stand-in for the Delphi VCL runtime: the Consts unit (Elrevia.Vcl.Units), the VCL's
// resource-string unit beside RTLConsts and SysConst, written from its callers (the graphics
// classes and the graphic format list look their strings up in it by name at run time).
namespace Elrevia.Vcl.Units
{
  public sealed class Consts
  {
  }
}
