/*
 * Wraps a LOGFONT record and answers style questions from its fields: weight for bold, nonzero
 * flags for italic, underline and strike-out, and the face name as the string form. The nested
 * class reference keeps a single Instance whose Create builds a FontInfo from a given record. Its
 * static constructor forces FontInfo's own static setup, which in turn runs another unit's class
 * constructor. The remaining members forward type inspection, freeing and message dispatch to
 * TObjectHelper.
 */
#pragma warning disable 1574,1584,1591

using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;

namespace FontInfos
{
    internal class FontInfo
    {
        /// <summary>
        /// Set by the constructor; every property reads this record on each call, so replacing it
        /// changes what Bold, Italic and the others report.
        /// </summary>
        internal tagLOGFONT LogFont;

        [CLSCompliant(false), ComVisible(false)]
        public class FontInfoClass : ClassRef
        {

            /// <summary>
            /// Runs once for the type: stores the shared Instance, then forces FontInfo's static
            /// constructor so its dependency is initialized before any Create call.
            /// </summary>
            static FontInfoClass()
            {
               Instance = new FontInfoClass();
               RuntimeHelpers.RunClassConstructor(typeof(FontInfo).TypeHandle);
            }

            public FontInfoClass() : base()
            {
               // Ties this class reference to FontInfo's type handle.
               FInstanceTypeHandle = typeof(FontInfo).TypeHandle;
            }

            public static FontInfoClass Instance;

            public virtual object Create([In] tagLOGFONT _logfont)
            {
              object Result = new FontInfo(_logfont);
              return Result;
            }
        }
        static FontInfo()
        {
           // Forces the class constructor of GisControlLegendFNTWinForm to run before FontInfo is
           // first used.
           RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlLegendFNTWinForm).TypeHandle);
        }

        public FontInfo([In] tagLOGFONT _logfont) : base()
        {
            LogFont = _logfont;
        }

        protected internal bool IsBold()
        {
            // Weight 700 or more counts as bold, so 700 yields true and 400 yields false.
            bool Result = LogFont.lfWeight >= 700;
            return Result;
        }

        protected internal bool IsItalic()
        {
            // Any nonzero value counts as set, so 1 and 255 both read as italic.
            bool Result = LogFont.lfItalic != 0;
            return Result;
        }

        protected internal bool IsUnderline()
        {
            bool Result = LogFont.lfUnderline != 0;
            return Result;
        }

        protected internal bool IsStrikeOut()
        {
            bool Result = LogFont.lfStrikeOut != 0;
            return Result;
        }

        public override string ToString()
        {
            // Returns only the face name; size, weight and style are not part of the string.
            string Result = LogFont.lfFaceName;
            return Result;
        }

       /// <summary>
       /// Hidden from property browsers; the value is recomputed through IsBold on every read.
       /// </summary>
       [Browsable(false)]
        public bool Bold
        {
           get
           {
              return
                    IsBold(                    )
                      ;
           }
        }

       [Browsable(false)]
        public bool Italic
        {
           get
           {
              return
                    IsItalic(                    )
                      ;
           }
        }

       [Browsable(false)]
        public bool Underline
        {
           get
           {
              return
                    IsUnderline(                    )
                      ;
           }
        }

       [Browsable(false)]
        public bool StrikeOut
        {
           get
           {
              return
                    IsStrikeOut(                    )
                      ;
           }
        }

       /// <summary>
       /// The raw character-set byte from the record, passed through without mapping.
       /// </summary>
       [Browsable(false)]
        public byte CharSet
        {
           get
           {
              return
                    LogFont.lfCharSet
                     ;
           }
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
        /// These class-level helpers take the class reference as Self and forward it unchanged to
        /// TObjectHelper, so they need no FontInfo instance.
        /// </summary>
        [TMethodAttribute(4u)]
        public static string GetClassName(FontInfoClass Self)
        {

            return TObjectHelper.ClassName(Self);
        }

        [TMethodAttribute(4u)]
        public static bool IsClassName(FontInfoClass Self, [In] string ClassName)
        {

            return TObjectHelper.ClassNameIs(Self, ClassName);
        }

        [TMethodAttribute(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(FontInfoClass Self)
        {

            return TObjectHelper.ClassParent(Self);
        }

        [TMethodAttribute(4u)]
        public static Type GetClassInfo(FontInfoClass Self)
        {

            return TObjectHelper.ClassInfo(Self);
        }

        [TMethodAttribute(4u)]
        public static bool InheritsFrom(FontInfoClass Self, ClassRef AClass)
        {

            return TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethodAttribute(4u)]
        public static System.Reflection.MemberInfo GetMethodAddress(FontInfoClass Self, [In] string Name)
        {

            return TObjectHelper.MethodAddress(Self, Name);
        }

        [TMethodAttribute(4u)]
        public static string GetMethodName(FontInfoClass Self, System.Reflection.MemberInfo Address)
        {

            return TObjectHelper.MethodName(Self, Address);
        }

        /// <summary>
        /// Looks a field up by name on this instance through TObjectHelper.
        /// </summary>
        public object GetFieldAddress([In] string Name)
        {

            return TObjectHelper.FieldAddress(this, Name);
        }

        public void DispatchMessage(ref object Message)
        {
            // The message is passed by reference, so the handler may replace it.
            TObjectHelper.Dispatch(this, ref Message);
        }
    }
}
