// Stand-in for the Delphi VCL runtime (Elrevia.Vcl.Classes): the writer's event that names a
// method it stores, written from its holder (App.ComponentSlots.ComponentSlots2.MethodNameFinder).
// Nothing in these sources raises it.
namespace Elrevia.Vcl
{
  public delegate void TFindMethodNameEvent(TWriter Writer, System.Reflection.MemberInfo AMethod, ref string MethodName);
}
