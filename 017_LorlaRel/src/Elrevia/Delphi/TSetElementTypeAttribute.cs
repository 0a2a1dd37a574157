/*
 * Attribute for structs and enums that records a Type, readable through ElementType; a nested
 * factory holds the attribute's type handle and builds instances from a given Type.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [TUnitName("Elrevia.Delphi.System")]
      [AttributeUsage(AttributeTargets.Struct | 
      AttributeTargets.Enum)]
      public class TSetElementTypeAttribute : Attribute
        {
          
          /// <summary>
          /// Holds the constructor argument unchanged, including null if null was passed; nothing
          /// here checks it.
          /// </summary>
          private Type elementType;
          public TSetElementTypeAttribute(Type AElementType)
            {
              elementType = AElementType;
            }
          /// <summary>
          /// Browsable(false) keeps this property out of component designer property lists; it has
          /// no effect on access through reflection.
          /// </summary>
          [global::System.ComponentModel.Browsable(false)]
          public Type ElementType
            {
              get
                {
                  Type b = elementType;
                  return b;
                }
            }
          
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class SetElementTypeAttributeFactory : Elrevia.Delphi.ClassRef
            {
              public static Elrevia.Delphi.TSetElementTypeAttribute.SetElementTypeAttributeFactory Instance = new Elrevia.Delphi.TSetElementTypeAttribute.SetElementTypeAttributeFactory();
              public SetElementTypeAttributeFactory()
                {
                  // The handle is stored in a field inherited from ClassRef.
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TSetElementTypeAttribute).TypeHandle;
                }
              
              public virtual Object Create(Type AElementType) // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TSetElementTypeAttribute(AElementType);
                  return b;
                }
            }
        }
}
