/*
 * Typed views over a window message record: each class wraps a TMessage given to its constructor
 * and exposes properties that read or write parts of WParam and LParam. A part may be the whole
 * value, a low or high 16-bit half, a boolean, a handle, or (for the create and measure messages)
 * a structure copied to and from the memory LParam points at. The message classes declare no
 * fields of their own; every getter and setter goes through helpers inherited from TWMInitMenu,
 * TWMNoParams or TWMPosition, so a setter changes the message state that later getters read. Each
 * class first forces the Elrevia.Vcl.Units.Messages class constructor to run. Each nested Meta is
 * a singleton metaclass that records the outer type handle and a parent metaclass object, and
 * creates instances through CreateInstance.
 */
using Elrevia.Delphi;
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
namespace Elrevia.Vcl
{
	/// <summary>
	/// Menu-popup view: MenuPopup is a menu handle taken from WParam, while LParam is split into a
	/// signed Pos (low half) and a WordBool SystemMenu flag (high half); members inherited from
	/// TWMInitMenu also apply.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMInitMenuPopup : TWMInitMenu
	{
		static TWMInitMenuPopup()
		{
			// Running the Units.Messages class constructor here means unit-level static setup has
			// finished before any instance or static member of this class is used; every class
			// below repeats this step.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		/// <summary>
		/// Parameterless constructor, used by Meta.CreateInstance(); the message it starts from is
		/// decided by the base class.
		/// </summary>
		public TWMInitMenuPopup()
		{
		}

		/// <summary>
		/// Wraps an existing message; every property below reads and writes the message state the
		/// base keeps from this argument.
		/// </summary>
		public TWMInitMenuPopup(TMessage Message) : base(Message) {}

		/// <summary>
		/// Enables the (TWMInitMenuPopup)msg cast syntax; each cast builds a new wrapper through
		/// the constructor above, so two casts of one message give two distinct objects.
		/// </summary>
		public static explicit operator TWMInitMenuPopup(TMessage Message)
		{
			TWMInitMenuPopup RetVal = new TWMInitMenuPopup(Message);
			return RetVal;
		}

		/// <summary>
		/// Browsable(false) keeps these properties out of design-time property grids; MenuPopup
		/// reads the whole WParam as a menu handle.
		/// </summary>
		[THandle, Browsable(false)]
		public IntPtr MenuPopup
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHMENU();
				return RetVal;
			}
			set
			{
				SetWParamHMENU(value);
			}
		}

		/// <summary>
		/// Pos is read as a signed short, so it covers -32768 to 32767 rather than the 0 to 65535
		/// range of the unsigned word properties elsewhere in this file.
		/// </summary>
		[Browsable(false)]
		public short Pos
		{
			get
			{
				short RetVal = GetLParamLoSmall();
				return RetVal;
			}
			set
			{
				SetLParamLoSmall(value);
			}
		}

