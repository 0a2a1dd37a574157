using cs = Elrevia.Delphi.cs;
namespace Elrevia.Vcl
{

	/// <summary>
	/// The interface members are implemented explicitly and each one forwards to a protected
	/// virtual member, so an override in a descendant is also what interface callers reach;
	/// ToolboxItem(false) keeps the type off the designer toolbox.
	/// </summary>
	[System.ComponentModel.Design.Serialization.RootDesignerSerializer("", "", false)]
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
	[System.ComponentModel.ToolboxItem(false)]
	public class TDataModule : 
		System.ComponentModel.Component, 
		System.IDisposable, 
		IDesignableComponent, 
		IPersistentComponent
	{
		
		/// <summary>
		/// X holds the design width and Y the design height; ReadWidth/ReadHeight fill it from a
		/// stream and WriteWidth/WriteHeight emit it.
		/// </summary>
		internal TPoint FDesignSize;
		
		/// <summary>
		/// X is the horizontal and Y the vertical design offset, streamed through the matching
		/// Read/Write*Offset methods.
		/// </summary>
		internal TPoint FDesignOffset;
		
		/// <summary>
		/// Only one handler is held; DoCreate invokes it once the inherited resource has been
		/// loaded.
		/// </summary>
		internal TNotifyEvent FOnCreate;
		
		internal TNotifyEvent FOnDestroy;
		
		/// <summary>
		/// Becomes true after the first Dispose finishes, which turns every later Dispose call into
		/// a no-op.
		/// </summary>
		protected internal bool Disposed_;
		
		/// <summary>
		/// Creates a module and loads its streamed state, runs OnCreate and registers with the
		/// global hook, all under the global writer lock.
		/// </summary>
		public TDataModule(System.ComponentModel.Component AOwner)
		{
			// Owner wiring and component state are set up first, because the csDesigning test
			// below reads that state.
			TComponentHelper.Create(this, AOwner);
			
			// The timeout is int.MaxValue milliseconds, so in practice the call waits until no
			// other reader or writer holds GlobalNameSpace.
			System.Threading.LockCookie cookie = Elrevia.Vcl.Units.Classes.GlobalNameSpace.UpgradeToWriterLock(
				int.MaxValue);
			
			try
			{
				// The hook is optional; when it is null the module simply is not announced to any
				// global list.
				if (Elrevia.Vcl.Units.Classes.AddDataModule != null)
				{
					Elrevia.Vcl.Units.Classes.AddDataModule(this);
				}
				
				// Resource loading is skipped for the plain TDataModule class, whose ClassType()
				// equals lx.bua, and for instances being designed. In both cases OnCreate is not
				// fired from here either.
				if (!object.Equals(this.ClassType(), TDataModule.lx.bua) &&
					(TComponentHelper.get_ComponentState(this) &
					TComponentState.csDesigning) == 0)
				{
					// A false result means no stream resource was found for the descendant class,
					// and the constructor fails instead of leaving a half-initialised module.
					if (!Elrevia.Vcl.Units.Classes.InitInheritedComponent(this,
						TDataModule.lx.bua))
					{
						// The message format comes from Elrevia.Delphi.Units.System.bah on
						// RTLConsts, and its single argument is the class name of this instance's
						// class reference.
						throw EResNotFound.CreateFmt(
							EResNotFound.jb.biu,
							Elrevia.Delphi.Units.System.bah(
							typeof(Elrevia.Vcl.Units.RTLConsts), 
							cs.akt(
							"QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBv" +
							"AG4AcwB0AHMAOgBTAFIAZQBzAE4AbwB0AEYAbwB1AG4A" +
							"ZAA=")),
							new object[] {TDataModule.ClassName(
							Elrevia.Delphi.Units.System.bbt(this) as TDataModule.
							lx)});
					}
					
					// OnCreate runs inside the lock and after streaming, so handlers see the
					// components and properties the resource loaded.
					DoCreate();
				}
			}
			finally
			{
				// The finally block releases the lock even when InitInheritedComponent fails or
				// DoCreate rethrows.
				Elrevia.Vcl.Units.Classes.GlobalNameSpace.DowngradeFromWriterLock(
					ref cookie);
			}
		}
		/// <summary>
		/// This overload does not take the lock, load any resource or fire OnCreate; it only wires
		/// the owner and may register the module.
		/// </summary>
		[Elrevia.Delphi.TIdentifier("CreateNew")]
		public TDataModule(System.ComponentModel.Component AOwner, 
			[System.Runtime.InteropServices.DefaultParameterValue(0)] int Dummy, 
			[System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(
			TDataModule.lw.btz)] TDataModule.lw b)
		{
			TComponentHelper.Create(this, AOwner);
			
			// A Dummy of 0, which is the default, registers the module, and any negative Dummy
			// leaves the AddDataModule hook uncalled.
			if (Elrevia.Vcl.Units.Classes.AddDataModule != null && Dummy >= 0)
			{
				Elrevia.Vcl.Units.Classes.AddDataModule(this);
			}
		}
		
		/// <summary>
		/// Forcing the Classes unit's class constructor to run first makes its globals, such as
		/// GlobalNameSpace and the hooks, initialised before any instance uses them.
		/// </summary>
		static TDataModule()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
				typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
		}
		
