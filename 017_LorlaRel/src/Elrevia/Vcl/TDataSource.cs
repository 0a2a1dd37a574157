/*
 * Connects one data set to any number of data links and turns data-set events into link
 * notifications and component events. Links join through AddDataLink and leave through
 * RemoveDataLink, and each change prompts the data set to update its buffer count. DataEvent
 * receives events from the data set. State updates go through UpdateState and SetCurrentState,
 * which mirror the data set's state into currentState unless the source is disabled or unlinked.
 * Other events reach the links, non-visual ones first, and then the OnDataChange or OnUpdateData
 * handlers. SetDataSet calls DatabaseError for a data set that IsLinkedTo reports as leading back
 * here. Most remaining members forward to shared helper classes.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using Elrevia.Delphi;

#pragma warning disable 1591

namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	[RootDesignerSerializer("", "", false)]
	public class TDataSource : System.ComponentModel.Component, System.IDisposable, Elrevia.Vcl.IDesignableComponent, Elrevia.Vcl.IPersistentComponent
	{

		#region Locals

		/// <summary>
		/// Read through the DataSet property. SetDataSet does not write this field directly; it
		/// calls tko9irwJs on the old data set and bun on the new one.
		/// </summary>
		internal Elrevia.Vcl.TDataSet linkedDataSet;
		
		/// <summary>
		/// Holds the TDataLink objects in the order they were added. Dispose removes every link
		/// before freeing the list.
		/// </summary>
		internal Elrevia.Vcl.TObjectList dataLinks;
		
		internal bool enabledFlag;
		
		internal bool autoEditFlag;
		
		/// <summary>
		/// The state as last applied by SetCurrentState, returned by the State property. It only
		/// changes through UpdateState.
		/// </summary>
		internal Elrevia.Vcl.TDataSetState currentState;
		
		/// <summary>
		/// Each handler field holds a single delegate, because the event accessors below replace
		/// the stored handler rather than combine with it.
		/// </summary>
		internal Elrevia.Vcl.TNotifyEvent stateChangeHandler;
		
		internal Elrevia.Vcl.TDataChangeEvent dataChangeHandler;
		
		internal Elrevia.Vcl.TNotifyEvent updateDataHandler;

		protected internal bool Disposed_;

		#endregion Locals

		#region Constructor

		public TDataSource( System.ComponentModel.Component AOwner
		)
		{
			TComponentHelper.Create( this , AOwner ) ;
			dataLinks = new Elrevia.Vcl.TObjectList( false ) ;
			// Both Enabled and AutoEdit start true, so a new source follows its data set and
			// allows Edit without further setup.
			enabledFlag = true ;
			autoEditFlag = true ;
			Elrevia.Vcl.Units.Db.InitializeUnits(  ) ;
		}
		
		static TDataSource() 
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}

		#endregion Constructor

		#region Methods

		internal void AddDataLink( Elrevia.Vcl.TDataLink dataLink )
		{
			// The link is in the list and its bto points here before UpdateBufferCount and the
			// link's bts run.
			dataLinks.Add( dataLink ) ;
			dataLink.bto = this;
			if (DataSet != null)
			{
				DataSet.UpdateBufferCount(  ) ;
			}
			dataLink.bts(  ) ;
		}
		
		internal void DataEvent( Elrevia.Vcl.TDataEvent Event ,
			object Info
		)
		{
			// deUpdateState is handled even while inactive, since UpdateState is what moves
			// currentState away from dsInactive. Every other event is dropped while currentState
			// is dsInactive.
			if (Event == Elrevia.Vcl.TDataEvent.deUpdateState)
			{
				UpdateState(  ) ;
			}
			else if (currentState != Elrevia.Vcl.TDataSetState.dsInactive)
			{
				// Links are notified before any handler runs. deFieldChange passes the changed
				// field to OnDataChange. deRecordChange, deDataSetChange, deDataSetScroll and
				// deLayoutChange call OnDataChange with null. deUpdateRecord calls OnUpdateData.
				// Any other event reaches only the links.
				NotifyDataLinks( Event, Info ) ;
				if (Event != Elrevia.Vcl.TDataEvent.deFieldChange)
				{
					if (((Event != Elrevia.Vcl.TDataEvent.deRecordChange) && (Event != Elrevia.Vcl.TDataEvent.deDataSetChange)) && ((Event != Elrevia.Vcl.TDataEvent.deDataSetScroll) && (Event != Elrevia.Vcl.TDataEvent.deLayoutChange)))
					{
						if (Event == Elrevia.Vcl.TDataEvent.deUpdateRecord)
						{
							if (updateDataHandler != null)
							{
								updateDataHandler( this );
							}
						}
					}
					else if (dataChangeHandler != null)
					{
						dataChangeHandler( this, null );
					}
				}
				else if (dataChangeHandler != null)
				{
					// Info is cast straight to TField, so for deFieldChange it must be a TField or
					// null. Any other object throws InvalidCastException.
					dataChangeHandler( this, ((Elrevia.Vcl.TField) Info) );
				}
			}
		}
		
		internal void NotifyDataLinks( Elrevia.Vcl.TDataEvent Event, object Info
		)
		{
			// Two passes: links whose VisualControl is false go first, then those with
			// VisualControl true. Every non-visual link has therefore seen the event before any
			// visual one.
			NotifyDataLinksOfKind( Event, Info, false );
			NotifyDataLinksOfKind( Event, Info, true );
		}
		
		internal void NotifyDataLinksOfKind( Elrevia.Vcl.TDataEvent Event ,
			object Info, bool visualControls
		)
		{
            // Walks from the last index down to 0. If the link being notified removes itself, only
            // entries already visited shift, so the next index still points to a link not yet
            // visited.
            for (int i = dataLinks.Count - 1; i >= 0; i--)
			{
                Elrevia.Vcl.TDataLink link = dataLinks[i] as Elrevia.Vcl.TDataLink;
				if (visualControls == link.VisualControl)
				{
					link.DataEvent( Event, Info );
				}
			}
		}
		
		internal void RemoveDataLink( Elrevia.Vcl.TDataLink dataLink )
		{
			// The reverse of AddDataLink: bto is cleared and the link removed before bts and the
			// buffer-count update run.
			dataLink.bto = null;
			dataLinks.Remove( dataLink ) ;
			dataLink.bts(  ) ;
			if (DataSet != null)
			{
				DataSet.UpdateBufferCount(  ) ;
			}
		}
		
		internal void SetDataSet( Elrevia.Vcl.TDataSet value
		)
		{
			// Rejects a data set whose data-source chain already leads back to this source, which
			// would form a loop. The message is fetched through bah from DBConsts with an encoded
			// key. Example: data set A's GetDataSource returns this source, so setting DataSet to
			// A makes IsLinkedTo(A) true, and DatabaseError is called before the tko9irwJs and bun
			// calls.
			if (IsLinkedTo( value ))
			{
                Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBDAGkAcgBjAHUAbABhAHIARABhAHQAYQBMAGkAbgBrAA==")), this);
			}
			if (linkedDataSet != null)
			{
				// The old data set is told first, then the new one. A null value skips the second
				// call, which is the path Dispose takes.
				linkedDataSet.tko9irwJs( this ) ;
			}
			if (value != null)
			{
				value.bun( this ) ;
			}
		}
		
		internal void SetEnabled( bool value )
		{
			// Recalculates the mirrored state at once. Disabling forces dsInactive, and enabling
			// copies the data set's current state.
			enabledFlag = value;
			UpdateState(  ) ;
		}
		
		internal void SetCurrentState( Elrevia.Vcl.TDataSetState value
		)
		{
			// Setting the same state again does nothing: links get no notification and no events
			// fire.
			if (currentState != value)
			{
                Elrevia.Vcl.TDataSetState previousState = currentState;
				currentState = value;
				// Links get deUpdateState on every real change, even during destruction. The
				// component events below are skipped while csDestroying is set.
				NotifyDataLinks( Elrevia.Vcl.TDataEvent.deUpdateState, null ) ;
				if ((TComponentHelper.get_ComponentState(this) & Elrevia.Vcl.TComponentState.csDestroying) == 0)
				{
					if (stateChangeHandler != null)
					{
						stateChangeHandler( this ) ;
					}
					// OnDataChange fires with a null field only when leaving dsInactive. Example:
					// a move from dsInactive to dsBrowse raises OnStateChange and then
					// OnDataChange, while a move from dsBrowse to dsEdit raises only
					// OnStateChange.
					if ((previousState == Elrevia.Vcl.TDataSetState.dsInactive) && (dataChangeHandler != null))
					{
						dataChangeHandler( this, null ) ;
					}
				}
			}
		}
		
		internal void UpdateState(  )
		{
			// A source that is disabled or has no data set gets dsInactive here, whatever state
			// the data set itself is in.
			if (Enabled && (DataSet != null))
			{
                SetCurrentState(DataSet.State);
			}
			else
			{
                SetCurrentState(Elrevia.Vcl.TDataSetState.dsInactive);
			}
		}
		
		#endregion Methods

		#region Properties

		protected internal Elrevia.Vcl.TObjectList DataLinks
		{
			get
			{
                Elrevia.Vcl.TObjectList Result = dataLinks;
				return Result;
			}
		}

		#endregion Properties

		#region Destructor

		public virtual void Dispose(
		)
		{
			if ( !Disposed_ )
			{
				// Clearing stateChangeHandler first means any state change reached during the rest
				// of teardown finds no OnStateChange handler to call. The other handlers are not
				// cleared here.
				stateChangeHandler = null ;
				SetDataSet( null ) ;
				if (dataLinks != null)
				{
					// Always removes the last link, so the list shrinks on each pass and the loop
					// ends when it is empty. Each removal also runs bts on the link and, when
					// DataSet is non-null, UpdateBufferCount.
					while (dataLinks.Count > 0)
					{
						RemoveDataLink( ((Elrevia.Vcl.TDataLink) dataLinks.Last( )) );
					}
                    // FreeAndNil takes an object by reference, so the list goes through an object
                    // local and the result is written back with as.
                    object linksObject = this.dataLinks;
                    Elrevia.Vcl.Units.SysUtils.FreeAndNil(ref linksObject);
                    this.dataLinks = linksObject as Elrevia.Vcl.TObjectList;
				}
				base.Dispose(  ) ;
				Disposed_ = true ;
			}
		}

		#endregion Destructor

		#region Methods

		public void Edit(
		)
		{
			// Puts the data set into edit mode only when the source is in dsBrowse with AutoEdit
			// on. In any other state, including dsEdit or dsInactive, the call does nothing.
			if (AutoEdit && (State == Elrevia.Vcl.TDataSetState.dsBrowse))
			{
				DataSet.Edit(  ) ;
			}
		}
		
		public bool IsLinkedTo(
			Elrevia.Vcl.TDataSet DataSet
		)
		{
			Elrevia.Vcl.TDataSource dataSource;
			
			// The parameter shadows the DataSet property, so reassigning it walks the chain
			// without touching this source's own data set. The walk follows data set, then its
			// data source, then that source's data set, and returns true once the chain reaches
			// this source. Example: B's source is S2, S2.DataSet is C, and C's source is this, so
			// IsLinkedTo(B) is true. A null data set or a missing data source ends the walk with
			// false.
			while (DataSet != null)
			{
				// A data set nested in a dataset field also counts when the field's owning data
				// set is fed by this source. This is checked before GetDataSource, so it applies
				// even when the nested set has no data source of its own.
				if (DataSet.DataSetField != null && object.Equals(DataSet.DataSetField.DataSet.GetDataSource(), this))
				{
					return true;
				}
				dataSource = DataSet.GetDataSource(  ) ;
				if (dataSource == null)
				{
					break;
				}
				if (object.Equals(dataSource , this))
				{
					return true;
				}
				DataSet = dataSource.DataSet;
			}
			return false;
		}

		#endregion Methods

		#region Properties

		[System.ComponentModel.Browsable(false)]
		public Elrevia.Vcl.TDataSetState State
		{
			get
			{
                Elrevia.Vcl.TDataSetState Result = currentState;
				return Result;
			}
		}
		
		[System.ComponentModel.DefaultValue((short)(-1)),
			System.ComponentModel.Browsable(true)]
		public bool AutoEdit
		{
			get
			{
                bool Result = autoEditFlag;
				return Result;
			}
			set
			{
				// Only stored here. Edit is the member in this class that reads it.
				autoEditFlag = value;
			}
		}
		
		[System.ComponentModel.Browsable(true)]
		public Elrevia.Vcl.TDataSet DataSet
		{
			get
			{
				Elrevia.Vcl.TDataSet Result;
			
				Result = linkedDataSet;
				return Result;
			}
			set
			{
				// Goes through SetDataSet, so an assignment can trigger the circular-link error.
				SetDataSet( value ) ;
			}
		}
		
		[System.ComponentModel.DefaultValue((short)(-1)),
			System.ComponentModel.Browsable(true)]
		public bool Enabled
		{
			get
			{
                bool Result = enabledFlag;
				return Result;
			}
			set
			{
				// Any assignment, even of the current value, runs UpdateState again.
				SetEnabled( value ) ;
			}
		}
		
		/// <summary>
		/// The getter and setter are Synchronized, so they lock on this instance while reading or
		/// writing the handler.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
		public Elrevia.Vcl.TNotifyEvent get_OnStateChange()
		{
			Elrevia.Vcl.TNotifyEvent Result;

			Result = stateChangeHandler ;
			return Result;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnStateChange( Elrevia.Vcl.TNotifyEvent Value
		)
		{
			stateChangeHandler = Value ;
		}
		
		/// <summary>
		/// add stores the given handler in place of any previous one, so at most one handler is
		/// held. remove clears it only when the passed delegate equals the stored one, and
		/// otherwise leaves it in place.
		/// </summary>
		public event Elrevia.Vcl.TNotifyEvent OnStateChange {
[MethodImpl(MethodImplOptions.Synchronized)]
			add {
				set_OnStateChange(value);
			}
[MethodImpl(MethodImplOptions.Synchronized)]
			remove {
				if (get_OnStateChange() == value)
				{
					set_OnStateChange(null);
				}
			}
		}
		
		[System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
		public Elrevia.Vcl.TDataChangeEvent get_OnDataChange()
		{
			Elrevia.Vcl.TDataChangeEvent Result;

			Result = dataChangeHandler ;
			return Result;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnDataChange( Elrevia.Vcl.TDataChangeEvent Value
		)
		{
			dataChangeHandler = Value ;
		}
		
		/// <summary>
		/// Same single-handler rule as OnStateChange: add replaces the stored handler and remove
		/// clears only a matching one.
		/// </summary>
		public event Elrevia.Vcl.TDataChangeEvent OnDataChange {
[MethodImpl(MethodImplOptions.Synchronized)]
			add {
				set_OnDataChange(value);
			}
[MethodImpl(MethodImplOptions.Synchronized)]
			remove {
				if (get_OnDataChange() == value)
				{
					set_OnDataChange(null);
				}
			}
		}
		
		[System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
		public Elrevia.Vcl.TNotifyEvent get_OnUpdateData()
		{
			Elrevia.Vcl.TNotifyEvent Result;

			Result = updateDataHandler ;
			return Result;
		}
		
		[System.Runtime.CompilerServices.MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnUpdateData( Elrevia.Vcl.TNotifyEvent Value
		)
		{
			updateDataHandler = Value ;
		}
		
		/// <summary>
		/// Same single-handler rule as OnStateChange, applied to the handler that DataEvent calls
		/// for deUpdateRecord.
		/// </summary>
		public event Elrevia.Vcl.TNotifyEvent OnUpdateData {
[MethodImpl(MethodImplOptions.Synchronized)]
			add {
				set_OnUpdateData(value);
			}
[MethodImpl(MethodImplOptions.Synchronized)]
			remove {
				if (get_OnUpdateData() == value)
				{
					set_OnUpdateData(null);
				}
			}
		}
		
		#endregion Properties

		#region Externals

		[return:
			Elrevia.Vcl.TComponentNameAttribute]
		protected internal string GetName(
		)
		{
			return TComponentHelper.GetName( this ) ;
		}
		
		[System.Runtime.CompilerServices.SpecialName]
		[return:
			Elrevia.Vcl.TComponentNameAttribute]
		public string get_Name()
		{
            string Result = GetName();
			return Result;
		}

		protected internal virtual void SetName( [System.Runtime.InteropServices.InAttribute]
[Elrevia.Vcl.TComponentNameAttribute] string NewName
		)
		{
			TComponentHelper.SetName( this , NewName ) ;
		}
		
		/// <summary>
		/// Explicit interface members call the protected virtual versions, so an override in a
		/// subclass also takes effect when the component is used through IDesignableComponent or
		/// IPersistentComponent.
		/// </summary>
		void Elrevia.Vcl.IDesignableComponent.SetName(
			string NewName
		)
		{
			this.SetName( NewName ) ;
		}
		
		[System.Runtime.CompilerServices.SpecialName]
		public void set_Name(
			[System.Runtime.InteropServices.InAttribute]
[Elrevia.Vcl.TComponentNameAttribute] string NewName
		)
		{
			SetName( NewName ) ;
		}
		
		public bool stored_Name(
		)
		{
			return TComponentHelper.stored_Name( this ) ;
		}
		
		[return:
			Elrevia.Vcl.VariantAttribute]
		protected internal object GetTag(
		)
		{
			return TComponentHelper.GetTag( this ) ;
		}
		
		[System.ComponentModel.Browsable(true)]
		[Elrevia.Vcl.VariantAttribute]
		public object Tag
		{
			[return:
				Elrevia.Vcl.VariantAttribute]
get
			{
				object Result = GetTag(  ) ;
				return Result;
			}
			[param:
				Elrevia.Vcl.VariantAttribute]
set
			{
				SetTag( value ) ;
			}
		}
		
		protected internal void SetTag( [Elrevia.Vcl.VariantAttribute]
object Value
		)
		{
			TComponentHelper.SetTag( this , Value ) ;
		}
		
		protected internal void ChangeName( [System.Runtime.InteropServices.InAttribute]
[Elrevia.Vcl.TComponentNameAttribute] string NewName
		)
		{
			TComponentHelper.ChangeName( this , NewName ) ;
		}
		
		protected internal virtual void DefineProperties( Elrevia.Vcl.TFiler Filer
		)
		{
			TComponentHelper.DefineProperties( this , Filer ) ;
		}
		
		void Elrevia.Vcl.IPersistentComponent.DefineProperties( Elrevia.Vcl.TFiler Filer
		)
		{
			this.DefineProperties( Filer ) ;
		}
		
		protected internal virtual void GetChildren( Elrevia.Vcl.TGetChildProc Proc ,
			System.ComponentModel.Component Root
		)
		{
			TComponentHelper.GetChildren( this , Proc , Root ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.GetChildren( Elrevia.Vcl.TGetChildProc Proc ,
			System.ComponentModel.Component Root
		)
		{
			this.GetChildren( Proc , Root ) ;
		}
		
		protected internal virtual System.ComponentModel.Component GetChildOwner(
		)
		{
			return TComponentHelper.GetChildOwner( this ) ;
		}
		
		System.ComponentModel.Component Elrevia.Vcl.IDesignableComponent.GetChildOwner(
		)
		{
			return this.GetChildOwner(  ) ;
		}
		
		protected internal virtual System.ComponentModel.Component GetChildParent(
		)
		{
			return TComponentHelper.GetChildParent( this ) ;
		}
		
		System.ComponentModel.Component Elrevia.Vcl.IDesignableComponent.GetChildParent(
		)
		{
			return this.GetChildParent(  ) ;
		}
		
		protected internal virtual System.MarshalByRefObject GetOwner(
		)
		{
			return TComponentHelper.GetOwner( this ) ;
		}
		
		System.MarshalByRefObject Elrevia.Vcl.IPersistentComponent.GetOwner(
		)
		{
			return this.GetOwner(  ) ;
		}
		
		protected internal Elrevia.Vcl.TComponentSite GetSiteObject(
		)
		{
			return TComponentHelper.GetSiteObject( this ) ;
		}
		
		protected internal void HandleDisposed( object Sender ,
			System.EventArgs Args
		)
		{
			TComponentHelper.HandleDisposed( this , Sender , Args ) ;
		}
		
		protected internal virtual void Loaded(
		)
		{
			TComponentHelper.Loaded( this ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.Loaded(
		)
		{
			this.Loaded(  ) ;
		}
		
		protected internal virtual void Notification( System.ComponentModel.Component AComponent ,
			Elrevia.Vcl.TOperation Operation
		)
		{
			TComponentHelper.Notification( this , AComponent , Operation ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.Notification(
			System.ComponentModel.Component AComponent, Elrevia.Vcl.TOperation Operation
		)
		{
			this.Notification( AComponent, Operation ) ;
		}
		
		protected internal virtual void PaletteCreated(
		)
		{
			TComponentHelper.PaletteCreated( this ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.PaletteCreated(
		)
		{
			this.PaletteCreated(  ) ;
		}
		
		protected internal virtual void ReadState( Elrevia.Vcl.TReader Reader
		)
		{
			TComponentHelper.ReadState( this , Reader ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.ReadState( Elrevia.Vcl.TReader Reader
		)
		{
			this.ReadState( Reader ) ;
		}
		
		protected internal void SetAncestor( bool Value
		)
		{
			TComponentHelper.SetAncestor( this , Value ) ;
		}
		
		protected internal void SetDesigning( bool Value ,
			[System.Runtime.InteropServices.DefaultParameterValue(true)]
bool SetChildren
		)
		{
			TComponentHelper.SetDesigning( this , Value , SetChildren ) ;
		}
		
		protected internal void SetInline( bool Value
		)
		{
			TComponentHelper.SetInline( this , Value ) ;
		}
		
		protected internal void SetDesignInstance( bool Value
		)
		{
			TComponentHelper.SetDesignInstance( this , Value ) ;
		}
		
		protected internal virtual void SetChildOrder( System.ComponentModel.Component Child ,
			int Order
		)
		{
			TComponentHelper.SetChildOrder( this , Child , Order ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.SetChildOrder( System.ComponentModel.Component Child ,
			int Order
		)
		{
			this.SetChildOrder( Child , Order ) ;
		}
		
		protected internal virtual void Updating(
		)
		{
			TComponentHelper.Updating( this ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.Updating(
		)
		{
			this.Updating(  ) ;
		}
		
		protected internal virtual void Updated(
		)
		{
			TComponentHelper.Updated( this ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.Updated(
		)
		{
			this.Updated(  ) ;
		}
		
		protected internal virtual void ValidateRename( System.ComponentModel.Component AComponent ,
			[System.Runtime.InteropServices.InAttribute]
 string CurName ,
			[System.Runtime.InteropServices.InAttribute]
 string NewName
		)
		{
			TComponentHelper.ValidateRename( this , AComponent , CurName , NewName ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.ValidateRename( System.ComponentModel.Component AComponent ,
			string CurName , string NewName
		)
		{
			this.ValidateRename( AComponent , CurName , NewName ) ;
		}
		
		protected internal virtual void ValidateContainer( System.ComponentModel.Component AComponent
		)
		{
			TComponentHelper.ValidateContainer( this , AComponent ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.ValidateContainer( System.ComponentModel.Component AComponent
		)
		{
			this.ValidateContainer( AComponent ) ;
		}
		
		protected internal virtual void ValidateInsert( System.ComponentModel.Component AComponent
		)
		{
			TComponentHelper.ValidateInsert( this , AComponent ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.ValidateInsert( System.ComponentModel.Component AComponent
		)
		{
			this.ValidateInsert( AComponent ) ;
		}
		
		protected internal virtual void WriteState( Elrevia.Vcl.TWriter Writer
		)
		{
			TComponentHelper.WriteState( this , Writer ) ;
		}
		
		void Elrevia.Vcl.IDesignableComponent.WriteState( Elrevia.Vcl.TWriter Writer
		)
		{
			this.WriteState( Writer ) ;
		}

		/// <summary>
		/// From here on, the public members forward to TComponentHelper, TPersistentHelper or
		/// TObjectHelper with this instance as the first argument.
		/// </summary>
		public void DestroyComponents()
		{
			TComponentHelper.DestroyComponents( this ) ;
		}

		public void Destroying()
		{
			TComponentHelper.Destroying( this ) ;
		}

		public virtual bool ExecuteAction( Elrevia.Vcl.TBasicAction Action
		)
		{
			return TComponentHelper.ExecuteAction( this , Action ) ;
		}

		public System.ComponentModel.Component FindComponent( [System.Runtime.InteropServices.InAttribute]
 string AName
		)
		{
			return TComponentHelper.FindComponent( this , AName ) ;
		}

		public void FreeNotification( System.ComponentModel.Component AComponent
		)
		{
			TComponentHelper.FreeNotification( this , AComponent ) ;
		}

		public void RemoveFreeNotification( System.ComponentModel.Component AComponent
		)
		{
			TComponentHelper.RemoveFreeNotification( this , AComponent ) ;
		}

		public Elrevia.Vcl.TComponentEnumerator GetEnumerator(
		)
		{
			return TComponentHelper.GetEnumerator( this ) ;
		}

		public virtual System.ComponentModel.Component GetParentComponent(
		)
		{
			return TComponentHelper.GetParentComponent( this ) ;
		}

		public virtual string GetNamePath(
		)
		{
			return TComponentHelper.GetNamePath( this ) ;
		}

		public virtual bool HasParent(
		)
		{
			return TComponentHelper.HasParent( this ) ;
		}

		public void InsertComponent( System.ComponentModel.Component AComponent
		)
		{
			TComponentHelper.InsertComponent( this , AComponent ) ;
		}

		public void RemoveComponent( System.ComponentModel.Component AComponent
		)
		{
			TComponentHelper.RemoveComponent( this , AComponent ) ;
		}

		public virtual void SetParentComponent( System.ComponentModel.Component Value
		)
		{
			TComponentHelper.SetParentComponent( this , Value ) ;
		}

		public void SetSubComponent( bool IsSubComponent
		)
		{
			TComponentHelper.SetSubComponent( this , IsSubComponent ) ;
		}

		public virtual bool UpdateAction( Elrevia.Vcl.TBasicAction Action
		)
		{
			return TComponentHelper.UpdateAction( this , Action ) ;
		}

		public bool IsImplementorOf( [System.Runtime.InteropServices.InAttribute]
[Elrevia.Delphi.IInterface] object I
		)
		{
			return TComponentHelper.IsImplementorOf( this , I ) ;
		}

		public bool ReferenceInterface( [System.Runtime.InteropServices.InAttribute]
[Elrevia.Delphi.IInterface] object I ,
			Elrevia.Vcl.TOperation Operation
		)
		{
			return TComponentHelper.ReferenceInterface( this , I , Operation ) ;
		}

		public static void ChangeComponentName( System.ComponentModel.Component Instance ,
			[System.Runtime.InteropServices.InAttribute]
 string NewName
		)
		{
			TComponentHelper.ChangeComponentName( Instance , NewName ) ;
		}

		public static void SetComponentParent( System.ComponentModel.Component Instance ,
			System.ComponentModel.Component Parent
		)
		{
			TComponentHelper.SetComponentParent( Instance , Parent ) ;
		}

		protected internal virtual void AssignTo( System.MarshalByRefObject Dest
		)
		{
			TPersistentHelper.AssignTo( this , Dest ) ;
		}
		
		void Elrevia.Vcl.IPersistentComponent.AssignTo( System.MarshalByRefObject Dest
		)
		{
			this.AssignTo( Dest ) ;
		}

		public virtual void Assign(
			System.MarshalByRefObject Source
		)
		{
			TPersistentHelper.Assign( this , Source ) ;
		}
		
		public virtual IDesignerNotify GetRootDesigner(
		)
		{
			return TPersistentHelper.GetRootDesigner( this ) ;
		}
		
		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free( this ) ;
		}

		[return:
			TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType(
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassType( this );
		}

		/// <summary>
		/// These class-level helpers are static and take the metaclass as Self, so they can be
		/// called without a TDataSource instance.
		/// </summary>
		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public string ClassName(TDataSource.DataSourceMetaclass Self
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName( Self ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public bool ClassNameIs(
			TDataSource.DataSourceMetaclass Self, [System.Runtime.InteropServices.InAttribute]
 string Name
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs( Self, Name ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		[return:
			TAliasType(typeof(Elrevia.Delphi.ClassRef))]
static public Elrevia.Delphi.ClassRef ClassParent(
			TDataSource.DataSourceMetaclass Self
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent( Self ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public System.Type ClassInfo(
			TDataSource.DataSourceMetaclass Self
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo( Self ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		public  static bool InheritsFrom(
			TDataSource.DataSourceMetaclass Self, Elrevia.Delphi.ClassRef AClass
		)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom( Self ,
				AClass ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public System.Reflection.MemberInfo MethodAddress(
			TDataSource.DataSourceMetaclass Self, [System.Runtime.InteropServices.InAttribute]
 string AName
		)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress( Self, AName ) ;
		}

		[TMethodAttribute(Elrevia.Delphi.TMemberKind.FullSignature)]
		static public string MethodName(
			TDataSource.DataSourceMetaclass Self, System.Reflection.MemberInfo ACode
		)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName( Self, ACode ) ;
		}

		public object FieldAddress(
			[System.Runtime.InteropServices.InAttribute]
 string AName
		)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress( this, AName ) ;
		}
		
		public void Dispatch(ref object Message
		)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch( this, ref
				Message ) ;
		}

		#endregion Externals

		[CLSCompliant(false), ComVisible(false)]
		public class DataSourceMetaclass : Elrevia.Delphi.ClassRef
		{
			public static DataSourceMetaclass Instance;
			
			public DataSourceMetaclass(
			): base(
			)
			{
				FInstanceTypeHandle = typeof( Elrevia.Vcl.TDataSource ).TypeHandle;
			}
			
			static DataSourceMetaclass() 
			{
				// Instance is created first, and then TDataSource's static constructor is forced
				// to run, which in turn initializes the Db unit.
				Instance = new Elrevia.Vcl.TDataSource.DataSourceMetaclass(  ) ;
				RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TDataSource).TypeHandle);
			}
			
			/// <summary>
			/// Builds a source for the given owner through the public constructor, so the new
			/// source starts with an empty link list and Enabled and AutoEdit set to true.
			/// </summary>
			public virtual object CreateInstance( System.ComponentModel.Component AOwner )
			{
				object Result = new Elrevia.Vcl.TDataSource( AOwner ) ;
				return Result;
			}
			
			protected internal virtual void UpdateRegistry( bool Register ,
				[System.Runtime.InteropServices.InAttribute]
 string ClassID , [System.Runtime.InteropServices.InAttribute]
 string ProgID
			)
			{
				// Forwards with the metaclass itself as the first argument instead of a component
				// instance.
				TComponentHelper.UpdateRegistry( this, Register, ClassID, ProgID ) ;
			}
		}
	}
}
