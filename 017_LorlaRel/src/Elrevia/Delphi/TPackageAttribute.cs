/*
 * Attribute that keeps a package flag value and a file name, with a nested factory object that
 * builds instances through a virtual Create. The constructor reduces the raw int flags through a
 * helper before storing them, and both values are then exposed read-only.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
      [TUnitName("Elrevia.Delphi.System")]
      public class TPackageAttribute : Attribute
        {
          /// <summary>
          /// Set once in the constructor; no member changes it afterwards.
          /// </summary>
          private TPackageFlags flags;
          
          private String dcpFileName;
          public TPackageAttribute(int flags, [In] String dcpFileName)
            {
              // The int is reinterpreted as uint and passed to the System unit helper together
              // with the constant arguments. The result is narrowed to a byte, keeping only its
              // low eight bits, before the cast to TPackageFlags.
              this.flags = (TPackageFlags)(byte)Elrevia.Delphi.Units.System.bcg((uint)flags, 1, 0, 4, 0);
              this.dcpFileName = dcpFileName;
            }
          
          [global::System.ComponentModel.Browsable(false)]
          public TPackageFlags Flags
            {
              get
                {
                  TPackageFlags b = flags;
                  return b;
                }
            }
          [global::System.ComponentModel.Browsable(false)]
          public String DcpFileName
            {
              get
                {
                  String b = dcpFileName;
                  return b;
                }
            }
          [ComVisible(false)]
          [CLSCompliant(false)]
          public class PackageAttributeFactory : Elrevia.Delphi.ClassRef
            {
              public static Elrevia.Delphi.TPackageAttribute.PackageAttributeFactory Instance = new Elrevia.Delphi.TPackageAttribute.PackageAttributeFactory();
              public PackageAttributeFactory()
                {
                  FInstanceTypeHandle = typeof(Elrevia.Delphi.TPackageAttribute).TypeHandle;
                }
              
              public virtual Object Create(int flags, [In] String dcpFileName) // CreateInstance
                {
                  Object b = new Elrevia.Delphi.TPackageAttribute(flags, dcpFileName);
                  return b;
                }
            }
        }
}
