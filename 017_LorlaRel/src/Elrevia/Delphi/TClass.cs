using System;
using Elrevia.Delphi;

namespace Elrevia.Delphi
{

/// <summary>
/// Class-reference alias whose original type is always ClassRef.
/// </summary>
public class TClass : TAliasTypeBase
{
	public Type GetOriginalType()
	{
		return typeof(ClassRef);
	}
}

}
