/*
 * Wraps a raw window message record in typed views, one class per message kind. Each property
 * reads or writes a slice of the message's WParam or LParam, or a structure that LParam points to.
 * The slices come through accessors inherited from the base class. Most views derive from
 * TWMNoParams, which derives from TMessageCracker; TWMMouseWheel derives from TWMPosition. Each
 * view nests a Meta class whose static Instance links to a parent entry through FClassParent and
 * whose CreateInstance overloads build the view with or without a message. Static constructors
 * make the Elrevia.Vcl.Units.Messages type and each view type initialise before either is used.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Diagnostics.CodeAnalysis;
using Elrevia.Delphi;

namespace /* Messages */ Elrevia.Vcl
{
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMouseWheel : TWMPosition
	{
		
		/// <summary>
		/// Forces the Elrevia.Vcl.Units.Messages static constructor to run before this class is
		/// first touched; RunClassConstructor does nothing further once that constructor has run,
		/// so every view here can safely repeat the call.
		/// </summary>
		static 
		TWMMouseWheel()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		/// <summary>
		/// Parameterless form, the one built by the meta class's CreateInstance() overload.
		/// </summary>
		public TWMMouseWheel()
			:
			base()
		{
		} // ctor

		/// <summary>
		/// Hands the message to the base class, whose accessors every property below reads and
		/// writes through.
		/// </summary>
		public TWMMouseWheel(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		public short Keys
		{
			// Keys comes from one half of WParam and WheelDelta from the other, so both share the
			// single WParam value of the wrapped message.
			get
			{
				short _Result = GetWParamLoSmall();
				return _Result;
			}
			
			// Writes go back into the message's WParam through the base accessor, so the change is
			// seen by anything else reading that message through this view.
			[param: In] set
			{
				SetWParamLoSmall(value);
			}
		}

		/// <summary>
		/// WheelDelta is a signed short, so movement in one direction comes back as a negative
		/// value rather than a large unsigned one.
		/// </summary>
		[Browsable(false)]
		// TWMMouseWheel.WheelDelta
		public short WheelDelta
		{
			get
			{
				short _Result = GetWParamHiSmall();
				return _Result;
			}
			
			[param: In] set
			{
				SetWParamHiSmall(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMMouseWheel; unlike the other entries in this file, its parent link is
        /// taken from TWMPosition's meta class, not from MetaTWMNoParams.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMMouseWheel Support Class
		public class MetaTWMMouseWheel : TWMPosition.tz
		{
            /// <summary>
            /// The new modifier hides the base meta class's Instance, so each meta type has its own
            /// singleton; it is filled only by the static constructor below, and reading it from
            /// outside runs that constructor first.
            /// </summary>
            public static new MetaTWMMouseWheel Instance;
            
			public MetaTWMMouseWheel()
				:
				base()
			{
		        // Records the runtime type this meta entry describes in a field inherited from the
		        // base meta class.
		        this.FInstanceTypeHandle = typeof(TWMMouseWheel).TypeHandle;
                // Parent link read from TWMPosition.tz.cga; walking FClassParent from here goes up
                // that chain.
                this.FClassParent = TWMPosition.tz.cga;
			}

            /// <summary>
            /// Instance is assigned before the view's static constructor is forced, so Instance is
            /// already set while that constructor, and the unit initialisation it triggers, runs.
            /// </summary>
            static MetaTWMMouseWheel()
            {
                Instance = new TWMMouseWheel.MetaTWMMouseWheel();
                RuntimeHelpers.RunClassConstructor(typeof(TWMMouseWheel).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMMouseWheel();
				return _Result;
			}

			/// <summary>
			/// Same as the parameterless overload, but the view wraps the given message, so its
			/// properties reflect that message's parameters.
			/// </summary>
			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMMouseWheel(Message);
				return _Result;
			}
		}
		#endregion TWMMouseWheel Support Class

    }

    #endregion

	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMoving : TWMNoParams
	{
		
		/// <summary>
		/// Forces the Elrevia.Vcl.Units.Messages static constructor to run first, the same as the
		/// other views here.
		/// </summary>
		static 
		TWMMoving()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMMoving()
			:
			base()
		{
		} // ctor

		public TWMMoving(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Methods
		protected internal TRect GetRect()
		{
			// Copies a TRect out of the memory LParam points to; each call reads that memory anew,
			// so DragRect reflects later changes to it. LParam must point to a readable TRect for
			// this to succeed.
			TRect _Result = ((TRect) (System.Runtime.InteropServices.Marshal.PtrToStructure(this.LParam, typeof(TRect))));
			return _Result;
		}

		protected internal void SetRect([In] TRect Value)
		{
			// Writes Value into the memory behind OriginalMessage.LParam; passing false to
			// StructureToPtr overwrites that memory without first freeing anything its old
			// contents referred to.
			System.Runtime.InteropServices.Marshal.StructureToPtr(Value, this.OriginalMessage.LParam, false);
		}


		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr Edge
		{
			// The whole WParam is returned as a pointer-sized value, with no splitting into
			// halves.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParam();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParam(value);
			}
		}

		/// <summary>
		/// The rectangle lives in the memory LParam points to, not in the message record itself.
		/// Changing a field of a value read from DragRect has no effect there until the whole value
		/// is assigned back through the setter.
		/// </summary>
		[Browsable(false)]
		public TRect DragRect
		{
			get
			{
				TRect _Result = GetRect();
				return _Result;
			}
			
			[param: In] set
			{
				SetRect(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMMoving; reading MetaTWMNoParams.Instance in the constructor first runs
        /// that class's static constructor if needed, so the parent link is set when it is read.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMMoving Support Class
		public class MetaTWMMoving : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMMoving Instance;
            
			/// <summary>
			/// The base constructor runs first; the two fields are set afterwards, so they hold
			/// this entry's values and not the base's.
			/// </summary>
			public MetaTWMMoving()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMMoving).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            /// <summary>
            /// Sets Instance, then forces TWMMoving's own static constructor, in the same order as
            /// every other meta class in this file.
            /// </summary>
            static MetaTWMMoving()
            {
                Instance = new TWMMoving.MetaTWMMoving();
                RuntimeHelpers.RunClassConstructor(typeof(TWMMoving).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMMoving();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMMoving(Message);
				return _Result;
			}
		}
		#endregion TWMMoving Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNCActivate : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNCActivate is first
		/// used.
		/// </summary>
		static 
		TWMNCActivate()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNCActivate()
			:
			base()
		{
		} // ctor

		public TWMNCActivate(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		public LongBool Active
		{
			// The whole WParam is read as a LongBool through the base accessor, so Active and the
			// raw WParam are one value seen two ways.
			get
			{
				LongBool _Result = GetWParamBool();
				return _Result;
			}
			
			[param: In] set
			{
				SetWParamBool(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNCActivate; its parent link is MetaTWMNoParams.Instance.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNCActivate Support Class
		public class MetaTWMNCActivate : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNCActivate Instance;
            
			public MetaTWMNCActivate()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNCActivate).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNCActivate()
            {
                Instance = new TWMNCActivate.MetaTWMNCActivate();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNCActivate).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNCActivate();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNCActivate(Message);
				return _Result;
			}
		}
		#endregion TWMNCActivate Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNCCalcSize : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNCCalcSize is first
		/// used.
		/// </summary>
		static 
		TWMNCCalcSize()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNCCalcSize()
			:
			base()
		{
		} // ctor

		public TWMNCCalcSize(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Methods
		protected internal tagNCCALCSIZE_PARAMS GetNCCalcSizeParams()
		{
			// Starts from a default structure so that, in the short form below, every field except
			// rgrc0 keeps its default value.
			tagNCCALCSIZE_PARAMS _Result = new tagNCCALCSIZE_PARAMS();
			// The branch is chosen on each call. With CalcValidRects set, LParam is read as a full
			// tagNCCALCSIZE_PARAMS. Otherwise a single TRect is read from LParam into rgrc0 only.
			// For example, with CalcValidRects false, rgrc1 in the result is just the default
			// value.
			if (this.CalcValidRects != false)
			{
				_Result = ((tagNCCALCSIZE_PARAMS) (System.Runtime.InteropServices.Marshal.PtrToStructure(this.LParam, typeof(tagNCCALCSIZE_PARAMS))));
			}
			else
				_Result.rgrc0 = ((TRect) (System.Runtime.InteropServices.Marshal.PtrToStructure(this.LParam, typeof(TRect))));
			return _Result;
		}

		/// <summary>
		/// Mirrors the getter: the whole structure is written only when CalcValidRects is set;
		/// otherwise only rgrc0 goes back. With CalcValidRects false, an edit to rgrc1 is dropped.
		/// </summary>
		protected internal void SetNCCalcSizeParams(tagNCCALCSIZE_PARAMS Value)
		{
			// The flag is checked at write time, so CalcValidRects must hold the intended value
			// before CalcSize_Params is assigned; changing it between a read and a write changes
			// how much memory is written.
			if (this.CalcValidRects != false)
			{
				System.Runtime.InteropServices.Marshal.StructureToPtr(Value, this.OriginalMessage.LParam, false);
			}
			else
				System.Runtime.InteropServices.Marshal.StructureToPtr(Value.rgrc0, this.OriginalMessage.LParam, false);
		}


		// Properties
		[Browsable(false)]
		public LongBool CalcValidRects
		{
			// The whole WParam read as a LongBool; this one value decides how much memory the
			// CalcSize_Params getter and setter touch.
			get
			{
				LongBool _Result = GetWParamBool();
				return _Result;
			}
			
			[param: In] set
			{
				SetWParamBool(value);
			}
		}

		/// <summary>
		/// Each get builds a new structure from LParam's memory, so edits to the returned value
		/// reach the message only when the whole value is assigned back.
		/// </summary>
		[Browsable(false)]
		public tagNCCALCSIZE_PARAMS CalcSize_Params
		{
			get
			{
				tagNCCALCSIZE_PARAMS _Result = GetNCCalcSizeParams();
				return _Result;
			}
			
			set
			{
				SetNCCalcSizeParams(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNCCalcSize, linked to MetaTWMNoParams.Instance like the other
        /// TWMNoParams descendants.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNCCalcSize Support Class
		public class MetaTWMNCCalcSize : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNCCalcSize Instance;
            
			public MetaTWMNCCalcSize()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNCCalcSize).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNCCalcSize()
            {
                Instance = new TWMNCCalcSize.MetaTWMNCCalcSize();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNCCalcSize).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNCCalcSize();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNCCalcSize(Message);
				return _Result;
			}
		}
		#endregion TWMNCCalcSize Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNCCreate : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNCCreate is first used.
		/// </summary>
		static 
		TWMNCCreate()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNCCreate()
			:
			base()
		{
		} // ctor

		public TWMNCCreate(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Methods
		protected internal tagCREATESTRUCT GetCreateStruct()
		{
			// Copies a tagCREATESTRUCT from the memory LParam points to; the result is built anew
			// on each call.
			tagCREATESTRUCT _Result = ((tagCREATESTRUCT) (System.Runtime.InteropServices.Marshal.PtrToStructure(this.LParam, typeof(tagCREATESTRUCT))));
			return _Result;
		}

		protected internal void SetCreateStruct([In] tagCREATESTRUCT Value)
		{
			// Writes the structure back over OriginalMessage.LParam's memory without freeing what
			// the old contents referred to, as the false argument requires.
			System.Runtime.InteropServices.Marshal.StructureToPtr(Value, this.OriginalMessage.LParam, false);
		}


		// Properties
		[Browsable(false)]
		public tagCREATESTRUCT CreateStruct
		{
			// Read and write go through the two methods above, so a changed field takes effect
			// only when the whole structure is assigned back.
			get
			{
				tagCREATESTRUCT _Result = GetCreateStruct();
				return _Result;
			}
			
			[param: In] set
			{
				SetCreateStruct(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNCCreate; its CreateInstance overloads build TWMNCCreate views.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNCCreate Support Class
		public class MetaTWMNCCreate : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNCCreate Instance;
            
			public MetaTWMNCCreate()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNCCreate).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNCCreate()
            {
                Instance = new TWMNCCreate.MetaTWMNCCreate();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNCCreate).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNCCreate();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNCCreate(Message);
				return _Result;
			}
		}
		#endregion TWMNCCreate Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNCHitMessage : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNCHitMessage is first
		/// used.
		/// </summary>
		static 
		TWMNCHitMessage()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNCHitMessage()
			:
			base()
		{
		} // ctor

		public TWMNCHitMessage(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr HitTest
		{
			// HitTest is the whole WParam as a pointer-sized value.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParam();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParam(value);
			}
		}

		[Browsable(false)]
		public short XCursor
		{
			// XCursor and YCursor split LParam into two signed shorts, one half each, so a
			// negative coordinate reads as negative rather than as a large positive number.
			get
			{
				short _Result = GetLParamLoSmall();
				return _Result;
			}
			
			[param: In] set
			{
				SetLParamLoSmall(value);
			}
		}

		[Browsable(false)]
		public short YCursor
		{
			get
			{
				short _Result = GetLParamHiSmall();
				return _Result;
			}
			
			[param: In] set
			{
				SetLParamHiSmall(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNCHitMessage, parented to MetaTWMNoParams.Instance.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNCHitMessage Support Class
		public class MetaTWMNCHitMessage : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNCHitMessage Instance;
            
			public MetaTWMNCHitMessage()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNCHitMessage).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNCHitMessage()
            {
                Instance = new TWMNCHitMessage.MetaTWMNCHitMessage();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNCHitMessage).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNCHitMessage();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNCHitMessage(Message);
				return _Result;
			}
		}
		#endregion TWMNCHitMessage Support Class
	}

    #endregion

	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNCPaint : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNCPaint is first used.
		/// </summary>
		static 
		TWMNCPaint()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNCPaint()
			:
			base()
		{
		} // ctor

		public TWMNCPaint(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr RGN
		{
			// Uses the base's region-specific WParam accessor, not the plain GetWParam used by
			// Edge or HitTest.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParamHRGN();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParamHRGN(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNCPaint; CreateInstance builds TWMNCPaint views.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNCPaint Support Class
		public class MetaTWMNCPaint : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNCPaint Instance;
            
			public MetaTWMNCPaint()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNCPaint).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNCPaint()
            {
                Instance = new TWMNCPaint.MetaTWMNCPaint();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNCPaint).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNCPaint();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNCPaint(Message);
				return _Result;
			}
		}
		#endregion TWMNCPaint Support Class
	}

    #endregion

	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNextDlgCtl : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNextDlgCtl is first
		/// used.
		/// </summary>
		static 
		TWMNextDlgCtl()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNextDlgCtl()
			:
			base()
		{
		} // ctor

		public TWMNextDlgCtl(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr CtlFocus
		{
			[return: THandle()] get
			{
				// CtlFocus is the whole WParam; Handle below uses only part of LParam, so the two
				// never share storage.
				IntPtr _Result = GetWParam();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParam(value);
			}
		}

		/// <summary>
		/// Despite its name, this is a WordBool flag taken from the low word of LParam, not a
		/// window handle.
		/// </summary>
		[Browsable(false)]
		public WordBool Handle
		{
			get
			{
				WordBool _Result = GetLParamLoWordBool();
				return _Result;
			}
			
			[param: In] set
			{
				SetLParamLoWordBool(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNextDlgCtl, parented to MetaTWMNoParams.Instance.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNextDlgCtl Support Class
		public class MetaTWMNextDlgCtl : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNextDlgCtl Instance;
            
			public MetaTWMNextDlgCtl()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNextDlgCtl).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNextDlgCtl()
            {
                Instance = new TWMNextDlgCtl.MetaTWMNextDlgCtl();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNextDlgCtl).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNextDlgCtl();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNextDlgCtl(Message);
				return _Result;
			}
		}
		#endregion TWMNextDlgCtl Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public partial class TWMNoParams : TMessageCracker
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNoParams, the base of
		/// most views here, is first used.
		/// </summary>
		static 
		TWMNoParams()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNoParams()
			:
			base()
		{
		} // ctor

		public TWMNoParams(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		public /* dword */ uint Msg
		{
			// Msg passes straight through to base.Msg in both directions, adding no conversion of
			// its own.
			get
			{
				/* dword */ uint _Result = /* property Msg */ base.Msg ;
				return _Result;
			}
			
			[param: In] set
			{
				/* property Msg */ base.Msg = value;
			}
		}

		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr Result
		{
			// Result likewise forwards to base.Result, so a value set through any view reaches the
			// same base property.
			[return: THandle()] get
			{
				IntPtr _Result = /* property Result */ base.Result ;
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				/* property Result */ base.Result = value;
			}
		}


        /// <summary>
        /// Root meta entry for the TWMNoParams views in this file; its parent link comes from
        /// TMessageCracker.og.byn, and every other meta class here except MetaTWMMouseWheel points
        /// at this class's Instance.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNoParams Support Class
		public class MetaTWMNoParams : TMessageCracker.og
		{
            public static new MetaTWMNoParams Instance;
            
			/// <summary>
			/// Sets this entry's type handle and parent after the base constructor has run, in the
			/// same pattern as the derived meta classes.
			/// </summary>
			public MetaTWMNoParams()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNoParams).TypeHandle;
                this.FClassParent = TMessageCracker.og.byn;
			}

            /// <summary>
            /// Because derived meta constructors read this Instance, this constructor runs before
            /// any of them finishes, and Instance is set first.
            /// </summary>
            static MetaTWMNoParams()
            {
                Instance = new TWMNoParams.MetaTWMNoParams();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNoParams).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNoParams();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNoParams(Message);
				return _Result;
			}
		}
		#endregion TWMNoParams Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNotify : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNotify is first used.
		/// </summary>
		static 
		TWMNotify()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNotify()
			:
			base()
		{
		} // ctor

		public TWMNotify(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Methods
		protected internal tagNMHDR GetNMHdr()
		{
			// Copies only a tagNMHDR from LParam's memory; any larger structure that starts with
			// this header is not read past it.
			tagNMHDR _Result = ((tagNMHDR) (System.Runtime.InteropServices.Marshal.PtrToStructure(this.LParam, typeof(tagNMHDR))));
			return _Result;
		}

		protected internal void SetNMHdr(tagNMHDR Value)
		{
			// Writes just the header back over OriginalMessage.LParam, leaving any memory after it
			// untouched.
			System.Runtime.InteropServices.Marshal.StructureToPtr(Value, this.OriginalMessage.LParam, false);
		}


		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr IDCtrl
		{
			// IDCtrl is the whole WParam, separate from the header that LParam points to.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParam();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParam(value);
			}
		}

		/// <summary>
		/// A new header is built on each read; assign the whole value back to change the message.
		/// </summary>
		[Browsable(false)]
		public tagNMHDR NMHdr
		{
			get
			{
				tagNMHDR _Result = GetNMHdr();
				return _Result;
			}
			
			set
			{
				SetNMHdr(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNotify; CreateInstance builds TWMNotify views.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNotify Support Class
		public class MetaTWMNotify : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNotify Instance;
            
			public MetaTWMNotify()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNotify).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNotify()
            {
                Instance = new TWMNotify.MetaTWMNotify();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNotify).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNotify();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNotify(Message);
				return _Result;
			}
		}
		#endregion TWMNotify Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMNotifyFormat : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMNotifyFormat is first
		/// used.
		/// </summary>
		static 
		TWMNotifyFormat()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMNotifyFormat()
			:
			base()
		{
		} // ctor

		public TWMNotifyFormat(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr From
		{
			// From reads WParam through the base's window-handle accessor.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParamHWND();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParamHWND(value);
			}
		}

		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr Command
		{
			// Command is the whole LParam, unsplit.
			[return: THandle()] get
			{
				IntPtr _Result = GetLParam();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetLParam(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMNotifyFormat, parented to MetaTWMNoParams.Instance.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMNotifyFormat Support Class
		public class MetaTWMNotifyFormat : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMNotifyFormat Instance;
            
			public MetaTWMNotifyFormat()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMNotifyFormat).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMNotifyFormat()
            {
                Instance = new TWMNotifyFormat.MetaTWMNotifyFormat();
                RuntimeHelpers.RunClassConstructor(typeof(TWMNotifyFormat).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMNotifyFormat();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMNotifyFormat(Message);
				return _Result;
			}
		}
		#endregion TWMNotifyFormat Support Class
	}

    #endregion

	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMPaint : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMPaint is first used.
		/// </summary>
		static 
		TWMPaint()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMPaint()
			:
			base()
		{
		} // ctor

		public TWMPaint(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr DC
		{
			// DC reads WParam through the base's device-context accessor.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParamHDC();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParamHDC(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMPaint; CreateInstance builds TWMPaint views.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMPaint Support Class
		public class MetaTWMPaint : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMPaint Instance;
            
			public MetaTWMPaint()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMPaint).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMPaint()
            {
                Instance = new TWMPaint.MetaTWMPaint();
                RuntimeHelpers.RunClassConstructor(typeof(TWMPaint).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMPaint();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMPaint(Message);
				return _Result;
			}
		}
		#endregion TWMPaint Support Class
	}

    #endregion

	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMPaintClipboard : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMPaintClipboard is first
		/// used.
		/// </summary>
		static 
		TWMPaintClipboard()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMPaintClipboard()
			:
			base()
		{
		} // ctor

		public TWMPaintClipboard(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr Viewer
		{
			// Viewer reads WParam through the window-handle accessor.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParamHWND();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParamHWND(value);
			}
		}

		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr PaintStruct
		{
			// PaintStruct returns LParam as a handle value only; unlike DragRect or NMHdr, nothing
			// is read from the memory it refers to.
			[return: THandle()] get
			{
				IntPtr _Result = GetLParamHandle();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetLParamHandle(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMPaintClipboard, parented to MetaTWMNoParams.Instance.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMPaintClipboard Support Class
		public class MetaTWMPaintClipboard : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMPaintClipboard Instance;
            
			public MetaTWMPaintClipboard()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMPaintClipboard).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMPaintClipboard()
            {
                Instance = new TWMPaintClipboard.MetaTWMPaintClipboard();
                RuntimeHelpers.RunClassConstructor(typeof(TWMPaintClipboard).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMPaintClipboard();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMPaintClipboard(Message);
				return _Result;
			}
		}
		#endregion TWMPaintClipboard Support Class
	}

    #endregion

	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMPaletteChanged : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMPaletteChanged is first
		/// used.
		/// </summary>
		static 
		TWMPaletteChanged()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMPaletteChanged()
			:
			base()
		{
		} // ctor

		public TWMPaletteChanged(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr PalChg
		{
			// PalChg reads WParam through the window-handle accessor.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParamHWND();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParamHWND(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMPaletteChanged; CreateInstance builds TWMPaletteChanged views.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMPaletteChanged Support Class
		public class MetaTWMPaletteChanged : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMPaletteChanged Instance;
            
			public MetaTWMPaletteChanged()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMPaletteChanged).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMPaletteChanged()
            {
                Instance = new TWMPaletteChanged.MetaTWMPaletteChanged();
                RuntimeHelpers.RunClassConstructor(typeof(TWMPaletteChanged).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMPaletteChanged();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMPaletteChanged(Message);
				return _Result;
			}
		}
		#endregion TWMPaletteChanged Support Class
	}

    #endregion
	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMPaletteIsChanging : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMPaletteIsChanging is
		/// first used.
		/// </summary>
		static 
		TWMPaletteIsChanging()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMPaletteIsChanging()
			:
			base()
		{
		} // ctor

		public TWMPaletteIsChanging(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr Realize
		{
			// Realize reads WParam through the window-handle accessor.
			[return: THandle()] get
			{
				IntPtr _Result = GetWParamHWND();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetWParamHWND(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMPaletteIsChanging, parented to MetaTWMNoParams.Instance.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMPaletteIsChanging Support Class
		public class MetaTWMPaletteIsChanging : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMPaletteIsChanging Instance;
            
			public MetaTWMPaletteIsChanging()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMPaletteIsChanging).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            static MetaTWMPaletteIsChanging()
            {
                Instance = new TWMPaletteIsChanging.MetaTWMPaletteIsChanging();
                RuntimeHelpers.RunClassConstructor(typeof(TWMPaletteIsChanging).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMPaletteIsChanging();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMPaletteIsChanging(Message);
				return _Result;
			}
		}
		#endregion TWMPaletteIsChanging Support Class
	}

    #endregion

	// Messages -> Elrevia.Vcl.Messages
	#region Translated Types
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMParentNotify : TWMNoParams
	{
		
		/// <summary>
		/// Runs the Elrevia.Vcl.Units.Messages class constructor before TWMParentNotify is first
		/// used.
		/// </summary>
		static 
		TWMParentNotify()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		} // tctor

		public TWMParentNotify()
			:
			base()
		{
		} // ctor

		public TWMParentNotify(TMessage Message)
			:
			base(Message)
		{
		} // ctor

		// Properties
		[Browsable(false)]
		public ushort Event
		{
			// Event is one unsigned half of WParam; ChildID, Value and Value1 all use the other
			// half.
			get
			{
				ushort _Result = GetWParamLo();
				return _Result;
			}
			
			[param: In] set
			{
				SetWParamLo(value);
			}
		}

		/// <summary>
		/// ChildID, Value and Value1 read and write the same half of WParam, so setting Value to 5
		/// makes ChildID and Value1 read 5 as well.
		/// </summary>
		[Browsable(false)]
		public ushort ChildID
		{
			get
			{
				ushort _Result = GetWParamHi();
				return _Result;
			}
			
			[param: In] set
			{
				SetWParamHi(value);
			}
		}

		/// <summary>
		/// ChildWnd, XPos, YPos and Value2 are all views over the same LParam, so writing one of
		/// them changes what the others return.
		/// </summary>
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr ChildWnd
		{
			[return: THandle()] get
			{
				IntPtr _Result = GetLParamHWND();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetLParamHWND(value);
			}
		}

		/// <summary>
		/// Value is a second name for the slot ChildID uses.
		/// </summary>
		[Browsable(false)]
		public ushort Value
		{
			get
			{
				ushort _Result = GetWParamHi();
				return _Result;
			}
			
			[param: In] set
			{
				SetWParamHi(value);
			}
		}

		/// <summary>
		/// XPos and YPos split LParam into two signed shorts, overlapping ChildWnd and Value2.
		/// </summary>
		[Browsable(false)]
		public short XPos
		{
			get
			{
				short _Result = GetLParamLoSmall();
				return _Result;
			}
			
			[param: In] set
			{
				SetLParamLoSmall(value);
			}
		}

		[Browsable(false)]
		public short YPos
		{
			get
			{
				short _Result = GetLParamHiSmall();
				return _Result;
			}
			
			[param: In] set
			{
				SetLParamHiSmall(value);
			}
		}

		/// <summary>
		/// Value1 is a third name for the slot ChildID and Value use.
		/// </summary>
		[Browsable(false)]
		public ushort Value1
		{
			get
			{
				ushort _Result = GetWParamHi();
				return _Result;
			}
			
			[param: In] set
			{
				SetWParamHi(value);
			}
		}

		/// <summary>
		/// Value2 is the whole LParam, the same value ChildWnd reads through its handle accessor.
		/// </summary>
		[Browsable(false)]
		[THandle()]
		public /* THandle_ */ IntPtr Value2
		{
			[return: THandle()] get
			{
				IntPtr _Result = GetLParam();
				return _Result;
			}
			
			[param: In]
			[param: THandle()] set
			{
				SetLParam(value);
			}
		}


        /// <summary>
        /// Meta entry for TWMParentNotify; CreateInstance builds TWMParentNotify views.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
		#region TWMParentNotify Support Class
		public class MetaTWMParentNotify : TWMNoParams.MetaTWMNoParams
		{
            public static new MetaTWMParentNotify Instance;
            
			public MetaTWMParentNotify()
				:
				base()
			{
		        this.FInstanceTypeHandle = typeof(TWMParentNotify).TypeHandle;
                this.FClassParent = TWMNoParams.MetaTWMNoParams.Instance;
			}

            /// <summary>
            /// Sets Instance, then forces TWMParentNotify's static constructor, so Instance is set
            /// while that constructor runs.
            /// </summary>
            static MetaTWMParentNotify()
            {
                Instance = new TWMParentNotify.MetaTWMParentNotify();
                RuntimeHelpers.RunClassConstructor(typeof(TWMParentNotify).TypeHandle);
            } // tctor
		    

			// Methods
			public virtual object CreateInstance()
			{
				object _Result = new TWMParentNotify();
				return _Result;
			}

			public virtual object CreateInstance(TMessage Message)
			{
				object _Result = new TWMParentNotify(Message);
				return _Result;
			}
		}
		#endregion TWMParentNotify Support Class

    }

    #endregion
}
