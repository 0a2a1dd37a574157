// The token kinds, operator ranks and token values of the expression parser (ExpressionEngine,
// Stacks.ItemStack, VclObjectLists.ObjectList), written from the code that uses them.
using System;

namespace ItemTypes
{
  /// <summary>
  ///   Operators and brackets of an expression. PushOperator compares their ordinals as ranks,
  ///   higher binding tighter: brackets lowest, then OR, AND, NOT, the comparisons, + and -,
  ///   * and /, the unary signs. Within a level the left operator ranks lower (Add before
  ///   Subtract, Multiply before Divide), so a - b + c is reduced as (a - b) + c.
  /// </summary>
  public enum ItemRecord : byte
  {
    None,
    Begin,
    End,
    ParClose,
    ParOpen,
    Or,
    And,
    Not,
    Equal,
    NotEqual,
    Less,
    LessEqual,
    Greater,
    GreaterEqual,
    Like,
    In,
    Between,
    Add,
    Subtract,
    Multiply,
    Divide,
    UnaryMinus,
    UnaryPlus
  }
}

/// <summary>The kinds of the parser's tokens.</summary>
public static class TokenKindHolder
{
  public enum TokenKind : byte
  {
    Value,
    Variable,
    Pattern,
    Operator
  }
}

namespace Queries
{
  /// <summary>
  ///   A token of a parsed expression (a value, a variable index, a pattern index or an
  ///   operator's ordinal), or a variable's binding: its field position (-1 until bound) and value.
  /// </summary>
  public class ParamValue
  {
    public TokenKindHolder.TokenKind Kind;
    public object Value;
    public int Position;

    public ParamValue() { }

    public ParamValue(ParamValue _source)
    {
      Kind = _source.Kind;
      Value = _source.Value;
      Position = _source.Position;
    }

    public ParamValue(ItemTypes.ItemRecord _operator)
    {
      Kind = TokenKindHolder.TokenKind.Operator;
      Value = (int)_operator;
    }

    public void Destroy() { Value = null; }
  }
}
