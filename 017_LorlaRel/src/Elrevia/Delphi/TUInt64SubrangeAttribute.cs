/*
 * Enum attribute, derived from TSubrangeAttribute, that stores unsigned 64-bit lower and upper
 * bounds plus a base Type and exposes each through a read-only property. Its nested factory
 * extends the subrange factory, records this type's handle and points its parent link at the
 * shared subrange factory instance.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [AttributeUsage(AttributeTargets.Enum)]
      [TUnitName("Elrevia.Delphi.System")]
      public class TUInt64SubrangeAttribute : TSubrangeAttribute
        {
          
          private ulong minValue;
          
          private ulong maxValue;
          
          private Type baseType;
          /// <summary>
          /// Values are kept as passed, so (0, ulong.MaxValue, typeof(ulong)) gives the full
          /// unsigned 64-bit range; no ordering check is made.
          /// </summary>
          public TUInt64SubrangeAttribute(ulong AMinValue, 
          ulong AMaxValue, 
          Type ABaseType)
            {
              minValue = AMinValue;
              maxValue = AMaxValue;
              baseType = ABaseType;
            }
          [global::System.ComponentModel.Browsable(false)]
          public ulong MinValue
            {
              get
                {
                  ulong b = minValue;
                  return b;
                }
            }
          [global::System.ComponentModel.Browsable(false)]
          public ulong MaxValue
            {
              get
                {
                  ulong b = maxValue;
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
          public class UInt64SubrangeAttributeFactory : Elrevia.Delphi.TSubrangeAttribute.SubrangeAttributeFactory
            {
              /// <summary>
              /// Instance3 leaves the inherited Instance reachable and unhidden; it is built once
              /// during static initialization.
              /// </summary>
              public static Elrevia.Delphi.TUInt64SubrangeAttribute.UInt64SubrangeAttributeFactory Instance3 = new Elrevia.Delphi.TUInt64SubrangeAttribute.UInt64SubrangeAttributeFactory();
              public UInt64SubrangeAttributeFactory()
                {
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TUInt64SubrangeAttribute).TypeHandle;
                  FClassParent = Elrevia.Delphi.TSubrangeAttribute.SubrangeAttributeFactory.Instance;
                }
              
              /// <summary>
              /// Has different parameters from the inherited parameterless Create, so it adds an
              /// overload; calling Create() on this factory still builds a plain
              /// TSubrangeAttribute.
              /// </summary>
              public virtual Object Create(ulong AMinValue, 
              ulong AMaxValue, 
              Type ABaseType) // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TUInt64SubrangeAttribute(AMinValue, AMaxValue, ABaseType);
                  return b;
                }
            }
        }
}
