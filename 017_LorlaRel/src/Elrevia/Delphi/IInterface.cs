/*
 * Aliases IInterface to object, which both the attribute and GetImplType report.
 */
using System;
using Elrevia.Delphi;

namespace Elrevia.Delphi
{

[TAlias(typeof(object))]
public class IInterface : TUniqueTypeModifier
{
	public static Type GetImplType()
	{
		return typeof(object);
	}
}

}
