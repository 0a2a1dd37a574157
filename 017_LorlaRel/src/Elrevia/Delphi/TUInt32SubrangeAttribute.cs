/*
 * Enum attribute, derived from TSubrangeAttribute, that stores an unsigned 32-bit lower and upper
 * bound and a base Type, all read-only after construction. Its nested factory derives from the
 * subrange factory and links back to it as its parent.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [TUnitName("Elrevia.Delphi.System")]
      [AttributeUsage(AttributeTargets.Enum)]
      public class TUInt32SubrangeAttribute : TSubrangeAttribute
        {
          
          private uint minValue;
          
          private uint maxValue;
          
          private Type baseType;
          /// <summary>
          /// Bounds are stored as given and nothing here compares them. For example, (1, 10,
          /// typeof(uint)) yields MinValue 1 and MaxValue 10, and a reversed pair is kept reversed
          /// as well.
          /// </summary>
          public TUInt32SubrangeAttribute(uint AMinValue, uint AMaxValue, Type ABaseType)
            {
              minValue = AMinValue;
              maxValue = AMaxValue;
              baseType = ABaseType;
            }
          [global::System.ComponentModel.Browsable(false)]
          public uint MinValue
            {
              get
                {
                  uint b = minValue;
                  return b;
                }
            }
          [global::System.ComponentModel.Browsable(false)]
          public uint MaxValue
            {
              get
                {
                  uint b = maxValue;
                  return b;
                }
            }
          [global::System.ComponentModel.Browsable(false)]
          public Type BaseType
            {
              get
                {
                  Type b = baseType;
                  return b;
                }
            }
          
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class UInt32SubrangeAttributeFactory : Elrevia.Delphi.TSubrangeAttribute.SubrangeAttributeFactory
            {
              /// <summary>
              /// Named Instance2 so that it does not hide the inherited static Instance, which
              /// still refers to the plain subrange factory.
              /// </summary>
              public static Elrevia.Delphi.TUInt32SubrangeAttribute.UInt32SubrangeAttributeFactory Instance2 = new Elrevia.Delphi.TUInt32SubrangeAttribute.UInt32SubrangeAttributeFactory();
              public UInt32SubrangeAttributeFactory()
                {
                  // The base constructor has already run and set the handle to TSubrangeAttribute;
                  // this line replaces it with the derived type.
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TUInt32SubrangeAttribute).TypeHandle;
                  FClassParent = Elrevia.Delphi.TSubrangeAttribute.SubrangeAttributeFactory.Instance;
                }
              
              public virtual Object Create(uint AMinValue, uint AMaxValue, Type ABaseType) // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TUInt32SubrangeAttribute(AMinValue, AMaxValue, ABaseType);
                  return b;
                }
            }
        }
}
