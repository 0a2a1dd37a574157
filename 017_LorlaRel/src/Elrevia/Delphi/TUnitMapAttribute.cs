/*
 * Assembly-level attribute, allowed more than once per assembly, that pairs a unit name with a
 * symbol list string; both are stored as passed and read through properties. Its nested factory
 * records the type handle and creates instances from the two strings.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [AttributeUsage(AttributeTargets.Assembly,
      AllowMultiple = true)]
      [TUnitName("Elrevia.Delphi.System")]
      public class TUnitMapAttribute : Attribute
        {
          /// <summary>
          /// Internal rather than private, so other code in the same assembly can read or write
          /// these fields directly, bypassing the read-only properties.
          /// </summary>
          internal String unitName;
          
          /// <summary>
          /// Kept as one unparsed string; no splitting into symbols happens here.
          /// </summary>
          internal String symbolList;
          
          public TUnitMapAttribute(String UnitName, 
          String ASymbolList)
            {
              unitName = UnitName;
              symbolList = ASymbolList;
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
          [global::System.ComponentModel.Browsable(false)]
          public String SymbolList
            {
              get
                {
                  String b = symbolList;
                  return b;
                }
            }
          
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class UnitMapAttributeFactory : Elrevia.Delphi.ClassRef
            {
              public static Elrevia.Delphi.TUnitMapAttribute.UnitMapAttributeFactory Instance = new Elrevia.Delphi.TUnitMapAttribute.UnitMapAttributeFactory();
              public UnitMapAttributeFactory()
                {
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TUnitMapAttribute).TypeHandle;
                }
              
              /// <summary>
              /// Arguments go to the constructor in the same order, name first.
              /// </summary>
              public virtual Object Create(String UnitName, 
              String ASymbolList) // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TUnitMapAttribute(UnitName, ASymbolList);
                  return b;
                }
            }
        }
}