		/// <summary>
		/// Reads and discards one identifier, so a property with this reader stays readable from a
		/// stream without its value being stored.
		/// </summary>
		internal void IgnoreIdent(TReader b)
		{
			b.ReadIdent();
		}
		
		/// <summary>
		/// The Read* methods are the TReaderProc callbacks that DefineProperties registers, and
		/// each one stores one integer into a single coordinate.
		/// </summary>
		internal void ReadHeight(TReader b)
		{
			FDesignSize.Y = b.ReadInteger();
		}
		
		internal void ReadHorizontalOffset(TReader b)
		{
			FDesignOffset.X = b.ReadInteger();
		}
		
		internal void ReadVerticalOffset(TReader b)
		{
			FDesignOffset.Y = b.ReadInteger();
		}
		
		internal void ReadWidth(TReader b)
		{
			FDesignSize.X = b.ReadInteger();
		}
		
		/// <summary>
		/// The Write* methods are the matching TWriterProc callbacks, and the filer calls them only
		/// when the DoWrite* predicate passed with them returned true.
		/// </summary>
		internal void WriteWidth(TWriter b)
		{
			b.WriteInteger(FDesignSize.X);
		}
		
		internal void WriteHorizontalOffset(TWriter b)
		{
			b.WriteInteger(FDesignOffset.X);
		}
		
		internal void WriteVerticalOffset(TWriter b)
		{
			b.WriteInteger(FDesignOffset.Y);
		}
		
		internal void WriteHeight(TWriter b)
		{
			b.WriteInteger(FDesignSize.Y);
		}
		
		/// <summary>
		/// Fires OnCreate if it is set; an exception from it goes to HandleCreateException, and it
		/// is rethrown only when no application handler takes it.
		/// </summary>
		protected internal virtual void DoCreate()
		{
			if (FOnCreate != null)
			{
				try
				{
					FOnCreate(this);
				}
				catch (System.Exception ex)
				{
					// Non-CLS throws reach C# wrapped in RuntimeWrappedException, so the wrapped
					// object is unwrapped and the handler sees what was actually thrown.
					object error = ex is System.Runtime.CompilerServices.RuntimeWrappedException ?
						((System.Runtime.CompilerServices.RuntimeWrappedException)ex).
						WrappedException : ex;
					
					// The error object is held in Elrevia.Delphi.Units.System.baf while the
					// handler runs and is cleared after a handled exception.
					Elrevia.Delphi.Units.System.baf = error;
					if (!HandleCreateException())
					{
						// A bare throw rethrows the original exception with its stack trace
						// intact.
						throw;
					}
					Elrevia.Delphi.Units.System.baf = null;
				}
			}
		}
		
