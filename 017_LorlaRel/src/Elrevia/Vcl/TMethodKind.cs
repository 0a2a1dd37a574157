/*
 * Ten method kinds, 0 to 9, in Elrevia.Delphi. ClassProcedure and Class are aliases that both
 * equal mkClassProcedure, which is 4.
 */
namespace Elrevia.Delphi {
	public enum TMethodKind : byte {
		mkProcedure = 0x0,
		mkFunction = 0x1,
		mkConstructor = 0x2,
		mkDestructor = 0x3,
		mkClassProcedure = 0x4,
		mkClassFunction = 0x5,
		mkClassConstructor = 0x6,
		mkOperatorOverload = 0x7,
		mkSafeProcedure = 0x8,
		mkSafeFunction = 0x9,
		ClassProcedure = mkClassProcedure,
		Class = mkClassProcedure
	}
}
