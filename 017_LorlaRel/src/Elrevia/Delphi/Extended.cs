/*
 * Aliases Extended to double, which both the attribute and GetImplType report.
 */
using System;
using Elrevia.Delphi;

namespace Elrevia.Delphi
{

[TAlias(typeof(double))]
public class Extended : TUniqueTypeModifier
{
	public static Type GetImplType()
	{
		return typeof(double);
	}
}

}