        /// <summary>
        /// SystemMenu shares LParam with Pos, taking the high half as a WordBool, so the two
        /// properties describe one packed value.
        /// </summary>
        [Browsable(false)]
		public Elrevia.Delphi.WordBool SystemMenu
		{
			get
			{
				Elrevia.Delphi.WordBool RetVal = GetLParamHiWordBool();
				return RetVal;
			}
			set
			{
				SetLParamHiWordBool(value);
			}
		}
		/// <summary>
		/// Metaclass for TWMInitMenuPopup; its parent link is the TWMInitMenu metaclass singleton,
		/// matching the C# base class.
		/// </summary>
		[ComVisible(false), CLSCompliant(false)]
		public class Meta : TWMInitMenu.MetaClass
		{
			/// <summary>
			/// Shared metaclass object, filled in by the static constructor below.
			/// </summary>
			public static Meta Instance;
			/// <summary>
			/// Reading TWMInitMenu.MetaClass.Instance makes the runtime initialize that type first,
			/// so the parent metaclass already exists when it is stored here.
			/// </summary>
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMInitMenuPopup).TypeHandle;
				FClassParent = TWMInitMenu.MetaClass.Instance;
			}
			static Meta()
			{
				// Instance is assigned before the outer class is initialized, so code reached from
				// that initialization on the same thread that reads Meta.Instance gets the
				// finished object instead of null.
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMInitMenuPopup).TypeHandle);
			}
			/// <summary>
			/// Factory overloads let code that holds only a metaclass create the matching message
			/// wrapper; the result is typed object, so callers cast it back.
			/// </summary>
			public virtual object CreateInstance()
			{
				object RetVal = new TWMInitMenuPopup();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMInitMenuPopup(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Key message view: CharCode is the low 16 bits of WParam and KeyData is the whole LParam kept
	/// as a pointer-sized value.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMKey : TWMNoParams
	{
		static TWMKey()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMKey()
		{
		}

		public TWMKey(TMessage Message) : base(Message) {}

		/// <summary>
		/// Cast form of the TMessage constructor; as with the other casts in this file, each use
		/// allocates a new wrapper.
		/// </summary>
		public static explicit operator TWMKey(TMessage Message)
		{
			TWMKey RetVal = new TWMKey(Message);
			return RetVal;
		}

        /// <summary>
        /// CharCode exposes only the low 16 bits of WParam as an unsigned value from 0 to 65535.
        /// </summary>
        [Browsable(false)]
		public System.UInt16 CharCode
		{
			get
			{
				System.UInt16 RetVal = GetWParamLo();
				return RetVal;
			}
			set
			{
				SetWParamLo(value);
			}
		}

		/// <summary>
		/// KeyData carries LParam as an IntPtr, so its width follows the process: 32 bits in a
		/// 32-bit process and 64 bits in a 64-bit one.
		/// </summary>
		[THandle, Browsable(false)]
		public IntPtr KeyData
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetLParam();
				return RetVal;
			}
			set
			{
				SetLParam(value);
			}
		}
		/// <summary>
		/// Metaclass whose parent is TWMNoParams.tr.cfs; this shape repeats for every
		/// TWMNoParams-based message below.
		/// </summary>
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMKey).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				// As in every Meta here, the singleton is created before the outer class
				// constructor runs.
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMKey).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMKey();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMKey(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Focus-loss view with a single property, FocusedWnd, the window handle held in WParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMKillFocus : TWMNoParams
	{
		static TWMKillFocus()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMKillFocus()
		{
		}

		/// <summary>
		/// This class has no explicit cast operator, so a TMessage must be wrapped through this
		/// constructor or Meta.CreateInstance(Message).
		/// </summary>
		public TWMKillFocus(TMessage Message) : base(Message) {}
		[Browsable(false)]
		
		[THandle]
		public IntPtr FocusedWnd
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMKillFocus).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMKillFocus).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMKillFocus();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMKillFocus(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI activation view over two window handles, one in WParam and one in LParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDIActivate : TWMNoParams
	{
		static TWMMDIActivate()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDIActivate()
		{
		}

		public TWMMDIActivate(TMessage Message) : base(Message) {}
		/// <summary>
		/// ChildWnd reads the WParam window handle.
		/// </summary>
		[THandle, Browsable(false)]
		
		
		public IntPtr ChildWnd
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		/// <summary>
		/// DeactiveWnd maps to the same WParam handle as ChildWnd, so the two names share one
		/// value: setting either changes what the other returns.
		/// </summary>
		[THandle, Browsable(false)]
		
		
		public IntPtr DeactiveWnd
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		/// <summary>
		/// ActiveWnd is the only property of this class that uses LParam.
		/// </summary>
		[Browsable(false)]
		
		[THandle]
		public IntPtr ActiveWnd
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetLParamHWND();
				return RetVal;
			}
			set
			{
				SetLParamHWND(value);
			}
		}
		[ComVisible(false), CLSCompliant(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDIActivate).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDIActivate).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDIActivate();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDIActivate(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI cascade view with one property over WParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDICascade : TWMNoParams
	{
		static TWMMDICascade()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDICascade()
		{
		}

		public TWMMDICascade(TMessage Message) : base(Message) {}

		/// <summary>
		/// Cascade exposes the whole WParam as a pointer-sized value rather than a window or menu
		/// handle, so any flag bits it carries are left for the caller to interpret.
		/// </summary>
		[THandle, Browsable(false)]
		public IntPtr Cascade
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParam();
				return RetVal;
			}
			set
			{
				SetWParam(value);
			}
		}
		[ComVisible(false), CLSCompliant(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDICascade).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDICascade).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDICascade();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDICascade(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI creation view whose data is a tagMDICREATESTRUCT in unmanaged memory at the address
	/// LParam holds; the message carries a pointer, not the structure.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDICreate : TWMNoParams
	{
		static TWMMDICreate()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDICreate()
		{
		}

		public TWMMDICreate(TMessage Message) : base(Message) {}

		/// <summary>
		/// Marshal.PtrToStructure copies the structure out of that memory into a new managed value,
		/// so editing the result changes nothing until it is passed to SetMDICreateStruct; LParam
		/// must point at memory laid out as tagMDICREATESTRUCT.
		/// </summary>
		protected internal tagMDICREATESTRUCT GetMDICreateStruct()
		{
			tagMDICREATESTRUCT RetVal = (tagMDICREATESTRUCT)Marshal.PtrToStructure(LParam, typeof(tagMDICREATESTRUCT));
			return RetVal;
		}

		/// <summary>
		/// Writes the value back over the memory at OriginalMessage.LParam; passing false for
		/// fDeleteOld means data referenced by the old structure is not released first, so that
		/// memory stays with whoever allocated it.
		/// </summary>
		protected internal void SetMDICreateStruct(tagMDICREATESTRUCT Value)
		{
			Marshal.StructureToPtr(Value, (IntPtr)OriginalMessage.LParam, false);
		}

		/// <summary>
		/// Each get makes a fresh copy, and the compiler rejects assigning a field through this
		/// struct-typed property, so read it into a local, change the local, then assign the whole
		/// value back.
		/// </summary>
		[Browsable(false)]
		public tagMDICREATESTRUCT MDICreateStruct
		{
			get
			{
				tagMDICREATESTRUCT RetVal = GetMDICreateStruct();
				return RetVal;
			}
			set
			{
				SetMDICreateStruct(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDICreate).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDICreate).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDICreate();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDICreate(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI destroy view; Child is the window handle in WParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDIDestroy : TWMNoParams
	{
		static TWMMDIDestroy()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDIDestroy()
		{
		}

		public TWMMDIDestroy(TMessage Message) : base(Message) {}

		[THandle, Browsable(false)]
		
		public IntPtr Child
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDIDestroy).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDIDestroy).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDIDestroy();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDIDestroy(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI maximize view; Maximize is read as a window handle from WParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDIMaximize : TWMNoParams
	{
		static TWMMDIMaximize()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDIMaximize()
		{
		}

		public TWMMDIMaximize(TMessage Message) : base(Message) {}

		[THandle, Browsable(false)]
		public IntPtr Maximize
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDIMaximize).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDIMaximize).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDIMaximize();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDIMaximize(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI next view; Child is the window handle in WParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDINext : TWMNoParams
	{
		static TWMMDINext()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDINext()
		{
		}

		public TWMMDINext(TMessage Message) : base(Message) {}

		[THandle, Browsable(false)]
		public IntPtr Child
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDINext).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDINext).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDINext();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDINext(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI restore view; despite its name, IDChild is read and written as a window handle in
	/// WParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDIRestore : TWMNoParams
	{
		static TWMMDIRestore()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDIRestore()
		{
		}

		public TWMMDIRestore(TMessage Message) : base(Message) {}

		[THandle, Browsable(false)]
		
		public IntPtr IDChild
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDIRestore).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDIRestore).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDIRestore();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDIRestore(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI set-menu view carrying two menu handles, MenuFrame in WParam and MenuWindow in LParam,
	/// each read and written separately.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDISetMenu : TWMNoParams
	{
		static TWMMDISetMenu()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDISetMenu()
		{
		}

		public TWMMDISetMenu(TMessage Message) : base(Message) {}

		[THandle, Browsable(false)]
		public IntPtr MenuFrame
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHMENU();
				return RetVal;
			}
			set
			{
				SetWParamHMENU(value);
			}
		}
		[THandle, Browsable(false)]
		public IntPtr MenuWindow
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetLParamHMENU();
				return RetVal;
			}
			set
			{
				SetLParamHMENU(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDISetMenu).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDISetMenu).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDISetMenu();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDISetMenu(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// MDI tile view; like TWMMDICascade, its one property covers the whole WParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMDITile : TWMNoParams
	{
		static TWMMDITile()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMDITile()
		{
		}

		public TWMMDITile(TMessage Message) : base(Message) {}

		/// <summary>
		/// Tile returns WParam unchanged, without splitting it into halves.
		/// </summary>
		[THandle, Browsable(false)]
		public IntPtr Tile
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParam();
				return RetVal;
			}
			set
			{
				SetWParam(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMDITile).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMDITile).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMDITile();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMDITile(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Measure-item view that pairs a handle in WParam with a tagMEASUREITEMSTRUCT reached through
	/// the pointer in LParam.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMeasureItem : TWMNoParams
	{
		static TWMMeasureItem()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMeasureItem()
		{
		}

		public TWMMeasureItem(TMessage Message) : base(Message) {}

		/// <summary>
		/// Copies the structure out of the memory LParam points at; the result is a snapshot, so
		/// values filled in by a handler reach the message only once SetMeasureItemStruct writes
		/// them back.
		/// </summary>
		protected internal tagMEASUREITEMSTRUCT GetMeasureItemStruct()
		{
			tagMEASUREITEMSTRUCT RetVal = (tagMEASUREITEMSTRUCT)Marshal.PtrToStructure(LParam, typeof(tagMEASUREITEMSTRUCT));
			return RetVal;
		}

		/// <summary>
		/// Overwrites the structure at OriginalMessage.LParam in place without first releasing the
		/// old contents, so the pointer stored in the message keeps its value.
		/// </summary>
		protected internal void SetMeasureItemStruct(tagMEASUREITEMSTRUCT Value)
		{
			Marshal.StructureToPtr(Value, (IntPtr)OriginalMessage.LParam, false);
		}

		/// <summary>
		/// IDCtl is typed as a window handle taken from WParam.
		/// </summary>
		[THandle, Browsable(false)]
		public IntPtr IDCtl
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}

		/// <summary>
		/// Property form of the two methods above: a get copies and a set writes back, so the
		/// copy-change-assign pattern used for MDICreateStruct applies here too.
		/// </summary>
		[Browsable(false)]
		public tagMEASUREITEMSTRUCT MeasureItemStruct
		{
			get
			{
				tagMEASUREITEMSTRUCT RetVal = GetMeasureItemStruct();
				return RetVal;
			}
			set
			{
				SetMeasureItemStruct(value);
			}
		}
		[ComVisible(false), CLSCompliant(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMeasureItem).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMeasureItem).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMeasureItem();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMeasureItem(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Menu-character view: the low half of WParam is a character, the high half a flag word, and
	/// LParam a menu handle.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMenuChar : TWMNoParams
	{
		static TWMMenuChar()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMenuChar()
		{
		}

		public TWMMenuChar(TMessage Message) : base(Message) {}
		
		protected internal char GetChar()
		{
			// The low word is cast straight to a UTF-16 char, so a low word of 97 reads as 'a'; no
			// code-page translation is done.
			char RetVal = (char)WParamLo;
			return RetVal;
		}
		
		protected internal void SetChar([In] char Value)
		{
			// The char's code unit goes back into the low word unchanged, so 'a' is stored as 97.
			WParamLo = Value;
		}

		/// <summary>
		/// User is the property form of GetChar and SetChar.
		/// </summary>
		[Browsable(false)]
		
		
		
		public char User
		{
			get
			{
				char RetVal = GetChar();
				return RetVal;
			}
			set
			{
				SetChar(value);
			}
		}

		/// <summary>
		/// MenuFlag is the high 16 bits of WParam, an unsigned value from 0 to 65535.
		/// </summary>
		[Browsable(false)]
		public System.UInt16 MenuFlag
		{
			get
			{
				System.UInt16 RetVal = GetWParamHi();
				return RetVal;
			}
			set
			{
				SetWParamHi(value);
			}
		}

		[THandle, Browsable(false)]
		public IntPtr Menu
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetLParamHMENU();
				return RetVal;
			}
			set
			{
				SetLParamHMENU(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMenuChar).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMenuChar).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMenuChar();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMenuChar(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Menu-loop view with one flag.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMenuLoop : TWMNoParams
	{
		static TWMMenuLoop()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMenuLoop()
		{
		}

		public TWMMenuLoop(TMessage Message) : base(Message) {}

		/// <summary>
		/// IsTrackPopup reads the whole WParam through the base boolean helper as a LongBool;
		/// nothing in this class touches LParam.
		/// </summary>
		[Browsable(false)]
		public Elrevia.Delphi.LongBool IsTrackPopup
		{
			get
			{
				Elrevia.Delphi.LongBool RetVal = GetWParamBool();
				return RetVal;
			}
			set
			{
				SetWParamBool(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMenuLoop).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMenuLoop).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMenuLoop();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMenuLoop(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Menu-select view that splits WParam into IDItem (low half) and MenuFlag (high half) and
	/// reads LParam as a menu handle; unlike TWMMenuChar, it supports an explicit cast from
	/// TMessage.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMenuSelect : TWMNoParams
	{
		static TWMMenuSelect()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMenuSelect()
		{
		}

		public TWMMenuSelect(TMessage Message) : base(Message) {}

		public static explicit operator TWMMenuSelect(TMessage Message)
		{
			TWMMenuSelect RetVal = new TWMMenuSelect(Message);
			return RetVal;
		}
		/// <summary>
		/// IDItem is an unsigned 16-bit value, so an item identifier above 65535 cannot be
		/// represented here.
		/// </summary>
		[Browsable(false)]
		
		public System.UInt16 IDItem
		{
			get
			{
				System.UInt16 RetVal = GetWParamLo();
				return RetVal;
			}
			set
			{
				SetWParamLo(value);
			}
		}
		[Browsable(false)]
		
		public System.UInt16 MenuFlag
		{
			get
			{
				System.UInt16 RetVal = GetWParamHi();
				return RetVal;
			}
			set
			{
				SetWParamHi(value);
			}
		}
		[THandle, Browsable(false)]
		
		
		public IntPtr Menu
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetLParamHMENU();
				return RetVal;
			}
			set
			{
				SetLParamHMENU(value);
			}
		}
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMenuSelect).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMenuSelect).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMenuSelect();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMenuSelect(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Mouse message view built on TWMPosition; this class adds only Keys, the whole WParam, and
	/// can be cast from TMessage.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMouse : TWMPosition
	{
		static TWMMouse()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMouse()
		{
		}

		public TWMMouse(TMessage Message) : base(Message) {}

		public static explicit operator TWMMouse(TMessage Message)
		{
			TWMMouse RetVal = new TWMMouse(Message);
			return RetVal;
		}

		/// <summary>
		/// Keys is returned as a pointer-sized value without splitting, so any bit flags in it are
		/// tested by the caller.
		/// </summary>
		[THandle, Browsable(false)]
		public IntPtr Keys
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParam();
				return RetVal;
			}
			set
			{
				SetWParam(value);
			}
		}
		/// <summary>
		/// Unlike the other metaclasses in this file, this one derives from TWMPosition.tz and
		/// links to TWMPosition.tz.cga as its parent.
		/// </summary>
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMPosition.tz
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMouse).TypeHandle;
				FClassParent = TWMPosition.tz.cga;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMouse).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMouse();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMouse(Message);
				return RetVal;
			}
		}
	}

	/// <summary>
	/// Mouse-activation view: TopLevel is the window handle in WParam, while LParam is split into
	/// two unsigned 16-bit halves, HitTestCode and MouseMsg.
	/// </summary>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Messages")]
	public class TWMMouseActivate : TWMNoParams
	{
		static TWMMouseActivate()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}
		public TWMMouseActivate()
		{
		}

		public TWMMouseActivate(TMessage Message) : base(Message) {}

		[THandle, Browsable(false)]
		public IntPtr TopLevel
		{
			[return: THandle]
			get
			{
				IntPtr RetVal = GetWParamHWND();
				return RetVal;
			}
			set
			{
				SetWParamHWND(value);
			}
		}
		/// <summary>
		/// HitTestCode takes the low half of LParam.
		/// </summary>
		[Browsable(false)]
		
		
		public System.UInt16 HitTestCode
		{
			get
			{
				System.UInt16 RetVal = GetLParamLo();
				return RetVal;
			}
			set
			{
				SetLParamLo(value);
			}
		}
		/// <summary>
		/// MouseMsg takes the high half of LParam, so it and HitTestCode together describe the one
		/// packed LParam value.
		/// </summary>
		[Browsable(false)]
		
		
		public System.UInt16 MouseMsg
		{
			get
			{
				System.UInt16 RetVal = GetLParamHi();
				return RetVal;
			}
			set
			{
				SetLParamHi(value);
			}
		}
		/// <summary>
		/// Metaclass for TWMMouseActivate, with TWMNoParams.tr.cfs as its parent like the other
		/// TWMNoParams-based messages.
		/// </summary>
		[CLSCompliant(false), ComVisible(false)]
		public class Meta : TWMNoParams.tr
		{
			public static Meta Instance;
			public Meta() 
			{
				FInstanceTypeHandle = typeof(TWMMouseActivate).TypeHandle;
				FClassParent = TWMNoParams.tr.cfs;
			}
			static Meta()
			{
				Instance = new Meta();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TWMMouseActivate).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				object RetVal = new TWMMouseActivate();
				return RetVal;
			}
			public virtual object CreateInstance(TMessage Message)
			{
				object RetVal = new TWMMouseActivate(Message);
				return RetVal;
			}
		}
	}
}
