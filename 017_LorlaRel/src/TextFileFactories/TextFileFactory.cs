/*
 * Opens and closes a Text record's reader or writer for its file, choosing by mode codes. Open
 * acts only when the record's current mode passes a range check. Mode 55217 gets a StreamReader on
 * the Ansi encoding with byte-order-mark detection. A mode containing every bit of 55218 gets a
 * StreamWriter, which appends when the mode is 55219. Close releases whichever stream is present,
 * clears both and sets the mode to 55216. Both methods return 0 on every path shown.
 */
#pragma warning disable 1574,1584,1591

using System;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace TextFileFactories
{
    internal class TextFileFactory : ITextDeviceFactory
    {

        [CLSCompliant(false), ComVisible(false)]
        public class TextFileFactoryClass : ClassRef
        {

            static TextFileFactoryClass()
            {
               Instance = new TextFileFactoryClass();
               RuntimeHelpers.RunClassConstructor(typeof(TextFileFactory).TypeHandle);
            }

            public TextFileFactoryClass() : base()
            {
                FInstanceTypeHandle = typeof(TextFileFactory).TypeHandle;
            }

            public static TextFileFactoryClass Instance;

            public virtual object Create()
            {
              object Result = new TextFileFactory();
              return Result;
            }
        }
        static TextFileFactory()
        {
           RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
        }

        public TextFileFactory() : base()
        {
        }

        public int Open(Text Text, ushort Mode)
        {
            int Result = 0;
            // The block runs only when Text.Mode minus 55217 is at most 2. For example, a current
            // mode of 55217 gives 0 and passes, while 55220 gives 3, so nothing happens and 0 is
            // returned with the record unchanged.
            if (Text.Mode - 55217 <= 2)
              {
               if (Mode == 55217)
                 {
                  // Reads with the Ansi encoding unless a byte-order mark at the start of the file
                  // selects another encoding.
                  Text.Reader = new StreamReader(Text.Filename, Elrevia.Delphi.Units.System.AnsiEncoding, true);
                  Text.Writer = null;
                 }
               else if ((Mode & 55218) == 55218)
                      {
                       // 55219 has every bit of 55218, so both codes reach this line. The writer
                       // appends to an existing file for 55219 and overwrites it for 55218.
                       Text.Writer = new StreamWriter(Text.Filename, Mode == 55219);
                       Text.Reader = null;
                      }
               // Result is still 0 here, so the new mode is recorded whenever the range check
               // passed, even if neither branch opened a stream.
               if (Result == 0)
                  Text.Mode = Mode;
              }
            return Result;
        }

        public int Close(Text Text)
        {
            // Each side is closed only if present, so Close works on a record opened for reading,
            // for writing, or not at all.
            if (Text.Reader != null)
               ((StreamReader)(object) Text.Reader).BaseStream.Close();
            if (Text.Writer != null)
               ((StreamWriter)(object) Text.Writer).Close();
            // Both references are cleared and the mode is reset to 55216 whatever was open, so the
            // record no longer points at either stream.
            Text.Reader = null;
            Text.Writer = null;
            Text.Mode = 55216;
            int Result = 0;
            return Result;
        }

        public void Destroy()
        {
            // Release goes through TObjectHelper.Free; the class defines no finalizer.
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef GetClassType()
        {
          return TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// Class-level helpers forward the class reference to TObjectHelper and need no instance.
        /// </summary>
        [TMethodAttribute(4u)]
        public static string GetClassName(TextFileFactoryClass Self)
        {

            return TObjectHelper.ClassName(Self);
        }

        [TMethodAttribute(4u)]
        public static bool IsClassName(TextFileFactoryClass Self, [In] string ClassName)
        {

            return TObjectHelper.ClassNameIs(Self, ClassName);
        }

        [TMethodAttribute(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(TextFileFactoryClass Self)
        {

            return TObjectHelper.ClassParent(Self);
        }

        [TMethodAttribute(4u)]
        public static Type GetClassInfo(TextFileFactoryClass Self)
        {

            return TObjectHelper.ClassInfo(Self);
        }

        [TMethodAttribute(4u)]
        public static bool InheritsFrom(TextFileFactoryClass Self, ClassRef AClass)
        {

            return TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethodAttribute(4u)]
        public static System.Reflection.MemberInfo GetMethodAddress(TextFileFactoryClass Self, [In] string Name)
        {

            return TObjectHelper.MethodAddress(Self, Name);
        }

        [TMethodAttribute(4u)]
        public static string GetMethodName(TextFileFactoryClass Self, System.Reflection.MemberInfo Address)
        {

            return TObjectHelper.MethodName(Self, Address);
        }

        public object GetFieldAddress([In] string Name)
        {

            return TObjectHelper.FieldAddress(this, Name);
        }

        public void DispatchMessage(ref object Message)
        {
            TObjectHelper.Dispatch(this, ref Message);
        }
    }
}
