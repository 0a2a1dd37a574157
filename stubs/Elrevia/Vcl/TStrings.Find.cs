// Stand-in written from its callers (Delphi RTL, compiled into LorlaRel): TStringList.Find with the
// index as a var parameter, the form most of the kernel calls (list.Find(s, ref i)).
namespace Elrevia.Vcl
{
  public static class TStringListFind
  {
    /// <summary>TStringList.Find whose index is passed by reference: on return it holds the
    /// position of the string, or where it would be inserted.</summary>
    public static bool Find(this TStringList _list, string _s, ref int _index)
    {
      return _list.Find(_s, out _index);
    }
  }
}
