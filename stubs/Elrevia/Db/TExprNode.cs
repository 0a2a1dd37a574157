// Stand-in for the Delphi DB VCL: the DBCommon unit's TExprNode (Elrevia.Vcl), written from its
// callers TExprParser and TFilterExpr: one node of a parsed filter expression.
using System;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.DBCommon")]
  public class TExprNode : Elrevia.Delphi.TObject
  {
    /// <summary>The node made before this one: TFilterExpr frees its nodes along this chain.</summary>
    public TExprNode FNext;
    public TExprNodeKind FKind;
    public bool FPartial;
    public TCANOperator FOperator;
    [Variant]
    public object FData;
    public TExprNode FLeft;
    public TExprNode FRight;
    public TFieldType FDataType;
    public int FDataSize;
    /// <summary>The arguments of a function or IN list (TExprNode items), else null.</summary>
    public TList FArgs;
    public TExprScopeKind FScopeKind;
  }
}
