/*
 * Holds pen and brush settings for a symbol, plus a version and a tag, and moves them to and from
 * a TStream as seven integers. SaveStyle writes Version, brush color, brush style, pen color, pen
 * width, pen style and Tag in that order. LoadStyle reads them back in the same order, so the two
 * methods must change together. The nested class reference provides a single Instance whose Create
 * builds an empty style. The static constructor first forces the GisSymbol unit's class
 * constructor.
 */
#pragma warning disable 1574,1584,1591

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using LorlaRel.NDK;

namespace SymbolStyles
{
    internal class SymbolStyle
    {
        public int Version;

        public TColor BrushColor;

        public TGIS_BrushStyle BrushStyle;

        public TColor PenColor;

        public int PenWidth;

        public TGIS_PenStyle PenStyle;

        public int Tag;

        [CLSCompliant(false), ComVisible(false)]
        public class SymbolStyleClass : ClassRef
        {

            static SymbolStyleClass()
            {
               Instance = new SymbolStyleClass();
               RuntimeHelpers.RunClassConstructor(typeof(SymbolStyle).TypeHandle);
            }

            public SymbolStyleClass() : base()
            {
               FInstanceTypeHandle = typeof(SymbolStyle).TypeHandle;
            }

            public static SymbolStyleClass Instance;

            /// <summary>
            /// Uses the parameterless constructor, so every field starts at its type's default
            /// until LoadStyle or a direct assignment fills it.
            /// </summary>
            public virtual object Create()
            {
              object Result = new SymbolStyle();
              return Result;
            }
        }
        static SymbolStyle()
        {
           RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSymbol).TypeHandle);
        }

        /// <summary>
        /// Result is a running total of the Read return values. The first read assigns it, and each
        /// later read adds to it.
        /// </summary>
        public int LoadStyle(TStream Stream)
        {
            int Result = 0;
            Result = Stream.Read(ref Version);
            // One scratch integer is reused for every field that needs a cast, so each cast must
            // finish before the next read overwrites it.
            int value = default;
            Result = Result + Stream.Read(ref value);
            BrushColor = (TColor)value;
            Result = Result + Stream.Read(ref value);
            // If converting the stored value to a brush style throws, the catch substitutes a
            // solid brush and loading continues with the pen color.
            try
            { BrushStyle = (TGIS_BrushStyle)((byte)value); }
            catch (Exception ex)
            {
              // Unwraps a non-CLS exception so that baf holds the thrown object itself. baf is set
              // only while the fallback is applied and is null again afterwards.
              object exception = ex is RuntimeWrappedException ? (ex as RuntimeWrappedException).WrappedException : ex;
              Elrevia.Delphi.Units.System.baf = exception;
              BrushStyle = TGIS_BrushStyle.gisBsSolid;
              Elrevia.Delphi.Units.System.baf = null;
            }
            Result = Result + Stream.Read(ref value);
            PenColor = (TColor)value;
            // PenWidth is read straight into its field with no conversion.
            Result = Result + Stream.Read(ref PenWidth);
            Result = Result + Stream.Read(ref value);
            try
            { PenStyle = (TGIS_PenStyle)((byte)value); }
            catch (Exception ex)
            {
              object exception = ex is RuntimeWrappedException ? (ex as RuntimeWrappedException).WrappedException : ex;
              Elrevia.Delphi.Units.System.baf = exception;
              PenStyle = TGIS_PenStyle.gisPsSolid;
              Elrevia.Delphi.Units.System.baf = null;
            }
            // Tag is the last of the seven reads, and its result is added like the others.
            Result = Result + Stream.Read(ref Tag);
            return Result;
        }

        /// <summary>
        /// Writes the same seven integers that LoadStyle reads, in the same order. Result is never
        /// changed, so this returns 0 whatever the writes did.
        /// </summary>
        public int SaveStyle(TStream Stream)
        {
            int Result = 0;
            Stream.Write(Version);
            Stream.Write((int)BrushColor);
            // Styles go out as their byte value widened to int, matching LoadStyle, which narrows
            // the read int back through byte.
            Stream.Write((int)(byte)BrushStyle);
            Stream.Write((int)PenColor);
            Stream.Write(PenWidth);
            Stream.Write((int)(byte)PenStyle);
            Stream.Write(Tag);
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
        public static string GetClassName(SymbolStyleClass Self)
        {

            return TObjectHelper.ClassName(Self);
        }

        [TMethodAttribute(4u)]
        public static bool IsClassName(SymbolStyleClass Self, [In] string ClassName)
        {

            return TObjectHelper.ClassNameIs(Self, ClassName);
        }

        [TMethodAttribute(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(SymbolStyleClass Self)
        {

            return TObjectHelper.ClassParent(Self);
        }

        [TMethodAttribute(4u)]
        public static Type GetClassInfo(SymbolStyleClass Self)
        {

            return TObjectHelper.ClassInfo(Self);
        }

        [TMethodAttribute(4u)]
        public static bool InheritsFrom(SymbolStyleClass Self, ClassRef AClass)
        {

            return TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethodAttribute(4u)]
        public static System.Reflection.MemberInfo GetMethodAddress(SymbolStyleClass Self, [In] string Name)
        {

            return TObjectHelper.MethodAddress(Self, Name);
        }

        [TMethodAttribute(4u)]
        public static string GetMethodName(SymbolStyleClass Self, System.Reflection.MemberInfo Address)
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
