// The expression parser's operand stack (ax.ValueStack), written from ExpressionParser's calls.
using System.Collections.Generic;

namespace ax
{
  /// <summary>
  ///   Operand stack of ExpressionParser: values, variable tokens and the operator marker that
  ///   delimits an IN list.
  /// </summary>
  public class ValueStack
  {
    private readonly List<Queries.ParamValue> items = new List<Queries.ParamValue>();

    public void PushToken(Queries.ParamValue _token) { items.Add(_token); }

    public void PushValue(object _value)
    {
      Queries.ParamValue token = new Queries.ParamValue();
      token.Kind = TokenKindHolder.TokenKind.Value;
      token.Value = _value;
      items.Add(token);
    }

    public void PushMarker(ItemTypes.ItemRecord _operator) { items.Add(new Queries.ParamValue(_operator)); }

    public Queries.ParamValue PeekToken() { return items[items.Count - 1]; }

    public Queries.ParamValue PopToken()
    {
      Queries.ParamValue token = items[items.Count - 1];
      items.RemoveAt(items.Count - 1);
      return token;
    }

    public bool IsEmpty() { return items.Count == 0; }

    public void Clear() { items.Clear(); }

    public void Destroy() { items.Clear(); }
  }
}
