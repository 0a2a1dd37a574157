/*
 * enField, enConst, enOperator and enFunc as byte ordinals 0 to 3.
 */
namespace Elrevia.Vcl {
	public enum TExprNodeKind : byte {
		enField = 0x0,
		enConst = 0x1,
		enOperator = 0x2,
		enFunc = 0x3
	}
}
