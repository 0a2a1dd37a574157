// Stand-in for the Delphi DB VCL (unit DBCommon), written from TFilterExpr: the node classes of the
// CAN filter expression that TFilterExpr writes into the filter buffer, each stored as a 32-bit value
// before the node's operator. The values are those of the CAN expression format the buffer follows
// (its header carries version 2, DBCommon.CANEXPRVERSION).
namespace Elrevia.Vcl
{
  public enum NODEClass
  {
    nodeUNARY = 1,
    nodeBINARY = 2,
    nodeCOMPARE = 3,
    nodeFIELD = 4,
    nodeCONST = 5,
    nodeFUNC = 10,
    nodeLISTELEM = 11
  }
}
