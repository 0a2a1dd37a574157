/*
 * Attribute with no data and no AttributeUsage, so the .NET defaults apply: any target, one per
 * target, inherited by derived members. Its nested factory builds new instances.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [TUnitName("Elrevia.Delphi.System")]
      public class TUniqueTypeModifier : Attribute
        {
          public TUniqueTypeModifier()
            {
            }
          
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class UniqueTypeModifierFactory : Elrevia.Delphi.ClassRef
            {
              public static Elrevia.Delphi.TUniqueTypeModifier.UniqueTypeModifierFactory Instance = new Elrevia.Delphi.TUniqueTypeModifier.UniqueTypeModifierFactory();
              public UniqueTypeModifierFactory()
                {
                  // Stored in the field inherited from ClassRef, tying this factory to the
                  // attribute type.
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TUniqueTypeModifier).TypeHandle;
                }
              
              /// <summary>
              /// Each call returns a fresh instance typed as Object.
              /// </summary>
              public virtual Object Create() // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TUniqueTypeModifier();
                  return b;
                }
            }
        }
}
