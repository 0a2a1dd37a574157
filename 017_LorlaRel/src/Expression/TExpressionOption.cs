/*
 * Internal two-value option; eoDefault is 0, so an uninitialized field selects it.
 */
namespace Expression {

	internal enum TExpressionOption : byte
	{
		eoDefault,
		eoAlternate
	}
}
