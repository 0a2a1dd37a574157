/*
 * Class-level attribute, limited to one per class, that records a unit name string readable
 * through UnitName. It is itself marked with this attribute naming the System unit, as are the
 * other attributes in this document.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [AttributeUsage(AttributeTargets.Class,
      AllowMultiple = false)]
      [TUnitName("Elrevia.Delphi.System")]
      public class TUnitNameAttribute : Attribute
        {
          /// <summary>
          /// Internal, so code elsewhere in the assembly may change it after construction.
          /// </summary>
          internal String unitName;
          
          /// <summary>
          /// AName is stored unchanged; null or empty strings are accepted.
          /// </summary>
          public TUnitNameAttribute(String AName)
            {
              unitName = AName;
            }
          
          [global::System.ComponentModel.Browsable(false)]
          public String UnitName
            {
              get
                {
                  String b = unitName;
                  return b;
                }
            }
          
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class UnitNameAttributeFactory : Elrevia.Delphi.ClassRef
            {
              public static Elrevia.Delphi.TUnitNameAttribute.UnitNameAttributeFactory Instance = new Elrevia.Delphi.TUnitNameAttribute.UnitNameAttributeFactory();
              public UnitNameAttributeFactory()
                {
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TUnitNameAttribute).TypeHandle;
                }
              
              /// <summary>
              /// Returns the new attribute as Object for the caller to cast.
              /// </summary>
              public virtual Object Create(String AName) // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TUnitNameAttribute(AName);
                  return b;
                }
            }
        }
}
