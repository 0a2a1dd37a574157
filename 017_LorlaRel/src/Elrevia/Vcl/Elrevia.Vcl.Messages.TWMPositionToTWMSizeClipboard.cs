/*
 * Typed message classes that each wrap a TMessage and expose its WParam and LParam parts as named
 * properties, read and written through accessor methods reached via this (GetWParam,
 * GetLParamLoSmall, SetLParamHWND and the like). An instance is built either empty or from a
 * TMessage whose constructor hands the message to the base class; TWMPosition and TWMSetCursor
 * also accept an explicit cast from TMessage that goes through that constructor. Every class has a
 * static constructor that forces the Elrevia.Vcl.Units.Messages type initializer to run before the
 * class is first used. Each class nests a MetaClass whose static Instance is created in its own
 * type initializer, records the class's type handle and a parent metaclass, and creates instances
 * through two akz overloads. TWMPrint is the one class here that derives from TWMPosition, and its
 * MetaClass takes TWMPosition.MetaClass.Instance as its parent instead of TWMNoParams.tr.cfs.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
    [TUnitName("Elrevia.Vcl.Messages")]
    public partial class TWMPosition : TWMNoParams
    {

        /// <summary>
        /// RunClassConstructor runs a type initializer at most once per type, so repeating this
        /// call in every class below does no extra work after the first. It guarantees
        /// Units.Messages is initialized before any TWMPosition is created or any of its static
        /// members is touched.
        /// </summary>
        static TWMPosition() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        /// <summary>
        /// Parameterless form, used by MetaClass.akz() to build an instance that has no source
        /// message.
        /// </summary>
        public TWMPosition()
            : base()
        {
        }
        /// <summary>
        /// Passes the message to the base constructor, so XPos, YPos and Pos afterwards read the
        /// LParam of that message.
        /// </summary>
        public TWMPosition(TMessage Message)
            : base(Message)
        {
        }

        // <summary>
        // GetSmallPoint gets a TSmallPoint value obtained from the low and
        // high order short integers of the LParam field.
        // </summary>
        protected internal TSmallPoint GetSmallPoint()
        {
            // Pos reads through here, so at the moment of the call Pos.X equals XPos and Pos.Y
            // equals YPos; for example XPos = 10 and YPos = -4 give X = 10, Y = -4.
            TSmallPoint _Result = default(TSmallPoint);
            _Result.X = this.XPos;
            _Result.Y = this.YPos;
            return _Result;
        }

        // <summary>
        // SetSmallPoint sets TSmallPoint packs the specified TSmallPoint
        // into the low and high order short values in the LParam field.
        // </summary>
        protected internal void SetSmallPoint(TSmallPoint Value)
        {
            // Pos assignments arrive here and are split back into the two short setters, so Pos =
            // p has the same effect as XPos = p.X followed by YPos = p.Y.
            this.XPos = Value.X;
            this.YPos = Value.Y;
        }

        /// <summary>
        /// Each cast builds a new wrapper through the message constructor, so casting the same
        /// TMessage twice yields two distinct TWMPosition objects.
        /// </summary>
        public static explicit operator TWMPosition(TMessage Message)
        {
            TWMPosition _Result = new TWMPosition(Message);
            return _Result;
        }

        /// <summary>
        /// X part of Pos as a signed 16-bit value, so it spans -32768 to 32767 and can hold
        /// negative coordinates; it goes through the LParam low-half accessors. Browsable(false)
        /// keeps it, like every property in these classes, out of the designer's property grid.
        /// </summary>
        [Browsable(false)]
        public short XPos
        {
            get
            {
                short _Result = this.GetLParamLoSmall();
                return _Result;
            }
            set
            {
                this.SetLParamLoSmall(value);
            }
        }

        /// <summary>
        /// Y part of Pos, signed like XPos and stored through the LParam high-half accessors, so
        /// XPos and YPos can be set independently while sharing one parameter.
        /// </summary>
        [Browsable(false)]
        public short YPos
        {
            get
            {
                short _Result = this.GetLParamHiSmall();
                return _Result;
            }
            set
            {
                this.SetLParamHiSmall(value);
            }
        }

        /// <summary>
        /// Whole-point view over XPos and YPos, routed through GetSmallPoint and SetSmallPoint
        /// rather than through separate storage.
        /// </summary>
        [Browsable(false)]
        public TSmallPoint Pos
        {
            get
            {
                TSmallPoint _Result = this.GetSmallPoint();
                return _Result;
            }
            set
            {
                this.SetSmallPoint(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass object for TWMPosition, assigned in the static constructor below;
            /// TWMPrint.MetaClass reads it as its parent.
            /// </summary>
            public static TWMPosition.MetaClass Instance;

            /// <summary>
            /// Records which type this metaclass describes and its parent link. TWMPrint.MetaClass
            /// runs this constructor first as its base and then replaces both values with its own.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMPosition).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance is assigned before TWMPosition's type initializer is forced, so it is
            /// already set if that initializer, or anything it starts, reads it.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMPosition.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMPosition).TypeHandle); }

            /// <summary>
            /// Returns a new empty TWMPosition typed as object; callers must cast the result to use
            /// its properties.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMPosition();
                return _Result;
            }

            /// <summary>
            /// Same result as the explicit cast from TMessage, but typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMPosition(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Message wrapper whose only field of its own is PowerEvt, taken from WParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMPower : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before TWMPower is used, as in every class here.
        /// </summary>
        static TWMPower() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMPower()
            : base()
        {
        }
        /// <summary>
        /// Keeps the supplied message for PowerEvt to read from.
        /// </summary>
        public TWMPower(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Returns the nint that GetWParam yields, with no conversion in this class; nint follows
        /// the process width, 32 bits in a 32-bit process and 64 in a 64-bit one.
        /// </summary>
        [Browsable(false)]
        [THandle()]
        public nint PowerEvt
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Created once by the static constructor below and then shared.
            /// </summary>
            public static TWMPower.MetaClass Instance;

            /// <summary>
            /// The parent is TWMNoParams.tr.cfs rather than another metaclass in this file, so
            /// TWMPower hangs directly under that shared parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMPower).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance is set first, then TWMPower's own type initializer is forced, which in turn
            /// forces Units.Messages.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMPower.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMPower).TypeHandle); }

            /// <summary>
            /// Creates an empty TWMPower, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMPower();
                return _Result;
            }

            /// <summary>
            /// Wraps the given message in a new TWMPower, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMPower(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Derives from TWMPosition rather than TWMNoParams, so besides DC and Flags it also carries
    /// the inherited XPos, YPos and Pos.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMPrint : TWMPosition
    {

        /// <summary>
        /// Base-class static constructors are not guaranteed to run before this one, so the
        /// Units.Messages call is repeated here instead of relying on TWMPosition's.
        /// </summary>
        static TWMPrint() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMPrint()
            : base()
        {
        }
        /// <summary>
        /// The message goes up through TWMPosition's constructor to the same base that every other
        /// class uses.
        /// </summary>
        public TWMPrint(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Device-context handle taken from WParam through the HDC-specific accessor and returned
        /// as nint.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint DC
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParamHDC();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParamHDC(value);
            }
        }

        /// <summary>
        /// LParam as the nint that GetLParam returns; the inherited XPos, YPos and Pos also go
        /// through LParam accessors, so assigning Flags and assigning Pos both act on LParam.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Flags
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetLParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetLParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public new class MetaClass : TWMPosition.MetaClass
        {
            /// <summary>
            /// new hides the inherited Instance, so TWMPrint.MetaClass.Instance and
            /// TWMPosition.MetaClass.Instance are two separate objects of different types.
            /// </summary>
            public static new TWMPrint.MetaClass Instance;

            /// <summary>
            /// The TWMPosition.MetaClass constructor runs first and sets the type handle to
            /// TWMPosition and the parent to TWMNoParams.tr.cfs; the two assignments here overwrite
            /// those, leaving the TWMPrint handle with TWMPosition.MetaClass.Instance as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMPrint).TypeHandle;
                // The base constructor call has already triggered TWMPosition.MetaClass's static
                // constructor, which assigns that Instance as its first step.
                this.FClassParent = TWMPosition.MetaClass.Instance;
            }

            /// <summary>
            /// Creating this Instance runs the base metaclass constructor as well, so
            /// TWMPosition.MetaClass is initialized as a side effect before TWMPrint's type
            /// initializer is forced.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMPrint.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMPrint).TypeHandle); }

            /// <summary>
            /// Declared virtual without override, so it hides TWMPosition.MetaClass.akz() instead
            /// of overriding it: a call through a reference typed TWMPosition.MetaClass runs the
            /// base method and yields a TWMPosition, while a call through TWMPrint.MetaClass yields
            /// a TWMPrint.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMPrint();
                return _Result;
            }

            /// <summary>
            /// Hides the base message overload the same way; which object is created depends on the
            /// static type of the metaclass reference used for the call.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMPrint(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Exposes only WParam, as Source; nothing is decoded from LParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMQueryEndSession : TWMNoParams
    {

        /// <summary>
        /// Ensures the Units.Messages initializer has run before this class is used.
        /// </summary>
        static TWMQueryEndSession() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMQueryEndSession()
            : base()
        {
        }
        /// <summary>
        /// Stores the message for Source to read.
        /// </summary>
        public TWMQueryEndSession(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// The nint from GetWParam, handed back as is; any interpretation of its value is left to
        /// the caller.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Source
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Single shared metaclass, created by the static constructor below.
            /// </summary>
            public static TWMQueryEndSession.MetaClass Instance;

            /// <summary>
            /// Parent link is TWMNoParams.tr.cfs, the same as for every class here except TWMPrint.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMQueryEndSession).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Assigns Instance and then forces TWMQueryEndSession's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMQueryEndSession.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMQueryEndSession).TypeHandle); }

            /// <summary>
            /// Creates an empty TWMQueryEndSession, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMQueryEndSession();
                return _Result;
            }

            /// <summary>
            /// Creates a TWMQueryEndSession over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMQueryEndSession(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Wraps a message whose only exposed value is ExitCode, read from WParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMQuit : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMQuit() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMQuit()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that ExitCode reads.
        /// </summary>
        public TWMQuit(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Read and written through GetWParam and SetWParam as nint; for example, setting ExitCode
        /// = 1 and reading it back gives (nint)1.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint ExitCode
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMQuit, assigned once below.
            /// </summary>
            public static TWMQuit.MetaClass Instance;

            /// <summary>
            /// Describes TWMQuit and links to TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMQuit).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance is set before TWMQuit's type initializer is forced.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMQuit.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMQuit).TypeHandle); }

            /// <summary>
            /// New empty TWMQuit, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMQuit();
                return _Result;
            }

            /// <summary>
            /// New TWMQuit over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMQuit(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Exposes WParam under the property name Foramt, with nothing taken from LParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMRenderFormat : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMRenderFormat() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMRenderFormat()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Foramt reads.
        /// </summary>
        public TWMRenderFormat(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// The nint from GetWParam, passed back with no conversion in this class.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Foramt
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMRenderFormat, assigned once below.
            /// </summary>
            public static TWMRenderFormat.MetaClass Instance;

            /// <summary>
            /// Describes TWMRenderFormat with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMRenderFormat).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMRenderFormat's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMRenderFormat.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMRenderFormat).TypeHandle); }

            /// <summary>
            /// New empty TWMRenderFormat, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMRenderFormat();
                return _Result;
            }

            /// <summary>
            /// New TWMRenderFormat over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMRenderFormat(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Splits WParam into two signed 16-bit halves, ScrollCode and Pos, and reads LParam as a
    /// window handle.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMScroll : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMScroll() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMScroll()
            : base()
        {
        }
        /// <summary>
        /// Stores the message whose parameters the three properties decode.
        /// </summary>
        public TWMScroll(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Low half of WParam as a signed short, range -32768 to 32767.
        /// </summary>
        [Browsable(false)]
        public short ScrollCode
        {
            get
            {
                short _Result = this.GetWParamLoSmall();
                return _Result;
            }
            set
            {
                this.SetWParamLoSmall(value);
            }
        }

        /// <summary>
        /// High half of WParam as a signed short; this Pos is a single short, unlike
        /// TWMPosition.Pos, which is a point built from LParam.
        /// </summary>
        [Browsable(false)]
        public short Pos
        {
            get
            {
                short _Result = this.GetWParamHiSmall();
                return _Result;
            }
            set
            {
                this.SetWParamHiSmall(value);
            }
        }

        /// <summary>
        /// Window handle read from LParam through the HWND accessor, as nint.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint ScrollBar
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetLParamHWND();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetLParamHWND(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMScroll, assigned once below.
            /// </summary>
            public static TWMScroll.MetaClass Instance;

            /// <summary>
            /// Describes TWMScroll with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMScroll).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMScroll's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMScroll.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMScroll).TypeHandle); }

            /// <summary>
            /// New empty TWMScroll, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMScroll();
                return _Result;
            }

            /// <summary>
            /// New TWMScroll over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMScroll(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Decodes a window handle from WParam and splits LParam into a signed low half (HitTest) and
    /// an unsigned high half (MouseMsg).
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSetCursor : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSetCursor() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSetCursor()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that the cast below and the properties read from.
        /// </summary>
        public TWMSetCursor(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Like the TWMPosition cast, each use builds a new wrapper through the message
        /// constructor.
        /// </summary>
        public static explicit operator TWMSetCursor(TMessage Message)
        {
            TWMSetCursor _Result = new TWMSetCursor(Message);
            return _Result;
        }

        /// <summary>
        /// Window handle from WParam through the HWND accessor.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint CursorWnd
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParamHWND();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParamHWND(value);
            }
        }

        /// <summary>
        /// Signed short from the low half of LParam, so negative codes such as -2 are
        /// representable.
        /// </summary>
        [Browsable(false)]
        public short HitTest
        {
            get
            {
                short _Result = this.GetLParamLoSmall();
                return _Result;
            }
            set
            {
                this.SetLParamLoSmall(value);
            }
        }

        /// <summary>
        /// Unsigned short from the high half of LParam, range 0 to 65535; the two halves differ in
        /// signedness, so a value copied from HitTest to MouseMsg needs an explicit conversion.
        /// </summary>
        [Browsable(false)]
        public ushort MouseMsg
        {
            get
            {
                ushort _Result = this.GetLParamHi();
                return _Result;
            }
            set
            {
                this.SetLParamHi(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSetCursor, assigned once below.
            /// </summary>
            public static TWMSetCursor.MetaClass Instance;

            /// <summary>
            /// Describes TWMSetCursor with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSetCursor).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSetCursor's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSetCursor.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSetCursor).TypeHandle); }

            /// <summary>
            /// New empty TWMSetCursor, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSetCursor();
                return _Result;
            }

            /// <summary>
            /// New TWMSetCursor over the given message, the same as the explicit cast but typed as
            /// object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSetCursor(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Exposes a single window handle, FocusedWnd, taken from WParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSetFocus : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSetFocus() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSetFocus()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that FocusedWnd reads.
        /// </summary>
        public TWMSetFocus(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Read and written through the WParam HWND accessors as nint.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint FocusedWnd
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParamHWND();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParamHWND(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSetFocus, assigned once below.
            /// </summary>
            public static TWMSetFocus.MetaClass Instance;

            /// <summary>
            /// Describes TWMSetFocus with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSetFocus).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSetFocus's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSetFocus.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSetFocus).TypeHandle); }

            /// <summary>
            /// New empty TWMSetFocus, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSetFocus();
                return _Result;
            }

            /// <summary>
            /// New TWMSetFocus over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSetFocus(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Reads a font handle from WParam and a WordBool from the low half of LParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSetFont : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSetFont() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSetFont()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Font and Redraw read.
        /// </summary>
        public TWMSetFont(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Font handle through the WParam HFONT accessors, as nint.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Font
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParamHFONT();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParamHFONT(value);
            }
        }

        /// <summary>
        /// WordBool taken from the low half of LParam, so the high half plays no part in this
        /// property; compare TWMSetRedraw.Redraw, which returns the whole WParam as nint.
        /// </summary>
        [Browsable(false)]
        public Elrevia.Delphi.WordBool Redraw
        {
            get
            {
                Elrevia.Delphi.WordBool _Result = this.GetLParamLoWordBool();
                return _Result;
            }
            set
            {
                this.SetLParamLoWordBool(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSetFont, assigned once below.
            /// </summary>
            public static TWMSetFont.MetaClass Instance;

            /// <summary>
            /// Describes TWMSetFont with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSetFont).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSetFont's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSetFont.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSetFont).TypeHandle); }

            /// <summary>
            /// New empty TWMSetFont, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSetFont();
                return _Result;
            }

            /// <summary>
            /// New TWMSetFont over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSetFont(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Exposes WParam as Key, with nothing decoded from LParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSetHotKey : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSetHotKey() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSetHotKey()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Key reads.
        /// </summary>
        public TWMSetHotKey(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// The nint from GetWParam, returned without splitting it into halves.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Key
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSetHotKey, assigned once below.
            /// </summary>
            public static TWMSetHotKey.MetaClass Instance;

            /// <summary>
            /// Describes TWMSetHotKey with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSetHotKey).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSetHotKey's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSetHotKey.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSetHotKey).TypeHandle); }

            /// <summary>
            /// New empty TWMSetHotKey, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSetHotKey();
                return _Result;
            }

            /// <summary>
            /// New TWMSetHotKey over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSetHotKey(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Reads a LongBool from WParam and an icon handle from LParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSetIcon : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSetIcon() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSetIcon()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that BigIcon and Icon read.
        /// </summary>
        public TWMSetIcon(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// WParam read as a LongBool through GetWParamBool and written back through SetWParamBool.
        /// </summary>
        [Browsable(false)]
        public Elrevia.Delphi.LongBool BigIcon
        {
            get
            {
                Elrevia.Delphi.LongBool _Result = this.GetWParamBool();
                return _Result;
            }
            set
            {
                this.SetWParamBool(value);
            }
        }

        /// <summary>
        /// Icon handle through the LParam HICON accessors, as nint.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Icon
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetLParamHICON();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetLParamHICON(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSetIcon, assigned once below.
            /// </summary>
            public static TWMSetIcon.MetaClass Instance;

            /// <summary>
            /// Describes TWMSetIcon with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSetIcon).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSetIcon's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSetIcon.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSetIcon).TypeHandle); }

            /// <summary>
            /// New empty TWMSetIcon, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSetIcon();
                return _Result;
            }

            /// <summary>
            /// New TWMSetIcon over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSetIcon(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Exposes WParam as Redraw, kept as an integer rather than a boolean type.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSetRedraw : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSetRedraw() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSetRedraw()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Redraw reads.
        /// </summary>
        public TWMSetRedraw(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Whole WParam as nint, so any zero or nonzero test is left to the caller, unlike
        /// TWMSetFont.Redraw.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Redraw
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSetRedraw, assigned once below.
            /// </summary>
            public static TWMSetRedraw.MetaClass Instance;

            /// <summary>
            /// Describes TWMSetRedraw with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSetRedraw).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSetRedraw's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSetRedraw.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSetRedraw).TypeHandle); }

            /// <summary>
            /// New empty TWMSetRedraw, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSetRedraw();
                return _Result;
            }

            /// <summary>
            /// New TWMSetRedraw over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSetRedraw(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Exposes LParam as a string, Text, with WParam left undecoded.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSetText : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSetText() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSetText()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Text reads.
        /// </summary>
        public TWMSetText(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Converted to and from a .NET string by GetLParamLPSTR and SetLParamLPSTR; this class
        /// adds no handling of its own for null or empty values.
        /// </summary>
        [Browsable(false)]
        public string Text
        {
            get
            {
                string _Result = this.GetLParamLPSTR();
                return _Result;
            }
            set
            {
                this.SetLParamLPSTR(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSetText, assigned once below.
            /// </summary>
            public static TWMSetText.MetaClass Instance;

            /// <summary>
            /// Describes TWMSetText with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSetText).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSetText's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSetText.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSetText).TypeHandle); }

            /// <summary>
            /// New empty TWMSetText, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSetText();
                return _Result;
            }

            /// <summary>
            /// New TWMSetText over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSetText(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Pairs a WParam value, Flag, with an LParam string, Section.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSettingChange : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSettingChange() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSettingChange()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Flag and Section read.
        /// </summary>
        public TWMSettingChange(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// The nint from GetWParam, passed through without conversion.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Flag
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <summary>
        /// Uses the same LPSTR accessors as TWMSetText.Text, so the string conversion behaves the
        /// same in both classes.
        /// </summary>
        [Browsable(false)]
        public string Section
        {
            get
            {
                string _Result = this.GetLParamLPSTR();
                return _Result;
            }
            set
            {
                this.SetLParamLPSTR(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSettingChange, assigned once below.
            /// </summary>
            public static TWMSettingChange.MetaClass Instance;

            /// <summary>
            /// Describes TWMSettingChange with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSettingChange).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSettingChange's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSettingChange.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSettingChange).TypeHandle); }

            /// <summary>
            /// New empty TWMSettingChange, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSettingChange();
                return _Result;
            }

            /// <summary>
            /// New TWMSettingChange over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSettingChange(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Reads a LongBool from WParam and the whole LParam as Status.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMShowWindow : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMShowWindow() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMShowWindow()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Show and Status read.
        /// </summary>
        public TWMShowWindow(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// WParam through the same LongBool accessors as TWMSetIcon.BigIcon.
        /// </summary>
        [Browsable(false)]
        public Elrevia.Delphi.LongBool Show
        {
            get
            {
                Elrevia.Delphi.LongBool _Result = this.GetWParamBool();
                return _Result;
            }
            set
            {
                this.SetWParamBool(value);
            }
        }

        /// <summary>
        /// LParam as the nint from GetLParam, not split into halves.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Status
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetLParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetLParam(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMShowWindow, assigned once below.
            /// </summary>
            public static TWMShowWindow.MetaClass Instance;

            /// <summary>
            /// Describes TWMShowWindow with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMShowWindow).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMShowWindow's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMShowWindow.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMShowWindow).TypeHandle); }

            /// <summary>
            /// New empty TWMShowWindow, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMShowWindow();
                return _Result;
            }

            /// <summary>
            /// New TWMShowWindow over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMShowWindow(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Reads WParam as SizeType and splits LParam into unsigned Width and Height halves.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSize : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSize() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSize()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that the three properties decode.
        /// </summary>
        public TWMSize(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// The nint from GetWParam, passed through without conversion.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint SizeType
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParam();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParam(value);
            }
        }

        /// <summary>
        /// Low half of LParam as an unsigned short, range 0 to 65535; it cannot hold negatives,
        /// unlike TWMPosition.XPos, which reads the same low half as signed.
        /// </summary>
        [Browsable(false)]
        public ushort Width
        {
            get
            {
                ushort _Result = this.GetLParamLo();
                return _Result;
            }
            set
            {
                this.SetLParamLo(value);
            }
        }

        /// <summary>
        /// High half of LParam as an unsigned short, so Width and Height together cover LParam's
        /// two halves, for example Width = 800 and Height = 600.
        /// </summary>
        [Browsable(false)]
        public ushort Height
        {
            get
            {
                ushort _Result = this.GetLParamHi();
                return _Result;
            }
            set
            {
                this.SetLParamHi(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSize, assigned once below.
            /// </summary>
            public static TWMSize.MetaClass Instance;

            /// <summary>
            /// Describes TWMSize with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSize).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSize's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSize.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSize).TypeHandle); }

            /// <summary>
            /// New empty TWMSize, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSize();
                return _Result;
            }

            /// <summary>
            /// New TWMSize over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSize(Message);
                return _Result;
            }
        }
    }

    /// <summary>
    /// Reads a window handle from WParam and a handle-typed value, RC, from LParam.
    /// </summary>
    [TUnitName("Elrevia.Vcl.Messages")]
    public class TWMSizeClipboard : TWMNoParams
    {

        /// <summary>
        /// Forces the Units.Messages initializer before first use.
        /// </summary>
        static TWMSizeClipboard() { RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle); }

        public TWMSizeClipboard()
            : base()
        {
        }
        /// <summary>
        /// Stores the message that Viewer and RC read.
        /// </summary>
        public TWMSizeClipboard(TMessage Message)
            : base(Message)
        {
        }

        /// <summary>
        /// Window handle through the WParam HWND accessors, as nint.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint Viewer
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetWParamHWND();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetWParamHWND(value);
            }
        }

        /// <summary>
        /// Read through GetLParamHandle rather than the plain GetLParam that TWMShowWindow.Status
        /// uses, but returned as nint in the same way.
        /// </summary>
        [THandle()]
        [Browsable(false)]
        public nint RC
        {
            [return: THandle()]
            get
            {
                nint _Result = this.GetLParamHandle();
                return _Result;
            }
            [param: THandle()]
            set
            {
                this.SetLParamHandle(value);
            }
        }

        /// <exclude />
        [CLSCompliant(false), ComVisible(false)]
        public class MetaClass : TWMNoParams.tr
        {
            /// <summary>
            /// Shared metaclass for TWMSizeClipboard, assigned once below.
            /// </summary>
            public static TWMSizeClipboard.MetaClass Instance;

            /// <summary>
            /// Describes TWMSizeClipboard with TWMNoParams.tr.cfs as parent.
            /// </summary>
            public MetaClass()
            {
                this.FInstanceTypeHandle = typeof(TWMSizeClipboard).TypeHandle;
                this.FClassParent = TWMNoParams.tr.cfs;
            }

            /// <summary>
            /// Instance first, then TWMSizeClipboard's type initializer.
            /// </summary>
            static MetaClass() { Instance = new Elrevia.Vcl.TWMSizeClipboard.MetaClass(); RuntimeHelpers.RunClassConstructor(typeof(TWMSizeClipboard).TypeHandle); }

            /// <summary>
            /// New empty TWMSizeClipboard, typed as object.
            /// </summary>
            public virtual object akz()
            {
                object _Result = new TWMSizeClipboard();
                return _Result;
            }

            /// <summary>
            /// New TWMSizeClipboard over the given message, typed as object.
            /// </summary>
            public virtual object akz(TMessage Message)
            {
                object _Result = new TWMSizeClipboard(Message);
                return _Result;
            }
        }
    }
}
