/*
 * Marker attribute with no data, allowed only on fields by its AttributeUsage; its nested factory
 * records the attribute's type handle and creates new instances on request.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [AttributeUsage(AttributeTargets.Field)]
      [TUnitName("Elrevia.Delphi.System")]
      public class TResourceKeyStringAttribute : Attribute
        {
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class ResourceKeyStringAttributeFactory : Elrevia.Delphi.ClassRef
            {
              /// <summary>
              /// Created once during the nested class's static initialization, so callers share
              /// this single factory object.
              /// </summary>
              public static Elrevia.Delphi.TResourceKeyStringAttribute.ResourceKeyStringAttributeFactory Instance = new Elrevia.Delphi.TResourceKeyStringAttribute.ResourceKeyStringAttributeFactory();
              public ResourceKeyStringAttributeFactory()
                {
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TResourceKeyStringAttribute).TypeHandle;
                }
              
              /// <summary>
              /// Returns the new attribute typed as Object, so callers cast it back.
              /// </summary>
              public virtual Object Create() // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TResourceKeyStringAttribute();
                  return b;
                }
            }
        }
}