		/// <summary>
		/// Fires OnDestroy if it is set; unlike DoCreate, an exception here never leaves the
		/// method.
		/// </summary>
		protected internal virtual void DoDestroy()
		{
			if (FOnDestroy != null)
			{
				try
				{
					FOnDestroy(this);
				}
				catch (System.Exception ex)
				{
					object error = ex is System.Runtime.CompilerServices.RuntimeWrappedException
						? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).
						WrappedException
						: ex;
					
					Elrevia.Delphi.Units.System.baf = error;
					// When ApplicationHandleException is null the exception is dropped without a
					// report.
					if (Elrevia.Vcl.Units.Classes.ApplicationHandleException != null)
					{
						Elrevia.Vcl.Units.Classes.ApplicationHandleException(this);
					}
					Elrevia.Delphi.Units.System.baf = null;
				}
			}
		}
		/// <summary>
		/// Registers the streamed design properties. Each DefineProperty call gets a reader and a
		/// writer, plus a flag saying whether there is anything to write.
		/// </summary>
		protected internal virtual void DefineProperties(TFiler Filer)
		{
			TComponentHelper.DefineProperties(this, Filer);

			DataModuleAncestorFrame rec;
			
			// Filer.Ancestor is null, or not a TDataModule, when there is no inherited module; the
			// DoWrite* predicates then fall back to their no-ancestor rules.
			rec.i2ObgHMb2 = Filer.Ancestor as TDataModule;

			// The has-data flag is computed now, once, by DoWriteHeight against the same ancestor
			// frame.
			Filer.DefineProperty(cs.akt(""),
				new TReaderProc(ReadHeight), new TWriterProc(WriteHeight),
				DoWriteHeight(this, ref rec));
			
			Filer.DefineProperty(
				cs.akt(
				"SABvAHIAaQB6AG8AbgB0AGEAbABPAGYAZgBzAGUAdAA="),
				new TReaderProc(ReadHorizontalOffset), new TWriterProc(WriteHorizontalOffset),
				DoWriteHorizontalOffset(this, ref rec));
			
			// This property has a reader but no writer and a false flag, so it is accepted when
			// read from older streams and its identifier is consumed, but it is never written.
			Filer.DefineProperty(
				cs.akt(
				"TwBsAGQAQwByAGUAYQB0AGUATwByAGQAZQByAA=="),
				new TReaderProc(IgnoreIdent), null, false);
			Filer.DefineProperty(
				cs.akt(""),
				new TReaderProc(ReadVerticalOffset), new TWriterProc(WriteVerticalOffset),
				DoWriteVerticalOffset(this, ref rec));
			
			Filer.DefineProperty(
				cs.akt(""),
				new TReaderProc(ReadWidth), new TWriterProc(WriteWidth),
				DoWriteWidth(this, ref rec));
		}
		
		void IPersistentComponent.DefineProperties(TFiler Filer)
		{ this.DefineProperties(Filer); }
		
		/// <summary>
		/// Returns true only when the ApplicationHandleException hook exists and has been called,
		/// so DoCreate swallows the exception only in that case.
		/// </summary>
		protected internal virtual bool HandleCreateException()
		{
			bool result;
			
			if (Elrevia.Vcl.Units.Classes.ApplicationHandleException != null)
			{
				Elrevia.Vcl.Units.Classes.ApplicationHandleException(this);
				result = true;
			}
			else
			{
				result = false;
			}
			
			
			return result;
		}

		/// <summary>
		/// Tears the module down once. Under the writer lock it fires OnDestroy, then deregisters
		/// the module, then runs base component disposal.
		/// </summary>
		public virtual void Dispose()
		{
			if (!Disposed_)
			{
				System.Threading.LockCookie cookie = Elrevia.Vcl.Units.Classes.GlobalNameSpace.UpgradeToWriterLock(int.MaxValue);
				
				try
				{
					// OnDestroy runs before RemoveDataModule and base.Dispose, so handlers still
					// see a registered module that has not been disposed.
					DoDestroy();
					
					if (Elrevia.Vcl.Units.Classes.RemoveDataModule != null)
					{
						Elrevia.Vcl.Units.Classes.RemoveDataModule(this);
					}
					
					// This calls System.ComponentModel.Component.Dispose, which removes the
					// component from its container and raises its Disposed event.
					base.Dispose();
				}
				finally
				{
					Elrevia.Vcl.Units.Classes.GlobalNameSpace.DowngradeFromWriterLock(ref cookie);
				}
				Disposed_ = true;
			}
		}
		/// <summary>
		/// After the helper's own enumeration, and only when this module is the streaming root, it
		/// passes each owned component that has no parent to Proc.
		/// </summary>
		public virtual void GetChildren(TGetChildProc Proc, 
			System.ComponentModel.Component Root)
		{
			TComponentHelper.GetChildren(this, Proc, Root);
			
			if (object.Equals(Root, this))
			{
				// The bounds are inclusive and last is then bumped to act as an exclusive end.
				// With three components, last becomes 2 and then 3, and indexes 0, 1 and 2 are
				// visited; with none, last is -1 and the loop is skipped.
				int first = 0;
				System.ComponentModel.Component child;
				int last = TComponentHelper.get_ComponentCount(
					this) - 1;
				int index = first;
				if (last >= index)
				{
					last++;
					do
					{
						child = TComponentHelper.
							get_Components(this, index);
						// Components that report HasParent() are left out, because they are
						// enumerated through their parent instead.
						if (!(Elrevia.Delphi.Units.System.bbq(child, typeof(TComponentHelper))
							as IDesignableComponent).HasParent())
						{
							Proc(child);
						}
						index++;
					}
					while (index != last);
				}
			}
		}

		/// <summary>
		/// Not browsable, but it is streamed through the offset properties registered in
		/// DefineProperties.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public TPoint DesignOffset
		{
			get
			{
				TPoint temp = FDesignOffset;
				return temp;
			}
			set
			{
				FDesignOffset = value;
			}
		}

		/// <summary>
		/// Width in X and height in Y, streamed through the size properties registered in
		/// DefineProperties.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public TPoint DesignSize
		{
			get
			{
				TPoint temp = FDesignSize;
				return temp;
			}
			set
			{
				FDesignSize = value;
			}
		}
		
		/// <summary>
		/// Synchronized methods lock on the instance, so get and set of OnCreate and OnDestroy are
		/// serialised against each other and against the synchronized add accessors.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		 public TNotifyEvent get_OnCreate()
		{
			TNotifyEvent temp = FOnCreate;
			return temp;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		 public void set_OnCreate(TNotifyEvent Value)
		{
			FOnCreate = Value;
		}

		/// <summary>
		/// add goes through set_OnCreate, so each subscription replaces the previous handler and
		/// only the last one added is called by DoCreate.
		/// </summary>
		public event TNotifyEvent OnCreate
		{
			[System.Runtime.CompilerServices.MethodImpl(
				System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				set_OnCreate(value);
			}
			// remove has no effect on FOnCreate; set_OnCreate(null) clears the handler.
			remove
			{
			}
		}
		
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		 public TNotifyEvent get_OnDestroy()
		{
			TNotifyEvent temp = FOnDestroy;
			return temp;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(
			System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		 public void set_OnDestroy(TNotifyEvent Value)
		{
			FOnDestroy = Value;
		}

		/// <summary>
		/// The same pattern as OnCreate: add replaces FOnDestroy, and remove leaves it unchanged.
		/// </summary>
		public event TNotifyEvent OnDestroy
		{
			[System.Runtime.CompilerServices.MethodImpl(
				System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				set_OnDestroy(value);
			}
			remove
			{
			}
		}
		
		[return : 
			Elrevia.Vcl.TComponentName]	
		protected internal string GetName()
		{
			return TComponentHelper.GetName(this);
		}
		
		/// <summary>
		/// get_Name and set_Name go through GetName and the virtual SetName, so a descendant's
		/// SetName override also applies to set_Name and IDesignableComponent.SetName.
		/// </summary>
		[System.Runtime.CompilerServices.SpecialName]
		[return: 
			Elrevia.Vcl.TComponentName]		public string get_Name()
		{
			string temp = GetName();
			return temp;
		}
		
		protected internal virtual void SetName(
			[System.Runtime.InteropServices.In] 
			[Elrevia.Vcl.TComponentName] string NewName)
		{
			TComponentHelper.SetName(this, NewName);
		}
		
		void IDesignableComponent.SetName(string NewName)
		{ this.SetName(NewName); }
		[System.Runtime.CompilerServices.SpecialName]
		public void set_Name(
			[System.Runtime.InteropServices.In] 
			[Elrevia.Vcl.TComponentName] string NewName)
		{
			SetName(NewName);
		}

		public bool stored_Name()
		{
			return TComponentHelper.stored_Name(this);
		}
		
		[return: 
			Elrevia.Vcl.Variant]	
		protected internal object GetTag()
		{
			return TComponentHelper.GetTag(this);
		}

		/// <summary>
		/// Tag reads and writes pass through GetTag and SetTag to TComponentHelper, which owns the
		/// stored value.
		/// </summary>
		[Elrevia.Vcl.Variant]
		[System.ComponentModel.Browsable(true)]
		public object Tag
		{
			[return: 
				Elrevia.Vcl.Variant]	
			get
			{
				object temp = GetTag();
				return temp;
			}
			[param: 
				Elrevia.Vcl.Variant]	
			set
			{
				SetTag(value);
			}
		}
		
		protected internal void SetTag(
			[Elrevia.Vcl.Variant] object Value)
		{
			TComponentHelper.SetTag(this, Value);
		}
		protected internal void ChangeName(
			[System.Runtime.InteropServices.In] 
			[Elrevia.Vcl.TComponentName] string NewName)
		{
			TComponentHelper.ChangeName(this, NewName);
		}
		
		protected internal virtual System.ComponentModel.Component GetChildOwner()
		{
			return TComponentHelper.GetChildOwner(this);
		}
		
		System.ComponentModel.Component IDesignableComponent.GetChildOwner()
		{ return this.GetChildOwner(); }
		
		protected internal virtual System.ComponentModel.Component GetChildParent()
		{
			return TComponentHelper.GetChildParent(this);
		}
		
		System.ComponentModel.Component IDesignableComponent.GetChildParent()
		{ return this.GetChildParent(); }

		/// <summary>
		/// The owner is returned as MarshalByRefObject to match IPersistentComponent.GetOwner.
		/// </summary>
		protected internal virtual System.MarshalByRefObject GetOwner()
		{
			return TComponentHelper.GetOwner(this);
		}
		
		System.MarshalByRefObject IPersistentComponent.GetOwner()
		{ return this.GetOwner(); }
		protected internal TComponentSite GetSiteObject()
		{
			return TComponentHelper.GetSiteObject(this);
		}
		protected internal void HandleDisposed(object Sender, System.EventArgs Args)
		{
			TComponentHelper.HandleDisposed(this, Sender, Args);
		}
		
		/// <summary>
		/// Loaded and the other virtual members below each pair with an explicit
		/// IDesignableComponent implementation that forwards to them.
		/// </summary>
		protected internal virtual void Loaded()
		{
			TComponentHelper.Loaded(this);
		}
		
		void IDesignableComponent.Loaded()
		{ this.Loaded(); }
		
		protected internal virtual void Notification(
			System.ComponentModel.Component AComponent, TOperation Operation)
		{
			TComponentHelper.Notification(this, AComponent, Operation);
		}
		
		void IDesignableComponent.Notification(System.ComponentModel.Component AComponent,
			TOperation Operation)
		{ this.Notification(AComponent, Operation); }
		
		protected internal virtual void PaletteCreated()
		{
			TComponentHelper.PaletteCreated(this);
		}
		
		void IDesignableComponent.PaletteCreated()
		{ this.PaletteCreated(); }
		
		protected internal virtual void ReadState(TReader Reader)
		{
			TComponentHelper.ReadState(this, Reader);
		}
		
		void IDesignableComponent.ReadState(TReader Reader)
		{ this.ReadState(Reader); }
		
		protected internal void SetAncestor(bool Value)
		{
			TComponentHelper.SetAncestor(this, Value);
		}
		
		protected internal void SetDesigning(bool Value,
			[System.Runtime.InteropServices.DefaultParameterValue(true)] bool SetChildren)
		{
			TComponentHelper.SetDesigning(this, Value, SetChildren);
		}
		
		protected internal void SetInline(bool Value)
		{
			TComponentHelper.SetInline(this, Value);
		}
		
		protected internal void SetDesignInstance(bool Value)
		{
			TComponentHelper.SetDesignInstance(this, Value);
		}
		
		protected internal virtual void SetChildOrder(
			System.ComponentModel.Component Child, int Order)
		{
			TComponentHelper.SetChildOrder(this, Child, Order);
		}
		
		void IDesignableComponent.SetChildOrder(System.ComponentModel.Component Child, int Order)
		{
			this.SetChildOrder(Child, Order);
		}
		
		protected internal virtual void Updating()
		{
			TComponentHelper.Updating(this);
		}
		
		void IDesignableComponent.Updating()
		{ this.Updating(); }
		
		protected internal virtual void Updated()
		{
			TComponentHelper.Updated(this);
		}
		
		void IDesignableComponent.Updated()
		{ this.Updated(); }
		
		protected internal virtual void ValidateRename(
			System.ComponentModel.Component AComponent,
			[System.Runtime.InteropServices.In] string CurName, 
			[System.Runtime.InteropServices.In] string NewName)
		{
			TComponentHelper.ValidateRename(this, AComponent, CurName, NewName);
		}
		
		void IDesignableComponent.ValidateRename(System.ComponentModel.Component AComponent,
			string CurName, string NewName)
		{ this.ValidateRename(AComponent, CurName, NewName); }
		
		protected internal virtual void ValidateContainer(
			System.ComponentModel.Component AComponent)
		{
			TComponentHelper.ValidateContainer(this, AComponent);
		}
		
		void IDesignableComponent.ValidateContainer(System.ComponentModel.Component AComponent)
		{
			this.ValidateContainer(AComponent);
		}
		
		protected internal virtual void ValidateInsert(
			System.ComponentModel.Component AComponent)
		{
			TComponentHelper.ValidateInsert(this, AComponent);
		}
		
		void IDesignableComponent.ValidateInsert(System.ComponentModel.Component AComponent)
		{ this.ValidateInsert(AComponent); }
		
		protected internal virtual void WriteState(TWriter Writer)
		{
			TComponentHelper.WriteState(this, Writer);
		}
		
		void IDesignableComponent.WriteState(TWriter Writer)
		{ this.WriteState(Writer); }

		/// <summary>
		/// The public component operations from here on forward unchanged to TComponentHelper and
		/// keep whatever rules it enforces.
		/// </summary>
		public void DestroyComponents()
		{
			TComponentHelper.DestroyComponents(this);
		}

		public void Destroying()
		{
			TComponentHelper.Destroying(this);
		}

		public virtual bool ExecuteAction(TBasicAction Action)
		{
			return TComponentHelper.ExecuteAction(this, Action);
		}

		public System.ComponentModel.Component FindComponent(
			[System.Runtime.InteropServices.In] string AName)
		{
			return TComponentHelper.FindComponent(this, AName);
		}
		
		public void FreeNotification(System.ComponentModel.Component AComponent)
		{
			TComponentHelper.FreeNotification(this, AComponent);
		}
		
		public void RemoveFreeNotification(System.ComponentModel.Component AComponent)
		{
			TComponentHelper.RemoveFreeNotification(this, AComponent);
		}
		
		public TComponentEnumerator GetEnumerator()
		{
			return TComponentHelper.GetEnumerator(this);
		}
		
		public virtual System.ComponentModel.Component GetParentComponent()
		{
			return TComponentHelper.GetParentComponent(this);
		}
		
		public virtual string  GetNamePath()
		{
			return TComponentHelper.GetNamePath(this);
		}

		public virtual bool HasParent()
		{
			return TComponentHelper.HasParent(this);
		}

		public void InsertComponent(System.ComponentModel.Component AComponent)
		{
			TComponentHelper.InsertComponent(this, AComponent);
		}

		public void RemoveComponent(System.ComponentModel.Component AComponent)
		{
			TComponentHelper.RemoveComponent(this, AComponent);
		}

		public virtual void SetParentComponent(System.ComponentModel.Component Value)
		{
			TComponentHelper.SetParentComponent(this, Value);
		}

		public void SetSubComponent(bool IsSubComponent)
		{
			TComponentHelper.SetSubComponent(this, IsSubComponent);
		}

		public virtual bool UpdateAction(TBasicAction Action)
		{
			return TComponentHelper.UpdateAction(this, Action);
		}
		
		public bool IsImplementorOf(
			[System.Runtime.InteropServices.In] [Elrevia.Delphi.IInterface] object I)
		{
			return TComponentHelper.IsImplementorOf(this, I);
		}
		
		public bool ReferenceInterface([System.Runtime.InteropServices.In] [Elrevia.Delphi.IInterface] object I,
			TOperation Operation)
		{
			return TComponentHelper.ReferenceInterface(this, I, Operation);
		}
		
		public static void ChangeComponentName(
			System.ComponentModel.Component Instance,
			[System.Runtime.InteropServices.In] string NewName)
		{
			TComponentHelper.ChangeComponentName(Instance, NewName);
		}
		
		public static void SetComponentParent(
			System.ComponentModel.Component Instance,
			System.ComponentModel.Component Parent)
		{
			TComponentHelper.SetComponentParent(Instance, Parent);
		}
		/// <summary>
		/// Assignment and root-designer lookup are handed to TPersistentHelper instead of
		/// TComponentHelper.
		/// </summary>
		protected internal virtual void AssignTo(System.MarshalByRefObject Dest)
		{
			TPersistentHelper.AssignTo(this, Dest);
		}
		
		void IPersistentComponent.AssignTo(System.MarshalByRefObject Dest)
		{ this.AssignTo(Dest); }
		
		public virtual void Assign(System.MarshalByRefObject Source)
		{
			TPersistentHelper.Assign(this, Source);
		}

		public virtual IDesignerNotify GetRootDesigner()
		{
			return TPersistentHelper.GetRootDesigner(this);
		}

		/// <summary>
		/// Free goes through TObjectHelper, not Dispose directly.
		/// </summary>
		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		/// <summary>
		/// The constructor compares this result with lx.bua to tell the base class apart from
		/// descendants.
		/// </summary>
		[return: 
			Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]	
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		/// <summary>
		/// These static class-level methods take a class reference as Self and forward it to
		/// TObjectHelper.
		/// </summary>
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static string ClassName(TDataModule.lx Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4U)]
		 public static bool ClassNameIs(TDataModule.lx Self,
			[System.Runtime.InteropServices.In] string Name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		
		[return: 
			Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]	
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static Elrevia.Delphi.ClassRef ClassParent(TDataModule.lx Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.Type ClassInfo(TDataModule.lx Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4U)]
		 public static bool InheritsFrom(TDataModule.lx Self, Elrevia.Delphi.ClassRef AClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.Reflection.MemberInfo MethodAddress(
			TDataModule.lx Self, [System.Runtime.InteropServices.In] string AName)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static string MethodName(TDataModule.lx Self,
			System.Reflection.MemberInfo ACode)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}

		public object FieldAddress([System.Runtime.InteropServices.In] string AName)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}

		public  void Dispatch(ref object Message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}
		
		/// <summary>
		/// Decides whether width is written. With an ancestor it is written only when it differs,
		/// so equal widths of 400 give false; with no ancestor it is always written, even when
		/// zero.
		/// </summary>
		private static bool DoWriteWidth(
			[System.Runtime.InteropServices.In] TDataModule b,
			[System.Runtime.InteropServices.In] 
			ref DataModuleAncestorFrame c)
		{
			bool result = true;
			
			if (c.i2ObgHMb2 != null)
			{
				result = !(b.FDesignSize.X == c.i2ObgHMb2.FDesignSize.X);
			}
			
			
			return result;
		}
		
		/// <summary>
		/// With an ancestor the offset is written only when it differs from the ancestor's; with no
		/// ancestor it is written only when non-zero, so an X of 0 is omitted.
		/// </summary>
		private static bool DoWriteHorizontalOffset(
			[System.Runtime.InteropServices.In] TDataModule b,
			[System.Runtime.InteropServices.In] 
			ref DataModuleAncestorFrame c)
		{
			bool result;
			
			if (c.i2ObgHMb2 != null)
			{
				result = !(b.FDesignOffset.X == c.i2ObgHMb2.FDesignOffset.X);
			}
			else
			{
				result = b.FDesignOffset.X != 0;
			}
			
			
			return result;
		}
		
		/// <summary>
		/// The same rule as DoWriteHorizontalOffset, applied to FDesignOffset.Y.
		/// </summary>
		private static bool DoWriteVerticalOffset(
			[System.Runtime.InteropServices.In] TDataModule b,
			[System.Runtime.InteropServices.In] 
			ref DataModuleAncestorFrame c)
		{
			bool result;
			
			if (c.i2ObgHMb2 != null)
			{
				result = !(b.FDesignOffset.Y == c.i2ObgHMb2.FDesignOffset.Y);
			}
			else
			{
				result = b.FDesignOffset.Y != 0;
			}
			
			
			return result;
		}
		
		/// <summary>
		/// The same rule as DoWriteWidth, applied to FDesignSize.Y: with no ancestor it is always
		/// written.
		/// </summary>
		private static bool DoWriteHeight(
			[System.Runtime.InteropServices.In] TDataModule b,
			[System.Runtime.InteropServices.In] 
			ref DataModuleAncestorFrame c)
		{
			bool result = true;
			
			if (c.i2ObgHMb2 != null)
			{
				result = !(b.FDesignSize.Y == c.i2ObgHMb2.FDesignSize.Y);
			}
			
			
			return result;
		}
		/// <summary>
		/// Class reference for TDataModule, which constructs instances through akz and bub and is
		/// the value the constructor compares ClassType() against.
		/// </summary>
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class lx : Elrevia.Delphi.ClassRef
		{
			
			/// <summary>
			/// The single instance is set in the static constructor; the TDataModule constructor
			/// tests against it to detect the base class.
			/// </summary>
			public static TDataModule.lx bua;
			
			public lx()
			{
				FInstanceTypeHandle = typeof(TDataModule).TypeHandle;
			}
			
			/// <summary>
			/// Constructs through the resource-loading constructor.
			/// </summary>
			public virtual object akz(System.ComponentModel.Component AOwner)
			{
				object temp = new TDataModule(AOwner);
				
				return temp;
			}
			/// <summary>
			/// Constructs through the CreateNew overload and passes Dummy and b through unchanged.
			/// </summary>
			public virtual object bub(System.ComponentModel.Component AOwner,
				[System.Runtime.InteropServices.DefaultParameterValue(0)] int Dummy,
				[System.Runtime.InteropServices.In] 
				[System.Runtime.InteropServices.DefaultParameterValue(
				TDataModule.lw.btz)] TDataModule.lw b)
			{
				object temp = new TDataModule(AOwner, Dummy, b);
				
				return temp;
			}
			/// <summary>
			/// Forwards the registration request with its ClassID and ProgID to
			/// TComponentHelper.UpdateRegistry.
			/// </summary>
			protected internal virtual void VbDp7ePC0m(
				bool Register, [System.Runtime.InteropServices.In] string ClassID,
				[System.Runtime.InteropServices.In] string ProgID)
			{
				TComponentHelper.UpdateRegistry(this, Register, ClassID, ProgID);
			}

			/// <summary>
			/// bua is assigned before TDataModule's class constructor is forced to run, so it is
			/// already set when the Classes unit initialises.
			/// </summary>
			static lx()
			{
				bua = new TDataModule.lx();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
					typeof(TDataModule).TypeHandle);
			}
		}
		/// <summary>
		/// Single-member enum whose btz value is the declared default for the last parameter of the
		/// CreateNew constructor and of bub.
		/// </summary>
		public enum lw : byte
		{
			btz,
		}
	}
}
