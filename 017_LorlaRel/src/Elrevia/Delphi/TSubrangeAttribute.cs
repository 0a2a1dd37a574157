/*
 * Empty attribute for enums that serves as the base class of the UInt32 and UInt64 subrange
 * attributes; its nested factory is in turn the base of their factories and the parent they link
 * to.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [AttributeUsage(AttributeTargets.Enum)]
      [TUnitName("Elrevia.Delphi.System")]
      public class TSubrangeAttribute : Attribute
        {
          
          public TSubrangeAttribute()
            {
            }
          
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class SubrangeAttributeFactory : Elrevia.Delphi.ClassRef
            {
              /// <summary>
              /// Read by the derived subrange factories' constructors to set their parent link.
              /// </summary>
              public static Elrevia.Delphi.TSubrangeAttribute.SubrangeAttributeFactory Instance = new Elrevia.Delphi.TSubrangeAttribute.SubrangeAttributeFactory();
              public SubrangeAttributeFactory()
                {
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TSubrangeAttribute).TypeHandle;
                }
              
              public virtual Object Create() // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TSubrangeAttribute();
                  return b;
                }
            }
        }
}
