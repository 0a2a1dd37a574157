// Stand-in for the Delphi runtime (the 'as' cast of TObjectHelper), written from its callers in 017_LorlaRel.
using System;

namespace Elrevia.Delphi
{
    public partial class TObjectHelper
    {
        /// <summary>Delphi's 'as': nil stays nil, an instance of the type passes, anything else raises.</summary>
        public static object As(object Self, Type AType, object AErrorClass)
        {
            if (Self == null || AType.IsInstanceOfType(Self)) return Self;
            throw new InvalidCastException("Invalid class typecast: " + Self.GetType().FullName + " as " + AType.FullName);
        }
    }
}
