/*
 * Attribute for structs that stores one byte size given at construction and exposes it read-only,
 * with a nested factory that creates instances from that size.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [AttributeUsage(AttributeTargets.Struct)]
      [TUnitName("Elrevia.Delphi.System")]
      public class TShortStringAttribute : Attribute
        {
          
          /// <summary>
          /// Being a byte, the value is limited to 0 through 255 by its type, and the constructor
          /// accepts any of them.
          /// </summary>
          private byte size;
          public TShortStringAttribute(byte Size)
            {
              size = Size;
            }
          [global::System.ComponentModel.Browsable(false)]
          public byte Size
            {
              get
                {
                  byte b = size;
                  return b;
                }
            }
          
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class ShortStringAttributeFactory : Elrevia.Delphi.ClassRef
            {
              public static Elrevia.Delphi.TShortStringAttribute.ShortStringAttributeFactory Instance = new Elrevia.Delphi.TShortStringAttribute.ShortStringAttributeFactory();
              public ShortStringAttributeFactory()
                {
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TShortStringAttribute).TypeHandle;
                }
              
              /// <summary>
              /// Passes Size straight to the constructor and returns the attribute typed as Object,
              /// so callers cast it to TShortStringAttribute.
              /// </summary>
              public virtual Object Create(byte Size) // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TShortStringAttribute(Size);
                  return b;
                }
            }
        }
}
